' Handles memo storage on the connected devices: it builds the per-device button table and the
' per-test download table, and sends text commands for size, download and flash erase over
' sck_bririro. Each click handler first checks active_stop; if a stream is running, the click only
' triggers BtnStop and the user must click again. Before every send, the code stores a numeric
' function_code in shared form state and points MemoDevices.Current at the target device. It also
' turns the lost-link flags into a status-bar warning. The button lists DataSizeList, GetDataList
' and EraseFlashList grow together, one entry per device, so one index addresses one device's row.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports GeomilMemo
Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'Reference all forms into this form namespace

    ' Variables for memio data
    ' Fucntion codes used to communicate with GSN
    Dim DownloadTestListCounter As Int16

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WarningLabel shows or hides this icon and uses its tooltip to list the lost links. The
    ''' communication label below is set to "100%" when the BRIRIRO700 connection is reported lost.
    ''' </summary>
    Friend WithEvents ToolStripStatusWarningImage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelCommunication As System.Windows.Forms.ToolStripStatusLabel

    'for test reasons.
    Private Sub LoadMemoDevicesFromFile()
        Dim stream As FileStream
        ' Opening and closing the file at once serves only as an existence check. Any failure,
        ' such as a missing or locked file, returns quietly and leaves MemoDevices as it was.
        Try
            ' Test if file exists
            stream = New FileStream("MemoDataFile.dat", FileMode.Open)
            stream.Close()
        Catch ex As Exception
            Exit Sub
        End Try

        stream = New FileStream("MemoDataFile.dat", FileMode.Open)

        Try
            Dim Bformatter As New BinaryFormatter
            ' The CType cast throws InvalidCastException if the stored object is not a
            ' MemoDevicesStruct, and the SerializationException catch below does not handle that.
            MemoDevices = CType(Bformatter.Deserialize(stream), MemoDevicesStruct)
        Catch ex As SerializationException
            Console.WriteLine("Failed to deserialize. Reason: " & ex.Message)
            ' After logging, the exception is rethrown to the caller, and the Finally block still
            ' closes the stream.
            Throw
        Finally
            stream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the test table from the unique tests for the active cone and EC, with a header row
    ''' and one download button per test.
    ''' </summary>
    Private Sub BtnLoadMemoData_Click(sender As Object, e As EventArgs) Handles BtnLoadMemoData.Click
        Console.WriteLine("LoadMemoData")
        ' Disposing a control removes it from the collection, so this loop ends with an empty
        ' collection. Clearing DownloadTestList keeps list index i equal to table row i + 1.
        Do While MemoTestDataTable.Controls.Count > 0
            MemoTestDataTable.Controls(0).Dispose()
        Loop
        MemoTestDataTable.Controls.Clear()
        DownloadTestList.Clear()

        Dim TempTest As New List(Of TestStruct)
        TempTest = MemoDevices.GetAvailableUniqueTests(active_cone, active_ec)

        Try
            MemoTestDataTable.RowStyles.Clear()
            MemoTestDataTable.Controls.Add(New Label With {.Text = "Start data and time", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 0, 0)
            MemoTestDataTable.Controls.Add(New Label With {.Text = "Stop data and time", .FlatStyle = FlatStyle.Popup}, 1, 0)
            MemoTestDataTable.Controls.Add(New Label With {.Text = "Download", .FlatStyle = FlatStyle.Popup}, 2, 0)

            ' Row 0 holds the headers and test i goes in row i + 1, so three tests need four rows.
            MemoTestDataTable.RowCount = (TempTest.Count + 1)

            If TempTest.Count > 0 Then
                ' The Count > 0 guard is required because with an empty list Count - 1 is -1, and
                ' converting it to the ULong bound throws OverflowException.
                For i As ULong = 0 To TempTest.Count - 1
                    MemoTestDataTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
                    MemoTestDataTable.Controls.Add(New Label With {.Text = TempTest.Item(i).StartDateTime, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 0, i + 1)
                    MemoTestDataTable.Controls.Add(New Label With {.Text = TempTest.Item(i).StopDateTime, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 1, i + 1)

                    ' The Name holds the 0-based row index as text, which GetCompleteTest reads
                    ' back into DownloadTestListCounter. The Tag carries the whole TestStruct with
                    ' the address ranges.
                    DownloadTestList.Add(New Button With {.Name = i.ToString, .Text = "Download test", .AutoSize = True, .Tag = TempTest.Item(i)})
                    MemoTestDataTable.Controls.Add(DownloadTestList.Last, 2, i + 1) 'column and row
                    ' The list was cleared at the start and grows by one button per pass, so
                    ' Item(i) is the button just added. Removing before adding leaves exactly one
                    ' GetCompleteTest subscription.
                    If DownloadTestList.Item(i).Name = i.ToString Then
                        RemoveHandler DownloadTestList.Item(i).Click, AddressOf GetCompleteTest
                        AddHandler DownloadTestList.Item(i).Click, AddressOf GetCompleteTest
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Adds one device row with size, data and erase buttons, and registers the device in
    ''' MemoDevices. The index argument is 1-based.
    ''' </summary>
    Private Sub MemoConeGuiPopulater(Sensor As String, index As Int16)
        Try
            ' After this, index reads the 0-based lists; for example, 1 becomes element 0.
            index -= 1
            MemoDataTable.Visible = True
            MemoDataTable.RowStyles.Clear()
            MemoDataTable.RowCount = NumberOfDevicesFound + 1
            ' The header labels are added only when NumberOfDevicesFound is below 1, so that
            ' RowCount stays under 2.
            If MemoDataTable.RowCount < 2 Then
                MemoDataTable.Controls.Add(New Label With {.Text = "Sensor", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 0, 0)
                MemoDataTable.Controls.Add(New Label With {.Text = "ID", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 1, 0)
                MemoDataTable.Controls.Add(New Label With {.Text = "Get Memo Size", .FlatStyle = FlatStyle.Popup}, 2, 0)
                MemoDataTable.Controls.Add(New Label With {.Text = "Get Memo Data", .FlatStyle = FlatStyle.Popup}, 3, 0)
                MemoDataTable.Controls.Add(New Label With {.Text = "Erase Flash", .FlatStyle = FlatStyle.Popup}, 4, 0)
            End If
            'Define memo oriented buttons, Button size 1
            DataSizeList.Add(New Button With {.Name = "tempBtnGetDataSize", .Text = "Get memo data size", .AutoSize = True})
            GetDataList.Add(New Button With {.Name = "tempBtnGetData", .Text = "Get memo data", .AutoSize = True})
            EraseFlashList.Add(New Button With {.Name = "tempBtnEraseFlash", .Text = "Erase Flash", .AutoSize = True})
            'Add function call for each button
            RemoveHandler DataSizeList.Last.Click, AddressOf GetIndividualMemoDeviceAdresses
            RemoveHandler GetDataList.Last.Click, AddressOf GetMemoConeData
            RemoveHandler EraseFlashList.Last.Click, AddressOf EraseMemoConeFlash
            AddHandler DataSizeList.Last.Click, AddressOf GetIndividualMemoDeviceAdresses
            AddHandler GetDataList.Last.Click, AddressOf GetMemoConeData
            AddHandler EraseFlashList.Last.Click, AddressOf EraseMemoConeFlash
            ' Add tooltip
            ToolTip1.SetToolTip(EraseFlashList.Last, "Flash erasing takes about 2 minutes")

            ' Type 1 is cone, 2 is tcone and 3 is junctionbox. Any other type adds no device, but
            ' the row and buttons are still created.
            If FunctionTypeList(index) = "cone" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 1)
            ElseIf FunctionTypeList(index) = "tcone" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 2)
            ElseIf FunctionTypeList(index) = "junctionbox" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 3)
            End If

            tbl_list(index).SuspendLayout()

            MemoDataTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
            ' The row is DataSizeList.Count, not index + 1, so rows follow call order. For
            ' example, the third call fills row 3 whatever index it was given.
            MemoDataTable.Controls.Add(New Label With {.Text = Sensor, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 0, DataSizeList.Count)
            MemoDataTable.Controls.Add(New Label With {.Text = SerialNumberList.Last, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 1, DataSizeList.Count)
            MemoDataTable.Controls.Add(DataSizeList.Last, 2, DataSizeList.Count) 'column and row
            MemoDataTable.Controls.Add(GetDataList.Last, 3, GetDataList.Count) 'column and row
            MemoDataTable.Controls.Add(EraseFlashList.Last, 4, EraseFlashList.Count) 'column and row
            ' Each click handler passes this Tag to MemoDevices.SetCurrentDevice to select the
            ' device.
            DataSizeList.Last.Tag = print_list(index)
            GetDataList.Last.Tag = print_list(index)
            EraseFlashList.Last.Tag = print_list(index)

            tbl_list(index).ResumeLayout()

        Catch ex As Exception
            ' Errors are only logged, and a message box appears only in AdvancedMode.
            Console.WriteLine("Memo cone gui error")
            If AdvancedMode = True Then
                MessageBox.Show(ex.Message)
            End If
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Downloads one recorded test: it requests the junctionbox range, waits, and then requests the
    ''' cone range, all taken from the clicked button's TestStruct Tag.
    ''' </summary>
    Private Sub GetCompleteTest(sender As Object, e As EventArgs)
        Console.WriteLine("GetCompleteTest Function Started!")
        If active_stop = True Then
            ' The button Name is implicitly converted back to its row number.
            DownloadTestListCounter = sender.name
            Dim CompleteTestStepStart As UInt32 = sender.tag.JunctionboxLatestTestStart
            Dim CompleteTestStepStop As UInt32 = sender.tag.JunctionboxLatestTestStop
            Dim CompleteTestTelemetryStart As UInt32 = sender.tag.ConeLatestTestStart
            Dim CompleteTestTelemetryStop As UInt32 = sender.tag.ConeLatestTestStop
            function_code = 1016
            MemoDevices.Current = MemoDevices.ActiveJunctionBox
            ' Records of an earlier "Get memo data" download would otherwise be saved with this test.
            MemoRecordStorage.Clear()
            ' The total is the junctionbox span plus the cone span; for example, 0x100..0x180 and
            ' 0x1000..0x1400 give 128 + 1024 = 1152. With UInt32 values, a stop below its start
            ' throws OverflowException.
            MemoRecordStorage.AddNumberOfRecordsToDownload((CompleteTestStepStop - CompleteTestStepStart) + CompleteTestTelemetryStop - CompleteTestTelemetryStart)
            MemoRecordStorage.NumberOfRecordsDownloaded = 0
            MemoRecordStorage.StartDateTime = sender.tag.StartDateTime
            MemoRecordStorage.StopDateTime = sender.tag.StopDateTime
            MemoRecordStorage.Completed = False

            ' The button stays disabled until Load Memo Data rebuilds the table.
            sender.enabled = False

            ' The format is "DownloadMemoData|<HardwareID>|<start>|<stop>", with addresses as 8
            ' hex digits; for example, 4096 becomes "00001000".
            Dim run_send_cmd_JB As Byte() = Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID & "|" & CompleteTestStepStart.ToString("X8") & "|" & CompleteTestStepStop.ToString("X8"))
            sck_bririro.Send(run_send_cmd_JB, 0, run_send_cmd_JB.Length, SocketFlags.None)
            ' This 100 ms wait blocks the UI thread. Current is switched to the cone before the
            ' second request, while function_code stays 1016 for both.
            Thread.Sleep(100)
            MemoDevices.Current = MemoDevices.ActiveCone
            Dim run_send_cmd_CONE As Byte() = Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID & "|" & CompleteTestTelemetryStart.ToString("X8") & "|" & CompleteTestTelemetryStop.ToString("X8"))
            sck_bririro.Send(run_send_cmd_CONE, 0, run_send_cmd_CONE.Length, SocketFlags.None)
        Else
            ' If a stream is running, the click only stops it and no download starts.
            BtnStop.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Advances the test number, pauses GSN and then asks the junctionbox for its current memory
    ''' address with code 1014.
    ''' </summary>
    Private Sub GetMemoRecordNumbersBeginTest()
        MemoDevices.UniqueTestNumber += 1
        PauseGSN()
        ' The 500 ms sleep runs on the UI thread and freezes the form.
        Thread.Sleep(500)
        function_code = 1014
        MemoDevices.Current = MemoDevices.ActiveJunctionBox

        Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID)
        sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Does the same request as at test start, but with code 1015 and no change to the test number.
    ''' </summary>
    Private Sub GetMemoRecordNumbersEndTest()
        PauseGSN()
        Thread.Sleep(500)
        function_code = 1015
        MemoDevices.Current = MemoDevices.ActiveJunctionBox
        Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID)
        sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Requests the memory size of the Tag's device with code 1011.
    ''' </summary>
    Private Sub GetIndividualMemoDeviceAdresses(sender As Object, e As EventArgs)
        'Enable all download buttons
        For i As Int16 = 0 To GetDataList.Count - 1
            ' This runs before the active_stop check, so even a click that only stops the stream
            ' re-enables these buttons. With no devices, Count - 1 is -1 and the signed loop runs
            ' zero times.
            GetDataList.Item(i).Enabled = True
            EraseFlashList.Item(i).Enabled = True
        Next

        If active_stop = True Then
            function_code = 1011
            Thread.Sleep(100)

            MemoDevices.SetCurrentDevice(sender.tag)
            ' The size button stays disabled until a data download or an erase re-enables all size
            ' buttons.
            sender.enabled = False
            ' change device
            Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.Current).HardwareID)
            sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)
        Else
            BtnStop.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Downloads one device's memory with code 1013, either all of it or a range picked in
    ''' MemoDeviceRecordSelection.
    ''' </summary>
    Private Sub GetMemoConeData(sender As Object, e As EventArgs)
        If active_stop = True Then
            MemoDevices.SetCurrentDevice(sender.tag)
            ' This uses the lower and upper addresses from an earlier "Get memo data size" request
            ' for this device.
            MemoDevices.AddNumberOfRecordsToDownload(MemoDevices.GetUpperAddres() - MemoDevices.GetLowerAddres())
            sender.text = "Downloading"

            MemoDevices.SetDownloadstatus(False)
            sender.enabled = False

            function_code = 1013

            ' Yes sends the whole stored range, while No opens the range dialog.
            If MessageBox.Show("Do you want to download all stored data?", "Memo download", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsDownloaded = 0
                Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.Current).HardwareID & "|" & MemoDevices.GetLowerAddres().ToString("X8") & "|" & MemoDevices.GetUpperAddres().ToString("X8"))
                sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)
            Else
                Dim f As New MemoDeviceRecordSelection
                ' The dialog receives both bounds as 8-digit hex text.
                f.LoadDataFromOwner(MemoDevices.GetLowerAddres().ToString("X8"), MemoDevices.GetUpperAddres().ToString("X8"))

                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Try
                        MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsDownloaded = 0
                        ' The count is overwritten with the chosen width; for example, 0x2000 -
                        ' 0x1000 gives 4096.
                        MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsToDownload = f.UpperAddress - f.LowerAddress
                        Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.Current).HardwareID & "|" & f.LowerAddress.ToString("X8") & "|" & f.UpperAddress.ToString("X8"))
                        sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)
                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                        MessageBox.Show(ex.Message)
                        ' On a failed send, the button is restored so the download can be retried.
                        ' Cancel does the same below.
                        sender.Text = "Get memo data"
                        sender.enabled = True
                    End Try
                Else
                    sender.Text = "Get memo data"
                    sender.enabled = True
                End If
            End If
        Else
            BtnStop.PerformClick()
            ' Exit Sub skips the re-enable loop, so a stop-only click changes no other buttons.
            Exit Sub
        End If

        ' turn on all download buttons
        For i As Int16 = 0 To DataSizeList.Count - 1
            DataSizeList.Item(i).Enabled = True
            EraseFlashList.Item(i).Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Sends a flash erase with code 1012 for the Tag's device.
    ''' </summary>
    Private Sub EraseMemoConeFlash(sender As Object, e As EventArgs)

        If active_stop = True Then
            function_code = 1012
            Thread.Sleep(100)
            MemoDevices.SetCurrentDevice(sender.tag)
            sender.enabled = False
            sender.text = "Erasing"
            ' change device

            Dim run_send_cmd As Byte() = Encoding.Default.GetBytes("flash_empty|" & MemoDevices.Device(MemoDevices.Current).HardwareID)
            sck_bririro.Send(run_send_cmd, 0, run_send_cmd.Length, SocketFlags.None)

            ' Local memory records are cleared and saved right after the command is sent, without
            ' waiting for any reply.
            MemoDevices.EraseFlash()
            StoreMemoDevices()
        Else
            BtnStop.PerformClick()
            Exit Sub
        End If

        ' This bound relies on DataSizeList and GetDataList having equal length.
        Dim lengthDataSizeList = DataSizeList.Count - 1

        ' turn on all download buttons
        For i As Int16 = 0 To lengthDataSizeList
            DataSizeList.Item(i).Enabled = True
            GetDataList.Item(i).Enabled = True
        Next

    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of lost links from the error flags and shows it as the warning
    ''' tooltip. It also sets error_led.
    ''' </summary>
    Private Sub WarningLabel()

        ' error_text starts as Nothing, and VB concatenation treats that as empty, so the first
        ' lost item begins the text.
        Dim error_text As String

        Dim lostsomecone As Boolean
        If error_code_lost_cone Then
            error_text = active_cone_type + ","
            lostsomecone = True
        Else
            lostsomecone = False
        End If

        Dim lostsomejb As Boolean
        If error_code_lost_ec Then
            error_text = error_text + active_JB_type + ","
            lostsomejb = True
        Else
            lostsomejb = False
        End If


        Dim lostsomesheave As Boolean
        If error_code_lost_sheave Then
            error_text = error_text + active_sheave_type + ","
            lostsomesheave = True
        Else
            lostsomesheave = False
        End If

        Dim lostsomelatch As Boolean
        If error_code_lost_latch Then
            error_text = error_text + active_latch_type + ","
            lostsomelatch = True
        Else
            lostsomelatch = False
        End If

        Dim lostsomebms As Boolean
        If error_code_lost_bms Then
            error_text = error_text + active_bms_type + ","
            lostsomebms = True
        Else
            lostsomebms = False
        End If

        Dim lostsomebms2 As Boolean
        If error_code_lost_bms2 Then
            error_text = error_text + active_bms2_type + ","
            lostsomebms2 = True
        Else
            lostsomebms2 = False
        End If

        Dim lostsomegme700 As Boolean

        ' Either flag counts as a lost BRIRIRO700 link; it also updates the reconnect status and
        ' sets the communication label.
        If lost_connection Or quick_detect Then
            Update_reconnect_status("BRIRIRO700 connection lost")
            error_text = error_text + "BRIRIRO700 connection,"
            ToolStripStatusLabelCommunication.Text = "100%"
            lostsomegme700 = True
        Else
            lostsomegme700 = False
        End If

        ' This strips the trailing comma. For example, "A,B," becomes "A,B", and after " lost" is
        ' appended it reads "A,B lost".
        If error_text <> Nothing Then

            If error_text.Length > 0 Then
                error_text = error_text.Substring(0, error_text.Length - 1)
            End If
        End If

        error_text = error_text + " lost"

        ' If any link is lost, the icon is shown with the text and error_led is set; otherwise
        ' both are cleared.
        If lostsomecone Or lostsomejb Or lostsomesheave Or lostsomelatch Or lostsomebms Or lostsomebms2 Or lostsomegme700 Then
            ToolStripStatusWarningImage.Visible = True
            ToolStripStatusWarningImage.ToolTipText = error_text
            error_led = True
            lostsomecone = lostsomejb = lostsomesheave = lostsomelatch = lostsomebms = lostsomebms2 = lostsomegme700 = Nothing
        Else
            ToolStripStatusWarningImage.Visible = False

            error_led = False
        End If


    End Sub
    ''' <summary>
    ''' Exists only to call WarningLabel.
    ''' </summary>
    Private Sub WarningLabelUpdate()
        WarningLabel()
    End Sub

    ''' <summary>
    ''' Runs Autosavecal_new for one cone, with its settings picked from the per-cone lists.
    ''' </summary>
    Private Sub Download_cal_new(sender As Object, e As EventArgs)
        'This function will trigger a calibration if called
        Dim current_index As Int16 = Val(sender.name)
        ' The button Name holds a 1-based cone number; for example, "3" gives index 2. A
        ' non-numeric Name gives Val 0 and index -1, which is out of range for the lists.
        Dim index As Int16 = current_index - 1
        Autosavecal_new(temp_ee_cbList(index), firmware_pidList(index), with_p_list(index), new_print(index), is_ang_dig(index), current_index, False)
    End Sub

    ''' <summary>
    ''' Opens Controls_form without blocking.
    ''' </summary>
    Private Sub Controls_call()
        'This function call triggers the popup window for controls
        Controls_form.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit dispose, and the base Dispose always runs
        ' through Finally.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
