Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Text
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports System.Runtime.ConstrainedExecution
Imports Microsoft.Win32.SafeHandles
Imports System.IO.Ports
Imports GeomilMemo
Imports GeomilMemo.CmnMemo
Imports SpreadsheetLight
Imports System.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Management

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    'Orca raw Data download variables

    ' Memo contected

    ' Cone

    ' Socket

    ' Active EC

    ' Enable stop recording

    '' Download variabls
    ' flash download variables
    ' all checkboxes list as object

    ''' <summary>
    ''' Starts a raw-data download from the device. It is refused unless active_stop is True. It
    ''' captures the flash addresses, reads the Wireline ID range, sends the request and resets the
    ''' download counters.
    ''' </summary>
    Friend Sub Get_flash_data(sender As Object, e As EventArgs)
        ResetProcessButtons()
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first")
            Exit Sub
        End If

        ' Both download buttons are disabled and relabelled, so a second request cannot be sent
        ' while one is running.
        Wireline.BtnDownloadRecordedData.Enabled = False
        Controls_form.BtnRetrieve.Enabled = False

        Wireline.BtnDownloadRecordedData.Text = "Downloading data"
        Controls_form.BtnRetrieve.Text = "Downloading data"


        ' assign text to local log
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Starting download of raw wireline data from the orcatool" & vbNewLine)

        ' change mode to Cone flash download
        function_code = &H2BF

        ' The addresses are copied here so the file header and the database row record the range
        ' that was requested.
        OrcaStartAddress = TxtBxFlashRecordBefore.Text
        OrcaStopAddress = TxtBxFlashRecordAfter.Text

        'retrieve latest Wireline.ID
        Try
            ' When no database is used, OrcaDatabaseStartID and OrcaDatabaseStopID keep whatever
            ' values they had before.
            If DBUsed Then
                Using SqlConnectionOrca = New SqlConnection(SQLFileConnectionString)
                SqlConnectionOrca.Open()

                ' Takes the newest Wireline row as the stop ID for this download.
                Dim CommandStringOrcaWirelineID As String = "SELECT MAX(ID) as ID FROM dbo.Wireline"

                Dim cmd As New SqlCommand(CommandStringOrcaWirelineID, SqlConnectionOrca)

                Dim OrcaWirelineIDReader As SqlDataReader = cmd.ExecuteReader()

                ' MAX returns a single row. If the table is empty that row holds NULL, and the
                ' stop ID is left unchanged.
                While OrcaWirelineIDReader.Read()
                    If OrcaWirelineIDReader.IsDBNull(OrcaWirelineIDReader.GetOrdinal("ID")) = False Then
                        OrcaDatabaseStopID = OrcaWirelineIDReader.GetInt32(OrcaWirelineIDReader.GetOrdinal("ID"))
                    End If
                End While

                SqlConnectionOrca.Close()
                End Using

                ' The start ID is derived only from the stop ID, always exactly one below it.
                OrcaDatabaseStartID = OrcaDatabaseStopID - 1
            End If

        Catch ex As Exception
            ' A database failure is only written to the console. The download request below is
            ' still sent.
            Console.WriteLine("Get_flash_data database action" & ex.Message)
        End Try

        ' Pipe-delimited request: "test_dl", the active EC, the start address, then the stop
        ' address, encoded with the system default code page. It is sent only when the stop
        ' address is filled in.
        Dim message As Byte() = Encoding.Default.GetBytes("test_dl|" & active_ec & "|" & TxtBxFlashRecordBefore.Text & "|" & TxtBxFlashRecordAfter.Text)
        ' start sending the message
        If TxtBxFlashRecordAfter.Text <> "" Then
            sck_bririro.Send(message, 0, message.Length, 0)
        End If

        total_rd = ""

        ' An empty stop address only changes the button captions. total_rd stays "", and Val("")
        ' is 0, so the list of previously downloaded lines is not cleared.
        If TxtBxFlashRecordAfter.Text = "" Then
            Wireline.BtnDownloadRecordedData.Text = "Failed, retry stopping wireline"
            Controls_form.BtnRetrieve.Text = "Failed, retry stopping wireline"
        Else
            Try
                ' Both boxes are parsed as hex. For example, "1F40" minus "1000" is 8000 minus
                ' 4096, giving "3904". Text that is not hex throws, the message box appears, and
                ' total_rd stays "".
                total_rd = (Convert.ToInt32(TxtBxFlashRecordAfter.Text, 16) - Convert.ToInt32(TxtBxFlashRecordBefore.Text, 16)).ToString 'Calculate line count
            Catch ex As Exception
                MessageBox.Show("Starting wireline mode had failed, so downloading is not possible")
            End Try

        End If

        ' Counter and speed figures restart from zero for every download request.
        flash_nr_count = 0

        ' Initialize variables for download speed
        dl_st_time = DateTime.Now
        ttl_bits = 0

        ' clear previous downloaded files
        If CInt(Val(total_rd)) > 0 Then
            ' The lines from the last download are kept unless a positive line count was computed.
            ' WriteOrcaWirelineRawDataFile writes out whatever this list holds.
            temp_flash_ls.Clear()
        End If

    End Sub

    ' Function code for stop recording
    Friend Sub Stop_offline(sender As Object, e As EventArgs)
        ' Stop_offline, like Start_offline and Get_flash_data, only acts when active_stop is True.
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first.")
            Exit Sub
        End If

        ' function code
        function_code = 1008
        'convert string to a byte, path for exttool
        Dim message As Byte() = Encoding.Default.GetBytes("set_sm|" & active_ec & "|00")

        'sends the message
        sck_bririro.Send(message, 0, message.Length, 0)

        ' Clearing the stop address means a later Get_flash_data reports failure until a new stop
        ' address is filled in.
        TxtBxFlashRecordAfter.Clear()

        ' Both stop buttons are disabled and relabelled while the device handles the request.
        Wireline.BtnStopWirelineRecording.Enabled = False
        Wireline.BtnStopWirelineRecording.Text = "Stopping wireline mode"

        Controls_form.BtnStopRecording.Enabled = False
        Controls_form.BtnStopRecording.Text = "Stopping"
    End Sub

    ' Function code for start recording
    Friend Sub Start_offline(sender As Object, e As EventArgs)

        ' Recording can only be started while active_stop is True, the same guard used by the stop
        ' and download commands.
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first")
            Exit Sub
        End If

        ' start ringbuffer
        function_code = 1000

        ' Any old stop address is removed, so it cannot be reused for the new recording.
        TxtBxFlashRecordAfter.Clear()

        ' The message is the text "start_offline" joined by a pipe to the active EC, in the system
        ' default encoding.
        Dim message As Byte() = Encoding.Default.GetBytes("start_offline|" & active_ec)

        ' start sending the message
        sck_bririro.Send(message, 0, message.Length, 0)

        ' The start buttons on both forms are disabled, so the start message is not sent twice.
        Wireline.BtnStartWirelineRecording.Enabled = False
        Wireline.BtnStartWirelineRecording.Text = "Starting wireline mode"

        Controls_form.BtnStartRecording.Enabled = False 'host form
        Controls_form.BtnStartRecording.Text = "Starting"

    End Sub

#Region "Alledaagse dingen"

    ' when 'Set sample rate' is clicked, there will be not message send
    ' just one message after hitter 'start recording'
    Private Sub ChangeTemperatureSampleRate(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Checkbox handler that keeps device selections consistent. It acts only when the sender
    ''' becomes checked, and it picks a rule from the case-insensitive text in the sender's Name.
    ''' For example, "CbCone1" matches "cone". The rules are tried in order, so the first matching
    ''' word decides.
    ''' </summary>
    Private Sub ToCPTestSelect(sender As Object, e As EventArgs)

        If sender.checked Then

            ' Cone rule: other boxes whose Text differs from the sender's and whose Name contains
            ' "cone" are unchecked. Boxes with the same Text but a different Tag are also
            ' unchecked. The sender matches on both Text and Tag, so it stays checked.
            If (sender.name.Tolower.contains("cone")) Then
                For Each cb In cb_all_new
                    If cb.Text <> sender.text Then
                        If cb.Name.Tolower.contains("cone") Then
                            cb.checked = False
                        End If
                    ElseIf cb.Tag <> sender.tag Then
                        cb.Checked = False
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("uxo")) Then

                ' UXO rule: the same two conditions as the cone rule, applied to names containing
                ' "uxo".
                For Each cb In cb_all_new
                    If cb.Text <> sender.text Then
                        If cb.Name.Tolower.contains("uxo") Then
                            cb.checked = False
                        End If
                    ElseIf cb.Tag <> sender.tag Then
                        cb.Checked = False
                    End If
                Next


            ElseIf (sender.name.Tolower.contains("adbox")) Then

                ' Adbox rule: boxes with a different Text are unchecked if their Name contains
                ' "adbox" or "orcatool". Boxes with the same Text are left alone.
                For Each cb In cb_all_new
                    If cb.Text <> sender.text Then
                        If cb.Name.Tolower.contains("adbox") Or cb.Name.Tolower.contains("orcatool") Then
                            cb.checked = False
                        End If
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("junction")) Then
                ' Junction rule: boxes with a different Text are unchecked if their Name contains
                ' "junction" or "orcatool".
                For Each cb In cb_all_new
                    If cb.Text <> sender.text Then
                        If cb.Name.Tolower.contains("junction") Or cb.Name.Tolower.contains("orcatool") Then
                            cb.checked = False
                        End If
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("orcatool")) Then

                ' Orcatool rule: every box with a different Text whose Name contains "junction",
                ' "orcatool" or "adbox" is unchecked. The sender's name is logged once for each
                ' such box.
                For Each cb In cb_all_new


                    If cb.Text <> sender.text Then
                        Console.WriteLine(sender.name)

                        If cb.Name.Tolower.contains("junction") Or cb.Name.Tolower.contains("orcatool") Or cb.Name.Tolower.contains("adbox") Then
                            cb.Checked = False
                        End If
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("sheave")) Then

                ' Sheave rule: every box in cb_all_new whose Text equals the sender's Text is
                ' unchecked.
                For Each cb In cb_all_new
                    If cb.Text = sender.text Then
                        cb.checked = False
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("bms")) Then
                For Each cb In cb_all_new
                    If cb.Text = sender.text Then
                        cb.checked = False
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("bms2")) Then
                For Each cb In cb_all_new
                    If cb.Text = sender.text Then
                        cb.checked = False
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("latch2")) Then
                ' "latch2" is tested before "latch" because any name containing "latch2" also
                ' contains "latch".
                For Each cb In cb_all_new
                    If cb.Text = sender.text Then
                        cb.checked = False
                    End If
                Next

            ElseIf (sender.name.Tolower.contains("latch")) Then
                For Each cb In cb_all_new
                    If cb.Text = sender.text Then
                        cb.checked = False
                    End If
                Next
            End If


        End If

    End Sub

    ''' <summary>
    ''' Writes the downloaded flash lines to a .data file under a metadata header, then stores the
    ''' same lines as one row in dbo.OrcaWirelineRawData. The metadata comes from three lookups in
    ''' turn: the Wireline row, the cone's Devices row found by ConeID, and the CalFile row found by
    ''' the calibration ID from the Wireline row.
    ''' </summary>
    Private Sub WriteOrcaWirelineRawDataFile()

        Dim OrcaBoreHole As String
        Dim VesselName As String
        Dim ProjectName As String
        Dim ConeID As Integer
        Dim OrcaOperator As String 'orca operator
        Dim PulsesPerCm As Double
        Dim OrcaSensorID As String
        Dim OrcaCalDate As String
        Dim OrcaChecksum As String
        Dim OrcaRemark As String
        Dim OrcaTestSequence As Integer
        Dim OrcaTestDepth As String
        ' This local Integer holds the ID used for the CalFile lookup. The insert below uses the
        ' String field of the same name through Me.
        Dim OrcaConeCalibrationID As Integer
        Dim StartZeroDate As Date
        Dim StopZeroDate As Date
        Dim CreationDate As Date

        Try
            'Retrieve was neccessary metadata and what orcalines needs to be donwloaded from flash
            Dim sqlConnectionWireline As SqlConnection = Nothing
            Try

                ' If the database is off, or any lookup throws, the file is still written. Fields
                ' that were not read print as empty strings, 0 or the default date.
                If DBUsed Then

                    Dim MetaDataWirelineCommand As String = "SELECT ConeID, CreationDate, ConnectedConeCalfileID, PulsesPerCm, Remark, ProjectName, VesselName, " &
                                                        "Operator, CPTSTartDepth, TestSequence, BoreHoleID, StartZeroDate, StopZeroDate FROM dbo.Wireline " &
                                                        "WHERE ID = @ID"

                    sqlConnectionWireline = New SqlConnection(SQLFileConnectionString)
                    sqlConnectionWireline.Open()

                    Dim cmdWireline As New SqlCommand(MetaDataWirelineCommand, sqlConnectionWireline)
                    ' The Wireline row to describe is chosen by LatestOrcaWirelineStartID, not by
                    ' the download's start or stop IDs.
                    cmdWireline.Parameters.AddWithValue("@ID", LatestOrcaWirelineStartID)

                    Dim MetaDataReaderWireline As SqlDataReader = cmdWireline.ExecuteReader()

                    While MetaDataReaderWireline.Read()

                        'retrieve variable
                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("ConeID")) = False Then
                            ConeID = MetaDataReaderWireline.GetInt32(MetaDataReaderWireline.GetOrdinal("ConeID"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("ConnectedConeCalfileID")) = False Then
                            OrcaConeCalibrationID = MetaDataReaderWireline.GetInt32(MetaDataReaderWireline.GetOrdinal("ConnectedConeCalfileID"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("PulsesPerCm")) = False Then
                            PulsesPerCm = MetaDataReaderWireline.GetDouble(MetaDataReaderWireline.GetOrdinal("PulsesPerCm"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("Remark")) = False Then
                            OrcaRemark = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("Remark"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("ProjectName")) = False Then
                            ProjectName = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("ProjectName"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("VesselName")) = False Then
                            VesselName = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("VesselName"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("Operator")) = False Then
                            OrcaOperator = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("Operator"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("CPTSTartDepth")) = False Then
                            ' CPTSTartDepth is read as a Double and stored in a String, so the
                            ' header shows its default text form.
                            OrcaTestDepth = MetaDataReaderWireline.GetDouble(MetaDataReaderWireline.GetOrdinal("CPTSTartDepth"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("TestSequence")) = False Then
                            OrcaTestSequence = MetaDataReaderWireline.GetInt32(MetaDataReaderWireline.GetOrdinal("TestSequence"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("BoreHoleID")) = False Then
                            OrcaBoreHole = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("BoreHoleID")).Trim
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("CreationDate")) = False Then
                            CreationDate = MetaDataReaderWireline.GetDateTime(MetaDataReaderWireline.GetOrdinal("CreationDate"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("StartZeroDate")) = False Then
                            StartZeroDate = MetaDataReaderWireline.GetDateTime(MetaDataReaderWireline.GetOrdinal("StartZeroDate"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("StopZeroDate")) = False Then
                            StopZeroDate = MetaDataReaderWireline.GetDateTime(MetaDataReaderWireline.GetOrdinal("StopZeroDate"))
                        End If

                    End While

                    sqlConnectionWireline.Close()

                    ' Retrieve Serial ID Cone from Devices table
                    Dim DevicesCommand As String = "SELECT SensorID FROM dbo.Devices WHERE ID = @ID"

                    ' A new connection is opened for each lookup, so the readers never overlap.
                    sqlConnectionWireline = New SqlConnection(SQLFileConnectionString)
                    sqlConnectionWireline.Open()

                    cmdWireline = New SqlCommand(DevicesCommand, sqlConnectionWireline)
                    ' The ConeID found in the Wireline row selects the Devices row. If no row was
                    ' found, it is 0.
                    cmdWireline.Parameters.AddWithValue("@ID", ConeID)

                    MetaDataReaderWireline = cmdWireline.ExecuteReader()

                    While MetaDataReaderWireline.Read()

                        'retrieve variables
                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("SensorID")) = False Then
                            OrcaSensorID = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("SensorID"))
                        End If
                    End While

                    sqlConnectionWireline.Close()

                    ' Retrieve calibration date and checksum of the cone
                    Dim CalFileCommand As String = "SELECT CalibrationDate, Checksum FROM dbo.CalFile WHERE ID = @ID"

                    sqlConnectionWireline = New SqlConnection(SQLFileConnectionString)
                    sqlConnectionWireline.Open()

                    cmdWireline = New SqlCommand(CalFileCommand, sqlConnectionWireline)
                    cmdWireline.Parameters.AddWithValue("@ID", OrcaConeCalibrationID)

                    MetaDataReaderWireline = cmdWireline.ExecuteReader()

                    While MetaDataReaderWireline.Read()

                        'retrieve variables
                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("CalibrationDate")) = False Then
                            ' CalibrationDate must come back from the database as a string. Any
                            ' other type throws here, the rest of the lookup is skipped, and the
                            ' error goes to the console.
                            OrcaCalDate = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("CalibrationDate"))
                        End If

                        If MetaDataReaderWireline.IsDBNull(MetaDataReaderWireline.GetOrdinal("Checksum")) = False Then
                            OrcaChecksum = MetaDataReaderWireline.GetString(MetaDataReaderWireline.GetOrdinal("Checksum"))
                        End If
                    End While

                    sqlConnectionWireline.Close()

                End If

            Catch ex As Exception
                Console.WriteLine(ex.Message)
            Finally
                If sqlConnectionWireline IsNot Nothing Then sqlConnectionWireline.Close()
            End Try

            ' write metadata lines to file
            Using MetaDataWrite As New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\WireLine\" & "Raw_Data_" & OrcaBoreHole & "." & OrcaTestSequence.ToString & "_" & DateTime.Now.ToString("yyyy_MM_dd HH.mm.ss") & ".data")

            Try
                ' The test metadata block. A blank line separates it from the address block that
                ' follows.
                MetaDataWrite.WriteLine(("Vessel name:  " & VesselName))
                MetaDataWrite.WriteLine(("Project ID: " & ProjectName))
                MetaDataWrite.WriteLine(("Operator: " & OrcaOperator))
                MetaDataWrite.WriteLine(("Bore hole ID: " & OrcaBoreHole))
                MetaDataWrite.WriteLine(("Test sequence number: " & OrcaTestSequence.ToString))
                MetaDataWrite.WriteLine(("Test depth [m]: " & OrcaTestDepth))
                MetaDataWrite.WriteLine(("Pulses per centimeter setting: " & PulsesPerCm.ToString))
                MetaDataWrite.WriteLine(("Creation date: " & CreationDate.ToString))
                MetaDataWrite.WriteLine(("Start zero date: " & StartZeroDate.ToString))
                MetaDataWrite.WriteLine(("Stop zero date: " & StopZeroDate.ToString))
                MetaDataWrite.WriteLine(("Cone used: " & OrcaSensorID))
                MetaDataWrite.WriteLine(("Cone calibrated: " & OrcaCalDate))
                MetaDataWrite.WriteLine(("calibration checksum: " & OrcaChecksum))
                MetaDataWrite.WriteLine(("Remark: " & OrcaRemark))
                MetaDataWrite.WriteLine()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try

            Try
                ' The flash range and the Wireline ID range of the download, ending with a blank
                ' line before the raw lines.
                MetaDataWrite.WriteLine(("Orca flash start address: " & OrcaStartAddress))
                MetaDataWrite.WriteLine(("Orca flash stop address: " & OrcaStopAddress))
                MetaDataWrite.WriteLine(("Orca flash start wireline ID: " & OrcaDatabaseStartID.ToString))
                MetaDataWrite.WriteLine(("Orca flash stop wireline ID: " & OrcaDatabaseStopID.ToString))
                MetaDataWrite.WriteLine()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try

            ' write all orca rawdata to file
            For Each line In temp_flash_ls
                ' The raw lines are written exactly as they appear in temp_flash_ls, one per file
                ' line.
                MetaDataWrite.WriteLine(line)
            Next

            'Close metadata file
            MetaDataWrite.Close()
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Dim OrcaWirelineFullString As String = ""

        Try
            'Convert list to string for storage in database
            For Each line In temp_flash_ls
                ' The same list is joined again here, with each line followed by a newline,
                ' independent of whether the file was written.
                OrcaWirelineFullString += line & vbNewLine
            Next

            If DBUsed Then
                'Insert data to orca wireline data to the database, only possible atm if server is not used
                Dim sqlConnection = New SqlConnection(SQLFileConnectionString)
                sqlConnection.Open()

                Dim CommandString = "INSERT INTO dbo.OrcaWirelineRawData (Data,StartAddress,StopAddress,WirelineStartID,WirelineStopID,CalibrationID) " &
                                "VALUES (@Data,@StartAddress,@StopAddress,@WirelineStartID,@WirelineStopID,@CalibrationID)"

                Dim cmd As New SqlCommand(CommandString, sqlConnection)
                cmd.Parameters.AddWithValue("@Data", OrcaWirelineFullString)
                cmd.Parameters.AddWithValue("@StartAddress", If(OrcaStartAddress, ""))
                cmd.Parameters.AddWithValue("@StopAddress", If(OrcaStopAddress, ""))
                cmd.Parameters.AddWithValue("@WirelineStartID", OrcaDatabaseStartID)
                cmd.Parameters.AddWithValue("@WirelineStopID", OrcaDatabaseStopID)
                ' Only the text before the first "-" is stored. For example, "12 - cone" becomes
                ' "12". If the field is Nothing, Split throws and the insert is skipped.
                cmd.Parameters.AddWithValue("@CalibrationID", Me.OrcaConeCalibrationID.Split("-"c)(0).Trim)

                cmd.ExecuteNonQuery()
                ' The same SqlConnection object is reopened after Close to fetch the new row's ID.
                sqlConnection.Close()

                'Retrieve last DataID
                sqlConnection.Open()

                ' The highest ID is taken to be the ID of the row just inserted, and it is stored
                ' in OrcaWirelineRawDataID.
                CommandString = "SELECT MAX(ID) as ID FROM dbo.OrcaWirelineRawData"

                cmd = New SqlCommand(CommandString, sqlConnection)

                Dim DataIDReader As SqlDataReader = cmd.ExecuteReader()

                While DataIDReader.Read()
                    If DataIDReader.IsDBNull(DataIDReader.GetOrdinal("ID")) = False Then
                        OrcaWirelineRawDataID = DataIDReader.GetInt32(DataIDReader.GetOrdinal("ID"))
                    End If
                End While

                sqlConnection.Close()

            End If


        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        'Reset flashvariables
        OrcaStartAddress = 0
        ' With Integer 0 assigned to these String fields, both addresses hold "0" after a write.
        OrcaStopAddress = 0
    End Sub

#End Region

    ''' <summary>
    ''' Serializes MemoDevices with a BinaryFormatter to MemoDataFile.dat in the current working
    ''' directory. FileMode.Create replaces any existing file.
    ''' </summary>
    Private Sub StoreMemoDevices()
        Dim fs As New FileStream("MemoDataFile.dat", FileMode.Create)
        ' Construct a BinaryFormatter and use it 
        ' to serialize the data to the stream.
        Dim formatter As New BinaryFormatter
        Try
            ' A SerializationException is logged and then rethrown to the caller. The Finally
            ' block still closes the stream, so the file is never left open.
            formatter.Serialize(fs, MemoDevices)
        Catch e As SerializationException
            Console.WriteLine("Failed to serialize. Reason: " & e.Message)
            Throw
        Finally
            fs.Close()
        End Try
    End Sub

End Class
