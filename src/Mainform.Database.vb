Imports System.Data.SqlClient
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu

Imports SpreadsheetLight
Imports System.Drawing
Imports GeomilMemo

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Index into print_list and SerialNumberList that CheckDeviceToDataBaseWithCal uses to pick
    ''' the device whose calibration text it handles; it must be set before that call.
    ''' </summary>
    Private CurrentDevicenumberOnlySQL As Integer

    ''' <summary>
    ''' ID of the newest Wireline row. AddwirelineToDatabase reads it back with MAX(ID) only after
    ''' it inserts a start record.
    ''' </summary>
    Private LatestOrcaWirelineStartID As Integer


    #Region "Database definitions and functions"

    ''' <summary>
    ''' Makes sure the device at position Counter in print_list has a Devices row. When the lookup
    ''' finds none, it inserts one with SensorType 'Orcatool' and the device's serial number; no
    ''' calibration data is touched. Nothing runs when DBUsed is False. Any failure, such as Counter
    ''' beyond the list length, ends in a message box instead of reaching the caller.
    ''' </summary>
    Private Sub CheckDeviceToDataBaseWithoutCal(Counter As Integer)
        Try
            If DBUsed = True Then
                Dim sFullSQLLine As String = "SELECT ID FROM dbo.Devices WHERE PrintAddress = @PrintAddress"

                Dim iReturn As Integer = 0

                Dim MyConnection As System.Data.SqlClient.SqlConnection
                Dim MyDataReader As System.Data.SqlClient.SqlDataReader
                MyConnection = New System.Data.SqlClient.SqlConnection(SQLFileConnectionString)
                MyConnection.Open()

                Dim MyCommand As New SqlCommand(sFullSQLLine, MyConnection)
                ' A Nothing entry is sent as an empty string, so it matches only a device stored
                ' with an empty PrintAddress.
                MyCommand.Parameters.AddWithValue("@PrintAddress", If(print_list(Counter), ""))
                MyDataReader = MyCommand.ExecuteReader()

                ' If several rows share the address, the last ID read wins; a null ID leaves
                ' iReturn at 0.
                Do While MyDataReader.Read()
                    If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                        iReturn = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))
                    End If

                Loop

                ' Closing the connection also ends the open reader, which frees the connection for
                ' the insert below.
                MyConnection.Close()

                ' Zero means no row was found, since only a non-null ID read from the lookup
                ' replaces the initial 0.
                If iReturn = 0 Then
                    sFullSQLLine = "INSERT INTO dbo.Devices (SensorType,SensorID,PrintAddress) VALUES ('Orcatool',@SensorID,@PrintAddress)"

                    Dim MyCommand2 As New SqlCommand(sFullSQLLine, MyConnection)
                    MyCommand2.Parameters.AddWithValue("@SensorID", If(SerialNumberList(Counter), ""))
                    MyCommand2.Parameters.AddWithValue("@PrintAddress", If(print_list(Counter), ""))
                    MyConnection.Open()
                    MyCommand2.ExecuteNonQuery()
                    MyConnection.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CheckDeviceToDataBaseWithoutCal exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles calibration text received from the device at CurrentDevicenumberOnlySQL. It
    ''' registers the device if it is unknown, and stores the calibration in CalFile unless a row
    ''' with the same checksum already exists for it. Either way it leaves the matching or newly
    ''' inserted CalFile ID in OrcaConeCalibrationID, which AddwirelineToDatabase later writes as
    ''' ConnectedConeCalFileID. This method must therefore run first for a wireline record to link
    ''' the right calibration.
    ''' </summary>
    Private Sub CheckDeviceToDataBaseWithCal(com As String)
        Try
            If DBUsed = True Then
                Dim sFullSQLLine As String = "SELECT ID FROM dbo.Devices WHERE PrintAddress = @PrintAddress"

                Dim iReturn As Integer = 0

                Dim MyConnection As New System.Data.SqlClient.SqlConnection(SQLFileConnectionString)
                MyConnection.Open()

                Dim MyCommand As New SqlCommand(sFullSQLLine, MyConnection)
                MyCommand.Parameters.AddWithValue("@PrintAddress", If(print_list(CurrentDevicenumberOnlySQL), ""))
                Dim MyDataReader As System.Data.SqlClient.SqlDataReader
                MyDataReader = MyCommand.ExecuteReader()
                Dim splits As String()
                Dim ComSplits As String()
                Dim OrcaCalDate As String
                Dim DeviceName As String
                Dim CalFileString As String

                ' com is a list of key=value parts separated by underscores;
                ' "CalDate=X_Name=Y_..." yields OrcaCalDate "X" and DeviceName "Y". The scan stops
                ' at the first Name part, so a CalDate that appears after it is not picked up and
                ' stays Nothing.
                ComSplits = com.Split("_")
                For i = 0 To ComSplits.Length - 1
                    If ComSplits(i).Contains("CalDate=") Then
                        splits = ComSplits(i).Split("=")
                        OrcaCalDate = splits(1)
                    ElseIf ComSplits(i).Contains("Name=") Then
                        splits = ComSplits(i).Split("=")
                        DeviceName = splits(1)
                        Exit For
                    End If
                Next

                ' Rebuilds the stored calibration text one part per line, up to and including the
                ' first part that contains "endcal"; anything after it is left out, while the
                ' checksum below covers all of com. Without an endcal part every part is kept.
                For Each cmdSplits In ComSplits
                    CalFileString = CalFileString & cmdSplits & vbNewLine

                    If cmdSplits.Contains("endcal") Then
                        Exit For
                    End If
                Next

                Do While MyDataReader.Read()
                    If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                        iReturn = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))
                    End If
                Loop
                ' Starts False, so when rows exist but every Checksum is null, nothing new is
                ' inserted and OrcaConeCalibrationID keeps its previous value.
                Dim CalFileIsDifferent As Boolean

                'Then check if there is a calfile connected to this device
                MyConnection.Close()

                Dim CalFileStringCompare As String
                If iReturn <> 0 Then

                    MyConnection.Open()
                    sFullSQLLine = "SELECT ID, Checksum FROM dbo.CalFile WHERE SensorID = '" & iReturn.ToString & "'"

                    MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                    MyDataReader = MyCommand.ExecuteReader()

                    ' No CalFile rows for this device means the calibration is new and must be
                    ' inserted.
                    If MyDataReader.HasRows Then

                        While MyDataReader.Read
                            If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("Checksum")) = False Then 'Check if column Checksum has a calfile
                                CalFileStringCompare = MyDataReader.GetString(MyDataReader.GetOrdinal("Checksum")).Trim() ' reads from database

                                ' Each stored checksum is compared with the MD5 of the full com
                                ' text. The first match supplies the existing CalFile ID and stops
                                ' the scan; a mismatch on every row leaves the flag True.
                                If GenerateFileMD5(com) <> CalFileStringCompare Then
                                    CalFileIsDifferent = True
                                Else
                                    If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                                        OrcaConeCalibrationID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID")).ToString
                                    End If
                                    CalFileIsDifferent = False
                                    Exit While
                                End If
                            End If
                        End While
                    Else
                        CalFileIsDifferent = True
                    End If
                    MyConnection.Close()

                    If CalFileIsDifferent = True Then
                        MyConnection.Open()

                        ' The device ID goes into the SQL text directly; the checksum, text and
                        ' date go in as parameters, with Nothing values sent as empty strings.
                        sFullSQLLine = "INSERT INTO dbo.CalFile (SensorID,CheckSUM,CalFile, CalibrationDate) VALUES (" & iReturn.ToString & ",@CheckSum,@CalFile,@CalibrationDate)"

                        Dim MyCommand2 As New SqlCommand(sFullSQLLine, MyConnection)
                        MyCommand2.Parameters.AddWithValue("@CheckSum", GenerateFileMD5(com))
                        MyCommand2.Parameters.AddWithValue("@CalFile", If(CalFileString, ""))
                        MyCommand2.Parameters.AddWithValue("@CalibrationDate", If(OrcaCalDate, ""))
                        MyCommand2.ExecuteNonQuery()

                        MyConnection.Close()
                        MyConnection.Open()
                        ' Takes the highest CalFile ID as the ID of the row just inserted; this
                        ' relies on IDs increasing and on no other insert landing between the two
                        ' statements.
                        sFullSQLLine = "SELECT MAX(ID) as ID FROM dbo.CalFile"

                        MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                        MyDataReader = MyCommand.ExecuteReader()

                        Do While MyDataReader.Read()
                            If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                                OrcaConeCalibrationID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID")).ToString
                            End If
                        Loop

                        MyConnection.Close()
                    End If
                Else

                    ' For an unknown device, the SensorType comes from the Name part of the
                    ' calibration text rather than the fixed 'Orcatool' used by
                    ' CheckDeviceToDataBaseWithoutCal.
                    MyConnection.Open()
                    sFullSQLLine = "INSERT INTO dbo.Devices (SensorType,SensorID,PrintAddress) VALUES (@SensorType,@SensorID,@PrintAddress)"

                    Dim MyCommand2 As New SqlCommand(sFullSQLLine, MyConnection)
                    MyCommand2.Parameters.AddWithValue("@SensorType", If(DeviceName, ""))
                    MyCommand2.Parameters.AddWithValue("@SensorID", If(SerialNumberList(CurrentDevicenumberOnlySQL), ""))
                    MyCommand2.Parameters.AddWithValue("@PrintAddress", If(print_list(CurrentDevicenumberOnlySQL), ""))
                    MyCommand2.ExecuteNonQuery()

                    MyConnection.Close()
                    MyConnection.Open()

                    ' Reads back the new device's ID so the calibration row can be tied to it; a
                    ' null ID falls back to SensorID 1.
                    sFullSQLLine = "SELECT ID FROM dbo.Devices WHERE PrintAddress = @PrintAddress"

                    MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                    MyCommand.Parameters.AddWithValue("@PrintAddress", If(print_list(CurrentDevicenumberOnlySQL), ""))
                    MyDataReader = MyCommand.ExecuteReader()

                    Do While MyDataReader.Read()
                        If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                            Dim TempIDOfWirelineStart = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))

                            sFullSQLLine = "INSERT INTO dbo.CalFile (SensorID,CheckSUM,Calfile,CalibrationDate) VALUES (" & TempIDOfWirelineStart.ToString & ",@CheckSum,@CalFile,@CalibrationDate)"
                        Else
                            sFullSQLLine = "INSERT INTO dbo.CalFile (SensorID,CheckSUM,Calfile,CalibrationDate) VALUES (1,@CheckSum,@CalFile,@CalibrationDate)"
                        End If
                    Loop
                    MyConnection.Close()

                    MyConnection.Open()

                    Dim MyCommand3 As New SqlCommand(sFullSQLLine, MyConnection)
                    MyCommand3.Parameters.AddWithValue("@CheckSum", GenerateFileMD5(com))
                    MyCommand3.Parameters.AddWithValue("@CalFile", If(CalFileString, ""))
                    MyCommand3.Parameters.AddWithValue("@CalibrationDate", If(OrcaCalDate, ""))
                    MyCommand3.Parameters.AddWithValue("@PrintAddress", If(print_list(CurrentDevicenumberOnlySQL), ""))
                    MyCommand3.ExecuteNonQuery()

                    MyConnection.Close()
                    MyConnection.Open()
                    ' Same MAX(ID) readback as above, giving the ID of the calibration just
                    ' stored.
                    sFullSQLLine = "SELECT MAX(ID) as ID FROM dbo.CalFile"

                    MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                    MyDataReader = MyCommand.ExecuteReader()

                    Do While MyDataReader.Read()
                        If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                            OrcaConeCalibrationID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID")).ToString
                        End If
                    Loop

                    MyConnection.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "CheckDeviceToDataBaseWithCal exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one Wireline row. It links the recorder named in DigiRecorderID and the cone in
    ''' active_cone by their Devices IDs, and adds the start and stop addresses, the pulses-per-cm
    ''' text, the project fields from My.Settings and the current OrcaConeCalibrationID. Started
    ''' chooses whether the Started column gets 1 or 0; only start records update
    ''' LatestOrcaWirelineStartID.
    ''' </summary>
    Private Sub AddwirelineToDatabase(StartAddress As String, StopAddress As String, Started As Boolean)
        Dim ConeID As Integer
        Dim DigiID As Integer
        Dim sFullSQLLine As String = "SELECT ID FROM dbo.Devices WHERE PrintAddress = @PrintAddress"

        Try
            If DBUsed = True Then
                Dim MyConnection As New System.Data.SqlClient.SqlConnection(SQLFileConnectionString)
                MyConnection.Open()

                Dim MyCommand As New SqlCommand(sFullSQLLine, MyConnection)
                MyCommand.Parameters.AddWithValue("@PrintAddress", DigiRecorderID.Text)
                Dim MyDataReader As System.Data.SqlClient.SqlDataReader
                MyDataReader = MyCommand.ExecuteReader()
                ' An address with no Devices row leaves DigiID, and below it ConeID, at 0, and "0"
                ' is then written to the record.
                Do While MyDataReader.Read()
                    If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                        DigiID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))
                    End If
                Loop
                MyConnection.Close()
                sFullSQLLine = "SELECT ID FROM dbo.Devices WHERE PrintAddress = @PrintAddress"

                MyConnection.Open()
                MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                MyCommand.Parameters.AddWithValue("@PrintAddress", If(active_cone, ""))
                MyDataReader = MyCommand.ExecuteReader()

                Do While MyDataReader.Read()
                    If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                        ConeID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))
                    End If
                Loop

                MyConnection.Close()
                ' A fresh connection object is used for the insert; the old one is already closed.
                MyConnection = New System.Data.SqlClient.SqlConnection(SQLFileConnectionString)
                MyConnection.Open()
                If Started = True Then
                    sFullSQLLine = "INSERT INTO dbo.Wireline (OrcaID, ConeID, Started, StartAddress, StopAddress, PulsesPerCm, Remark, ProjectName, VesselName, Operator, CPTSTartDepth, TestSequence, BoreHoleID, ConnectedConeCalFileID ) VALUES (@OrcaID,@ConeID,1,@StartAddress,@StopAddress,@PulsesPerCm,@Remark,@ProjectName,@VesselName,@Operator,@CPTStartDepth,@TestSequence,@BoreHoleID,@ConnectedConeCalFileID)"
                Else
                    sFullSQLLine = "INSERT INTO dbo.Wireline (OrcaID, ConeID, Started, StartAddress, StopAddress, PulsesPerCm, Remark, ProjectName, VesselName, Operator, CPTSTartDepth, TestSequence, BoreHoleID, ConnectedConeCalFileID) VALUES (@OrcaID,@ConeID,0,@StartAddress,@StopAddress,@PulsesPerCm,@Remark,@ProjectName,@VesselName,@Operator,@CPTStartDepth,@TestSequence,@BoreHoleID,@ConnectedConeCalFileID)"
                End If

                Dim MyCommand2 As New SqlCommand(sFullSQLLine, MyConnection)
                ' All IDs and numeric settings are passed as strings, so SQL Server converts them
                ' to the column types on insert.
                MyCommand2.Parameters.AddWithValue("@OrcaID", DigiID.ToString)
                MyCommand2.Parameters.AddWithValue("@ConeID", ConeID.ToString)
                MyCommand2.Parameters.AddWithValue("@StartAddress", If(StartAddress, ""))
                MyCommand2.Parameters.AddWithValue("@StopAddress", If(StopAddress, ""))
                MyCommand2.Parameters.AddWithValue("@PulsesPerCm", TxtBxPuls2cm.Text)
                MyCommand2.Parameters.AddWithValue("@Remark", If(My.Settings.OrcaRemark, ""))
                MyCommand2.Parameters.AddWithValue("@ProjectName", If(My.Settings.OrcaProjectName, ""))
                MyCommand2.Parameters.AddWithValue("@VesselName", If(My.Settings.OrcaVesselName, ""))
                MyCommand2.Parameters.AddWithValue("@Operator", If(My.Settings.OrcaOperator, ""))
                MyCommand2.Parameters.AddWithValue("@CPTStartDepth", My.Settings.OrcaCPTStartDepth.ToString)
                MyCommand2.Parameters.AddWithValue("@TestSequence", My.Settings.OrcaTestSequence.ToString)
                MyCommand2.Parameters.AddWithValue("@BoreHoleID", If(My.Settings.OrcaBoreHoleID, ""))
                ' Empty when no calibration has been matched or stored yet in this session.
                MyCommand2.Parameters.AddWithValue("@ConnectedConeCalFileID", If(OrcaConeCalibrationID, ""))
                MyCommand2.ExecuteNonQuery()
                MyConnection.Close()

                If Started = True Then
                    MyConnection.Open()

                    ' Same MAX(ID) pattern as the calibration inserts: the newest Wireline row is
                    ' taken as the one just added.
                    sFullSQLLine = "SELECT MAX(ID) as ID FROM dbo.Wireline"

                    MyCommand = New SqlCommand(sFullSQLLine, MyConnection)
                    MyDataReader = MyCommand.ExecuteReader()

                    Do While MyDataReader.Read()
                        If MyDataReader.IsDBNull(MyDataReader.GetOrdinal("ID")) = False Then
                            LatestOrcaWirelineStartID = MyDataReader.GetInt32(MyDataReader.GetOrdinal("ID"))
                        End If
                    Loop

                    MyConnection.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "AddwirelineToDatabase exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

#Region "CheckSum CalFiles"
    ''' <summary>
    ''' Returns the MD5 of the UTF-8 bytes of the given text itself (no file is read) as 32
    ''' uppercase hex characters, two per byte; a byte of 10 becomes "0A". This is the format
    ''' compared against the trimmed Checksum column.
    ''' </summary>
    Public Function GenerateFileMD5(filePath As String)
        Dim crypto As New MD5CryptoServiceProvider
        Dim hash() As Byte

        crypto.ComputeHash(Encoding.UTF8.GetBytes(filePath))
        hash = crypto.Hash

        Dim output As New StringBuilder()
        For Each bt As Byte In hash
            output.Append(String.Format("{0:X2}", bt))
        Next
        Return output.ToString()
    End Function
#End Region

    ''' <summary>
    ''' CalFile ID of the calibration that belongs to the current cone; CheckDeviceToDataBaseWithCal
    ''' sets it and AddwirelineToDatabase reads it.
    ''' </summary>
    Friend OrcaConeCalibrationID As String

#End Region

    ''' <summary>
    ''' Decodes hex-encoded calibration text and writes two calibration files under the pltest
    ''' folder of the raw calibration location: a cone file and an inclination sensor file, both
    ''' named from the serial number. Values are gathered in the order they appear in the text, and
    ''' the fixed indices used to build the files depend on that order. digit_f divides the qc
    ''' calibration value.
    ''' </summary>
    Friend Sub PlatloadConePLTestCalfiles(input As String, digit_f As Double)
        Dim CalText As String = ""
        Dim Values As New List(Of String)
        Dim ConeCalFile As String
        Dim InclinationCalFile As String
        Dim Parts As String()

        ' Each pair of hex digits becomes one character, so "4142" gives "AB". A pair that does
        ' not parse, or a lone last digit when the length is odd, is skipped by the empty Catch.
        For i As Integer = 0 To input.ToString.Length - 1 Step 2
            Try
                CalText &= ChrW(CInt("&H" & input.ToString.Substring(i, 2)))
            Catch ex As Exception
            End Try
        Next

        ' Values receives, in order, the CalDate (index 0), the serial digits (1), the scaled qc
        ' value (2) and then the inclination values. The indices used below assume the text yields
        ' them in exactly this order.
        Parts = CalText.Split("_"c)
        For i As Integer = 0 To Parts.Length - 1
            Try
                If Parts(i).Contains("CalDate=") Then
                    Values.Add(Parts(i).Split("="c)(1))
                ElseIf Parts(i).Contains("SerialNumber=PLC2000CII.C") Then
                    ' For "SerialNumber=PLC2000CII.C12345", the split on "." gives "C12345" and
                    ' the split on "C" gives "12345", which is used in both file names.
                    Values.Add(Parts(i).Split("."c)(1).Split("C"c)(1))
                ElseIf Parts(i).Contains("p10x=200") Then
                    ' The value is taken from the next part, after its "="; 1000 with digit_f 4
                    ' gives "250.00". Replacing the comma makes the result use a dot even where
                    ' the culture formats decimals with a comma.
                    Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) / digit_f, "0.00").Replace(",", "."))
                ElseIf Parts(i).Contains("p0x=-20") Then
                    ' While Values holds fewer than nine entries, the first six inclination values
                    ' are divided by 3 and go to indices 3 to 8; 300 gives "100.00". From the
                    ' ninth entry on, values fill indices 9 to 14 through the linear formula, so
                    ' 100 gives 100 × 0.0517 + 2775 = "2780.17". Both results go through the
                    ' comma replacement.
                    If Values.Count < 9 Then
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                ElseIf Parts(i).Contains("p4x=0") Then
                    If Values.Count < 9 Then
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                ElseIf Parts(i).Contains("p8x=20") Then
                    If Values.Count < 9 Then
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        Values.Add(Format(Val(Parts(i + 1).Split("="c)(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                End If
            Catch ex As Exception
                ' A match on the last part has no next part, so Parts(i + 1) throws and that value
                ' is missing from Values.
                Console.WriteLine("PlatloadConePLTestCalfiles exception")
            End Try
        Next

        Try
            ' The cone file needs indices up to 14; if fewer than fifteen values were collected,
            ' the indexing throws, the Catch below logs it, and neither file is written.
            ConeCalFile = "[Device]" & vbCrLf & "CalDate=" & Values(0) & vbCrLf &
                "ChannelList=ChannelList" & vbCrLf &
                "SerialNumber=PLC2000CII.C" & Values(1) & vbCrLf &
                "[ChannelList]" & vbCrLf &
                "Entry1=Signal1" & vbCrLf &
                "Entry2=Signal2" & vbCrLf &
                "Entry3=Signal3" & vbCrLf &
                "Count=3" & vbCrLf &
                "[Signal1]" & vbCrLf &
                "Type=1" & vbCrLf &
                "Name=qc" & vbCrLf &
                "Channel=ch1" & vbCrLf &
                "Area=2000" & vbCrLf &
                "MaxValue=220" & vbCrLf &
                "ZeroValue=0" & vbCrLf &
                "UnitStr=MPa" & vbCrLf &
                "CalType=0" & vbCrLf &
                "p1x=200" & vbCrLf &
                "p1y=" & Values(2) & vbCrLf &
                "[Signal2]" & vbCrLf &
                "Type=6" & vbCrLf &
                "Name=Inclination x" & vbCrLf &
                "Channel=ch4" & vbCrLf &
                "MaxValue=15" & vbCrLf &
                "UnitStr=°" & vbCrLf &
                "CalType=3" & vbCrLf &
                "p0x=-20" & vbCrLf &
                "p0y=" & Values(9) & vbCrLf &
                "p1x=0" & vbCrLf &
                "p1y=" & Values(10) & vbCrLf &
                "p2x=20" & vbCrLf &
                "p2y=" & Values(11) & vbCrLf &
                "[Signal3]" & vbCrLf &
                "Type=7" & vbCrLf &
                "Name=Inclination y" & vbCrLf &
                "Channel=ch5" & vbCrLf &
                "MaxValue=15" & vbCrLf &
                "UnitStr=°" & vbCrLf &
                "CalType=3" & vbCrLf &
                "p0x=-20" & vbCrLf &
                "p0y=" & Values(12) & vbCrLf &
                "p1x=0" & vbCrLf &
                "p1y=" & Values(13) & vbCrLf &
                "p2x=20" & vbCrLf &
                "p2y=" & Values(14)
            ' Opening with append False replaces any existing file of the same name.
            Dim ConeWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(TxtBxRawCalibrationLocation.Text & "\pltest\PLC2000CII.C" & Values(1) & ".cal", False)
            ConeWriter.WriteLine(ConeCalFile)
            ConeWriter.Close()

            ' Takes its x and y signals from indices 3 to 8, the values divided by 3, whereas the
            ' cone file's inclination channels use the formula values at 9 to 14.
            InclinationCalFile = "[Device]" & vbCrLf & "CalDate=" & Values(0) & vbCrLf &
                "Type=1" & vbCrLf &
                "Name=Inclination sensor" & vbCrLf &
                "ChannelList=ChannelList" & vbCrLf &
                "SerialNumber=PBDII.I" & Values(1) & vbCrLf &
                "[ChannelList]" & vbCrLf &
                "Entry2=Signal2" & vbCrLf &
                "Entry3=Signal3" & vbCrLf &
                "Count=2" & vbCrLf &
                "[Signal2]" & vbCrLf &
                "Type=6" & vbCrLf &
                "Name=Inclination x" & vbCrLf &
                "Channel=ch2" & vbCrLf &
                "MaxValue=15" & vbCrLf &
                "UnitStr=°" & vbCrLf &
                "CalType=3" & vbCrLf &
                "p0x=-20" & vbCrLf &
                "p0y=" & Values(3) & vbCrLf &
                "p1x=0" & vbCrLf &
                "p1y=" & Values(4) & vbCrLf &
                "p2x=20" & vbCrLf &
                "p2y=" & Values(5) & vbCrLf &
                "[Signal3]" & vbCrLf &
                "Type=7" & vbCrLf &
                "Name=Inclination y" & vbCrLf &
                "Channel=ch3" & vbCrLf &
                "MaxValue=15" & vbCrLf &
                "UnitStr=°" & vbCrLf &
                "CalType=3" & vbCrLf &
                "p0x=-20" & vbCrLf &
                "p0y=" & Values(6) & vbCrLf &
                "p1x=0" & vbCrLf &
                "p1y=" & Values(7) & vbCrLf &
                "p2x=20" & vbCrLf &
                "p2y=" & Values(8)
            Dim InclinationWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(TxtBxRawCalibrationLocation.Text & "\pltest\PBDII.I" & Values(1) & ".cal", False)
            InclinationWriter.WriteLine(InclinationCalFile)
            InclinationWriter.Close()
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
    End Sub

End Class
