' Stands in for the missing typed DataSet that Visual Studio generates from OrcaDataSet.xsd: the CalFile, Devices and Wireline tables that OrcaDataSetTableAdapters fill and update.
Option Strict Off
Option Explicit On

<Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlRootAttribute("OrcaDataSet")>  _
Partial Public Class OrcaDataSet
    Inherits Global.System.Data.DataSet
    
    Public Sub New()
        MyBase.New("OrcaDataSet")
        Me.Tables.Add(New CalFileDataTable())
        Me.Tables.Add(New DevicesDataTable())
        Me.Tables.Add(New WirelineDataTable())
    End Sub
    
    Public ReadOnly Property CalFile() As CalFileDataTable
        Get
            Return CType(Me.Tables("CalFile"), CalFileDataTable)
        End Get
    End Property
    
    Public ReadOnly Property Devices() As DevicesDataTable
        Get
            Return CType(Me.Tables("Devices"), DevicesDataTable)
        End Get
    End Property
    
    Public ReadOnly Property Wireline() As WirelineDataTable
        Get
            Return CType(Me.Tables("Wireline"), WirelineDataTable)
        End Get
    End Property
    
    ' The identity key ID that every table has, numbered -1, -2, ... until the database gives the real one
    Private Shared Sub AddKey(ByVal table As Global.System.Data.DataTable)
        Dim id As Global.System.Data.DataColumn = table.Columns.Add("ID", GetType(Integer))
        id.AutoIncrement = true
        id.AutoIncrementSeed = -1
        id.AutoIncrementStep = -1
        id.AllowDBNull = false
        id.ReadOnly = true
        table.PrimaryKey = New Global.System.Data.DataColumn() {id}
    End Sub
    
    Private Shared Sub AddColumn(ByVal table As Global.System.Data.DataTable, ByVal name As String, ByVal type As Global.System.Type, ByVal allowNull As Boolean)
        table.Columns.Add(name, type).AllowDBNull = allowNull
    End Sub
    
    Partial Public Class CalFileDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("CalFile")
            AddKey(Me)
            AddColumn(Me, "SensorID", GetType(Integer), false)
            AddColumn(Me, "Checksum", GetType(String), false)
            AddColumn(Me, "CalFile", GetType(String), false)
            AddColumn(Me, "CalibrationDate", GetType(String), false)
            AddColumn(Me, "DownloadDate", GetType(Date), false)
        End Sub
    End Class
    
    Partial Public Class DevicesDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("Devices")
            AddKey(Me)
            AddColumn(Me, "SensorType", GetType(String), false)
            AddColumn(Me, "SensorID", GetType(String), false)
            AddColumn(Me, "PrintAddress", GetType(String), false)
            AddColumn(Me, "CalFileID", GetType(Integer), true)
            AddColumn(Me, "CreationDate", GetType(Date), false)
            AddColumn(Me, "ModificationDate", GetType(Date), false)
        End Sub
    End Class
    
    Partial Public Class WirelineDataTable
        Inherits Global.System.Data.DataTable
        
        Public Sub New()
            MyBase.New("Wireline")
            AddKey(Me)
            AddColumn(Me, "OrcaID", GetType(Integer), false)
            AddColumn(Me, "ConeID", GetType(Integer), false)
            AddColumn(Me, "CreationDate", GetType(Date), false)
            AddColumn(Me, "StartAddress", GetType(Integer), false)
            AddColumn(Me, "StopAddress", GetType(Integer), false)
            AddColumn(Me, "ConnectedConeCalFileID", GetType(Integer), true)
            AddColumn(Me, "PulsesPerCm", GetType(Double), true)
            AddColumn(Me, "Remark", GetType(String), true)
        End Sub
    End Class
End Class
