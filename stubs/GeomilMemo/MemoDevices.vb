' Stands in for GeomilMemo.MemoDevicesStruct and GeomilMemo.TestStruct of the GeomilMemo memo-device library.
Imports System.Collections.Generic

Namespace GeomilMemo

    ''' <summary>One test that both the junction box and the active cone recorded: their record ranges and times.</summary>
    <Serializable>
    Public Structure TestStruct
        Public TestNumber As Integer
        Public StartDateTime As Date
        Public StopDateTime As Date
        Public JunctionboxLatestTestStart As UInt32
        Public JunctionboxLatestTestStop As UInt32
        Public ConeLatestTestStart As UInt32
        Public ConeLatestTestStop As UInt32
    End Structure

    ''' <summary>Record addresses of one device at the start and stop of a test.</summary>
    <Serializable>
    Public Class MemoTest
        Public Number As Integer
        Public StartAddress As UInt32
        Public StopAddress As UInt32
        Public StartDateTime As Date
        Public StopDateTime As Date
        Public Stopped As Boolean
    End Class

    ''' <summary>
    ''' The device's flash as last reported: the record range (kept as the text the caller hands over,
    ''' read back as a decimal number) and the progress of a download.
    ''' </summary>
    <Serializable>
    Public Class MemoDeviceMemory
        Public LowerAddress As String = "0"
        Public UpperAddress As String = "0"
        Public NumberOfRecordsToDownload As Long
        Public NumberOfRecordsDownloaded As Long
        Public DownloadComplete As Boolean
    End Class

    <Serializable>
    Public Class MemoDevice
        Public HardwareID As String
        Public SerialNumber As String
        ' 1 cone, 2 cone with temperature (tcone), 3 junction box, as MemoConeGuiPopulater passes them.
        Public DeviceType As Integer
        Public Memory As New MemoDeviceMemory
        Public Tests As New List(Of MemoTest)

        ''' <summary>The test with this number, added when the device has none yet.</summary>
        Public Function Test(Number As Integer) As MemoTest
            Dim t = Tests.Find(Function(x) x.Number = Number)
            If t Is Nothing Then
                t = New MemoTest With {.Number = Number}
                Tests.Add(t)
            End If
            Return t
        End Function
    End Class

    ''' <summary>
    ''' The memo devices found by the scans, with their flash ranges, tests and calibration zero values.
    ''' Device-level calls act on Device(Current). Saved as a whole to MemoDataFile.dat.
    ''' </summary>
    <Serializable>
    Public Class MemoDevicesStruct
        Public Devices As New List(Of MemoDevice)
        ' Zero values per hardware id, from the calibration files.
        Public CalValues As New Dictionary(Of String, List(Of Integer))
        Public Current As Integer
        Public ActiveCone As Integer
        Public ActiveJunctionBox As Integer
        Public UniqueTestNumber As Integer

        Public ReadOnly Property Device(Index As Integer) As MemoDevice
            Get
                Return Devices(Index)
            End Get
        End Property

        ''' <summary>Adds the device, or updates it when a loaded list already holds it; it becomes the active cone or junction box.</summary>
        Public Sub Add(SerialNumber As String, HardwareID As String, DeviceType As Integer)
            Dim i = IndexOf(HardwareID)
            If i < 0 Then
                Devices.Add(New MemoDevice With {.HardwareID = HardwareID})
                i = Devices.Count - 1
            End If
            Devices(i).SerialNumber = SerialNumber
            Devices(i).DeviceType = DeviceType
            If DeviceType = 3 Then ActiveJunctionBox = i Else ActiveCone = i
        End Sub

        Private Function IndexOf(HardwareID As String) As Integer
            Return Devices.FindIndex(Function(d) d.HardwareID = HardwareID)
        End Function

        Public Sub SetCurrentDevice(HardwareID As String)
            Current = IndexOf(HardwareID)
        End Sub

        ' Wireline replies (Orca tool) also store their record pointers here; with no memo device
        ' added they go into a throw-away device.
        Private Function Dev() As MemoDevice
            If Current >= 0 AndAlso Current < Devices.Count Then Return Devices(Current)
            Return New MemoDevice
        End Function

        Public Sub AddLowerAddres(Address As String)
            Dev().Memory.LowerAddress = Address
        End Sub

        Public Sub AddUpperAddres(Address As String)
            Dev().Memory.UpperAddress = Address
        End Sub

        Public Function GetLowerAddres() As UInt32
            Return CUInt(Dev().Memory.LowerAddress)
        End Function

        Public Function GetUpperAddres() As UInt32
            Return CUInt(Dev().Memory.UpperAddress)
        End Function

        Public Sub AddNumberOfRecordsToDownload(Count As Long)
            Dev().Memory.NumberOfRecordsToDownload = Count
        End Sub

        ''' <summary>Sets the downloaded count; reaching the number to download marks the download complete.</summary>
        Public Sub AddNumberOfRecordsDownloaded(Count As Long)
            Dim m = Dev().Memory
            m.NumberOfRecordsDownloaded = Count
            If Count = m.NumberOfRecordsToDownload Then m.DownloadComplete = True
        End Sub

        Public Function GetNumberOfRecordssDownloaded() As Long
            Return Dev().Memory.NumberOfRecordsDownloaded
        End Function

        Public Sub SetDownloadstatus(Complete As Boolean)
            Dev().Memory.DownloadComplete = Complete
        End Sub

        Public Function GetDownloadStatus() As Boolean
            Return Dev().Memory.DownloadComplete
        End Function

        ''' <summary>The device's flash is empty: its range, download state and tests are gone.</summary>
        Public Sub EraseFlash()
            Dim d = Dev()
            d.Memory = New MemoDeviceMemory
            d.Tests.Clear()
        End Sub

        ''' <summary>Start address of test UniqueTestNumber on the current device.</summary>
        Public Sub SetTestStartAdresses(Address As UInt32)
            Dim t = Dev().Test(UniqueTestNumber)
            t.StartAddress = Address
            t.StartDateTime = Date.Now
            t.Stopped = False
        End Sub

        Public Sub SetTestStopAdresses(Address As UInt32)
            Dim t = Dev().Test(UniqueTestNumber)
            t.StopAddress = Address
            t.StopDateTime = Date.Now
            t.Stopped = True
        End Sub

        Public Sub AddCalValues(HardwareID As String, ZeroValues As List(Of Integer))
            If ZeroValues IsNot Nothing Then CalValues(HardwareID) = New List(Of Integer)(ZeroValues)
        End Sub

        ''' <summary>The finished tests (start and stop known) that the cone and the junction box both hold.</summary>
        Public Function GetAvailableUniqueTests(ConeID As String, JunctionBoxID As String) As List(Of TestStruct)
            Dim Result As New List(Of TestStruct)
            Dim c = IndexOf(ConeID), j = IndexOf(JunctionBoxID)
            If c < 0 OrElse j < 0 Then Return Result
            For Each jt In Devices(j).Tests
                Dim ct = Devices(c).Tests.Find(Function(t) t.Number = jt.Number)
                If jt.Stopped AndAlso ct IsNot Nothing AndAlso ct.Stopped Then
                    Result.Add(New TestStruct With {.TestNumber = jt.Number, .StartDateTime = jt.StartDateTime, .StopDateTime = ct.StopDateTime,
                        .JunctionboxLatestTestStart = jt.StartAddress, .JunctionboxLatestTestStop = jt.StopAddress,
                        .ConeLatestTestStart = ct.StartAddress, .ConeLatestTestStop = ct.StopAddress})
                End If
            Next
            Return Result
        End Function
    End Class

End Namespace
