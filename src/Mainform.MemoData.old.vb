' Builds the memo-data tables on the main form and turns their button clicks into pipe-delimited
' text commands sent over the socket sck_bririro. MemoConeGuiPopulater runs once per device found,
' registers the device in MemoDevices and adds one size, data and erase button per device, each
' tagged with the device value the click handlers pass to MemoDevices.SetCurrentDevice.
' BtnLoadMemoData_Click lists stored tests, and each row's button carries its TestStruct for
' GetCompleteTest. Every sender sets the shared function_code and MemoDevices.Current just before
' sending, and none of them reads a reply. Download and erase handlers proceed only when
' active_stop is True; otherwise they click BtnStop and return, so the user must click again.
Imports System.Net.Sockets
Imports System.Threading
Imports GeomilMemo

Partial Class Mainform
    Inherits System.Windows.Forms.Form


    'Required by the Windows Form Designer

    Private Sub BtnLoadMemoData_Click(sender As Object, e As EventArgs) Handles BtnLoadMemoData.Click
        Console.WriteLine("LoadMemoData")

        ' Disposing a child removes it from the Controls collection, so disposing item 0 on each
        ' pass empties the table. DownloadTestList is cleared too, so new buttons get list
        ' positions equal to their row index.
        Do While MemoTestDataTable.Controls.Count > 0
            MemoTestDataTable.Controls(0).Dispose()
        Loop
        MemoTestDataTable.Controls.Clear()
        DownloadTestList.Clear()

        Dim AvailableTestsList As New List(Of TestStruct)

        AvailableTestsList = MemoDevices.GetAvailableUniqueTests(active_cone, active_ec)

        Try
            MemoTestDataTable.RowStyles.Clear()

            'displaying label names on test table
            MemoTestDataTable.Controls.Add(New Label() With {.Text = "Start data and time", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 0, 0)
            MemoTestDataTable.Controls.Add(New Label() With {.Text = "Stop data and time", .FlatStyle = FlatStyle.Popup}, 1, 0)
            MemoTestDataTable.Controls.Add(New Label() With {.Text = "Download", .FlatStyle = FlatStyle.Popup}, 2, 0)

            'adding rows
            With MemoTestDataTable
                ' Row 0 holds the headers, so n tests need n + 1 rows; for example, 3 tests give
                ' RowCount 4, with tests in rows 1 to 3.
                .RowCount = AvailableTestsList.Count + 1
            End With

            'filling table with column cells
            'creating date time cells
            If AvailableTestsList.Count > 0 Then
                ' With an empty list, Count - 1 is -1, which cannot convert to the ULong loop
                ' bound and would raise an OverflowException that the empty Catch below would
                ' swallow.
                For index As ULong = 0 To AvailableTestsList.Count - 1

                    MemoTestDataTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))

                    'adding labels
                    'start test date
                    MemoTestDataTable.Controls.Add(New Label() With {.Text = CStr(AvailableTestsList(index).StartDateTime), .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 0, index + 1)

                    'stop test date
                    MemoTestDataTable.Controls.Add(New Label() With {.Text = CStr(AvailableTestsList(index).StopDateTime), .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 1, index + 1)

                    'download button
                    DownloadTestList.Add(New Button() With {.Name = index.ToString, .Text = "Download test", .AutoSize = True, .Tag = AvailableTestsList(index)})

                    ' The button's Name is its row index as a string, and its Tag holds the whole
                    ' TestStruct, which GetCompleteTest reads back through sender.
                    MemoTestDataTable.Controls.Add(DownloadTestList.Last, 2, index + 1)

                    'adding button command
                    If DownloadTestList(index).Name = index.ToString() Then
                        ' Removing the handler before adding it keeps exactly one GetCompleteTest
                        ' subscription per button, so one click sends one download.
                        RemoveHandler DownloadTestList(index).Click, AddressOf GetCompleteTest
                        AddHandler DownloadTestList(index).Click, AddressOf GetCompleteTest
                    End If
                Next
            End If

        Catch msg As Exception

        End Try
    End Sub

    Private Sub MemoConeGuiPopulater(ByVal Sensor As String, ByVal index As Int16)

        Try
            ' Callers pass a 1-based device number; after this line, index addresses the 0-based
            ' lists FunctionTypeList, print_list and tbl_list.
            index -= 1

            MemoDataTable.Visible = True

            MemoDataTable.RowStyles.Clear()
            MemoDataTable.RowCount = NumberOfDevicesFound + 1

            ' RowCount is NumberOfDevicesFound + 1, so the header labels are added only when
            ' NumberOfDevicesFound is below 1.
            If MemoDataTable.RowCount < 2 Then
                MemoDataTable.Controls.Add(New Label() With {.Text = "Sensor", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 0, 0)
                MemoDataTable.Controls.Add(New Label() With {.Text = "ID", .AutoSize = True, .FlatStyle = FlatStyle.Popup}, 1, 0)
                MemoDataTable.Controls.Add(New Label() With {.Text = "Get Memo Size", .FlatStyle = FlatStyle.Popup}, 2, 0)
                MemoDataTable.Controls.Add(New Label() With {.Text = "Get Memo Data", .FlatStyle = FlatStyle.Popup}, 3, 0)
                MemoDataTable.Controls.Add(New Label() With {.Text = "Erase Flash", .FlatStyle = FlatStyle.Popup}, 4, 0)
            End If


            ' Each call appends one button to each of the three lists, so the lists stay the same
            ' length, which the enable loops in the click handlers rely on when they index one
            ' list by another's count.
            DataSizeList.Add(New Button() With {.Name = "tempBtnGetDataSize", .Text = "Get memo data size", .AutoSize = True})
            GetDataList.Add(New Button() With {.Name = "tempBtnGetData", .Text = "Get memo data", .AutoSize = True})
            EraseFlashList.Add(New Button() With {.Name = "tempBtnEraseFlash", .Text = "Erase Flash", .AutoSize = True})

            AddHandler DataSizeList.Last.Click, AddressOf GetIndividualMemoDeviceAdresses
            AddHandler GetDataList.Last.Click, AddressOf GetMemoConeData
            AddHandler EraseFlashList.Last.Click, AddressOf EraseMemoConeFlash

            ToolTip1.SetToolTip(EraseFlashList.Last, "Flash erasing takes about 2 minutes")

            ' The device type maps to code 1 for cone, 2 for tcone and 3 for junctionbox; any
            ' other type string registers no device, although its buttons are still created.
            If FunctionTypeList(index) = "cone" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 1)
            ElseIf FunctionTypeList(index) = "tcone" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 2)
            ElseIf FunctionTypeList(index) = "junctionbox" Then
                MemoDevices.Add(SerialNumberList.Last, print_list(index), 3)
            End If

            tbl_list(index).SuspendLayout()

            ' Labels go in row index + 1, and buttons go in the row equal to their list's count;
            ' on a first call with device number 1, both come to row 1.
            MemoDataTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
            'name of sensor
            MemoDataTable.Controls.Add(New Label() With {.Text = Sensor, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 0, index + 1)
            'ID
            MemoDataTable.Controls.Add(New Label() With {.Text = SerialNumberList.Last, .AutoSize = True, .FlatStyle = FlatStyle.Flat}, 1, index + 1)
            'get data size
            MemoDataTable.Controls.Add(DataSizeList.Last, 2, DataSizeList.Count)
            'get data itself
            MemoDataTable.Controls.Add(GetDataList.Last, 3, GetDataList.Count)
            'erase flash
            MemoDataTable.Controls.Add(EraseFlashList.Last, 4, EraseFlashList.Count)

            'naming get memo data buttons by cone ID
            DataSizeList.Last.Tag = print_list(index)
            ' The print_list value stored in each Tag is what the size, data and erase handlers
            ' pass to MemoDevices.SetCurrentDevice to pick the device.
            GetDataList.Last.Tag = print_list(index)
            EraseFlashList.Last.Tag = print_list(index)

            tbl_list(index).ResumeLayout()

        Catch msg As Exception
            Console.WriteLine("Memo cone gui error")
            ' The message box appears only in AdvancedMode; the console always gets the error
            ' text.
            If AdvancedMode Then MessageBox.Show(msg.Message)
            Console.WriteLine(msg.Message)
        End Try

    End Sub


    Private Sub GetCompleteTest(sender As Object, e As EventArgs)

        Console.WriteLine("GetCompleteTest Function Started!")
        Dim bytes_to_send() As Byte


        'keeping number of test to download, so after it is downloaded button is disabled
        'if maybe user will want to redownload the data, then he can just press the Load Available Data Button which enables all buttons again

        If active_stop = False Then
            ' Downloading is refused while a measurement runs: the stop button is clicked and
            ' nothing is sent, so the user must press the download button again.
            BtnStop.PerformClick()
            Return
        End If

        ' The counter receives the button's Name, which is the row index as text.
        DownloadTestListCounter = sender.name

        ''''''''''''''''''''''''''''''' JUNCTIONBOX PART '''''''''''''''''''''''''''''''
        'getting selected test parameters from current index
        'junctionbox
        Dim data_start As UInteger = sender.tag.JunctionboxLatestTestStart
        ' sender is an Object, so these test boundaries are read from the tagged TestStruct by
        ' late binding.
        Dim data_stop As UInteger = sender.tag.JunctionboxLatestTestStop
        'cone
        Dim cone_start As UInteger = sender.tag.ConeLatestTestStart
        ' The record total is the junction box span plus the cone span; for example, 0x100 to
        ' 0x180 and 0x200 to 0x240 give 128 + 64 = 192. With UInteger arithmetic, a stop below its
        ' start raises an OverflowException, which nothing here catches.
        Dim cone_stop As UInteger = sender.tag.ConeLatestTestStop

        'sets get memo data function code
        function_code = 1016

        'setting junctionbox as a current sensor 
        MemoDevices.Current = MemoDevices.ActiveJunctionBox

        'finding data length (the stored data amount to reserve data)
        MemoRecordStorage.AddNumberOfRecordsToDownload(data_stop - data_start + cone_stop - cone_start) 'how many records there are

        'zeroing the number of recods downloaded count
        MemoRecordStorage.NumberOfRecordsDownloaded = 0

        MemoRecordStorage.StartDateTime = CDate(sender.Tag.StartDateTime)
        MemoRecordStorage.StopDateTime = CDate(sender.Tag.StopDateTime)

        MemoRecordStorage.Completed = False
        'disable the selected button from functioning again
        sender.enabled = False

        ' The command is "DownloadMemoData|HardwareID|start|stop" with eight-digit hex addresses;
        ' a start of 256 is sent as 00000100.
        bytes_to_send = System.Text.Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID & "|" & data_start.ToString("X8") & "|" & data_stop.ToString("X8"))
        ' The junction box request goes first; the 100 ms sleep that follows runs on the UI thread
        ' before Current is switched to the cone.
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

        'waiting a little before switching to the other device (cone) and getting data again
        Thread.Sleep(100)

        ''''''''''''''''''''''''''''''' CONE PART '''''''''''''''''''''''''''''''
        'sets current to cone 
        MemoDevices.Current = MemoDevices.ActiveCone

        'sending 
        bytes_to_send = System.Text.Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID & "|" & cone_start.ToString("X8") & "|" & cone_stop.ToString("X8"))
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

    End Sub


    Private Sub GetMemoRecordNumbersBeginTest()

        Dim bytes_to_send() As Byte

        ' Only the begin-of-test request advances the unique test number.
        MemoDevices.UniqueTestNumber += 1

        'giving time to complete GSN
        PauseGSN()
        ' The 500 ms wait after PauseGSN blocks the UI thread before the address request is sent.
        Thread.Sleep(500)

        'sets get memo data function code
        function_code = 1014

        'should be junctionbox
        MemoDevices.Current = MemoDevices.ActiveJunctionBox

        ' The begin and end requests send the same text to the junction box; only function_code,
        ' 1014 here and 1015 in the end version, tells them apart.
        bytes_to_send = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID)
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

    End Sub


    Private Sub GetMemoRecordNumbersEndTest()

        Dim bytes_to_send() As Byte

        'giving time to complete GSN
        PauseGSN()
        Thread.Sleep(500)

        'sets get memo data function code
        function_code = 1015

        'should be junctionbox
        MemoDevices.Current = MemoDevices.ActiveJunctionBox

        bytes_to_send = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveJunctionBox).HardwareID)
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

    End Sub


    Private Sub GetIndividualMemoDeviceAdresses(ByVal sender As Object, ByVal e As EventArgs)
        Dim index As Int16
        Dim bytes_to_send() As Byte

        'enabling flash erase and data getting everywhere 
        For index = 0 To GetDataList.Count - 1
            ' Clicking a size button re-enables every data and erase button, even when the click
            ' is then refused by the stop check below.
            GetDataList(index).Enabled = True
            EraseFlashList(index).Enabled = True
        Next

        If active_stop = False Then
            BtnStop.PerformClick()
            Return
        End If

        'sets get memo data function code
        function_code = 1011
        Thread.Sleep(100)

        ' The tag selects the device, and the clicked button stays disabled until another
        ' handler's enable loop turns it back on.
        MemoDevices.SetCurrentDevice(sender.tag)
        sender.enabled = False
        bytes_to_send = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.Current).HardwareID)
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

    End Sub

    Private Sub GetMemoConeData(sender As Object, e As EventArgs)
        Dim index As Int16
        Dim bytes_to_send() As Byte

        If active_stop = False Then
            BtnStop.PerformClick()
            Return
        End If

        MemoDevices.SetCurrentDevice(sender.tag)

        ' The download size is the span between the device's stored lower and upper addresses, as
        ' read through MemoDevices.
        MemoDevices.AddNumberOfRecordsToDownload(MemoDevices.GetUpperAddres - MemoDevices.GetLowerAddres)

        sender.text = "Downloading"
        MemoDevices.SetDownloadstatus(False)

        'disable the selected button from functioning again
        sender.enabled = False

        'sets get memo data function code
        function_code = 1013

        ' Yes downloads the device's whole stored range; No opens MemoDeviceRecordSelection so the
        ' user can choose a sub-range.
        If MessageBox.Show("Do you want to download all stored data?", "Memo download", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsDownloaded = 0
            bytes_to_send = System.Text.Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.Current).HardwareID & "|" & MemoDevices.GetLowerAddres().ToString("X8") & "|" & MemoDevices.GetUpperAddres().ToString("X8"))
            sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)
        Else
            Dim MemoAdressForm As New MemoDeviceRecordSelection()

            'transfering adresses to the MemoDeviceRecordSelection form
            MemoAdressForm.LoadDataFromOwner(MemoDevices.GetLowerAddres().ToString("X8"), MemoDevices.GetUpperAddres().ToString("X8"))

            ' On OK, the expected record count is overwritten with the chosen span, replacing the
            ' full span added above.
            If (MemoAdressForm.ShowDialog() = DialogResult.OK) Then

                Try
                    'downloading new data
                    MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsDownloaded = 0
                    MemoDevices.Device(MemoDevices.Current).Memory.NumberOfRecordsToDownload = MemoAdressForm.UpperAddress - MemoAdressForm.LowerAddress

                    bytes_to_send = System.Text.Encoding.Default.GetBytes("DownloadMemoData|" & MemoDevices.Device(MemoDevices.Current).HardwareID & "|" & MemoAdressForm.LowerAddress.ToString("X8") & "|" & MemoAdressForm.UpperAddress.ToString("X8"))
                    sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

                Catch msg As Exception
                    Console.WriteLine(msg.Message)
                    If AdvancedMode Then MessageBox.Show(msg.Message)
                    ' When sending fails or the dialog is cancelled, the button gets back its
                    ' caption and enabled state so the user can retry.
                    sender.Text = "Get memo data"
                    sender.enabled = True
                End Try
            Else
                sender.Text = "Get memo data"
                sender.enabled = True
            End If
        End If

        ' The size and erase buttons of every row are re-enabled whatever the outcome of the
        ' download choice.
        For index = 0 To DataSizeList.Count - 1
            DataSizeList(index).Enabled = True
            EraseFlashList(index).Enabled = True
        Next
    End Sub

    Private Sub EraseMemoConeFlash(sender As Object, e As EventArgs)
        Dim index As Int16
        Dim bytes_to_send() As Byte

        If active_stop = False Then
            BtnStop.PerformClick()
            Return
        End If

        'sets get memo data function code
        function_code = 1012
        Thread.Sleep(100)
        MemoDevices.SetCurrentDevice(sender.tag)
        sender.enabled = False
        sender.text = "Erasing"
        ' "flash_empty|HardwareID" asks the current device to erase its flash.
        bytes_to_send = System.Text.Encoding.Default.GetBytes("flash_empty|" & MemoDevices.Device(MemoDevices.Current).HardwareID)
        sck_bririro.Send(bytes_to_send, 0, bytes_to_send.Length, SocketFlags.None)

        ' The local record of the device is erased and saved right after the command is sent,
        ' without waiting for any reply.
        MemoDevices.EraseFlash()
        Me.StoreMemoDevices()

        For index = 0 To DataSizeList.Count - 1
            DataSizeList(index).Enabled = True
            GetDataList(index).Enabled = True
        Next
    End Sub

    'Download calibration
    Private Sub Download_cal_new(ByVal sender As Object, ByVal e As EventArgs)
        Dim cone_index As Short
        Dim index As Short

        ' The button Name holds a 1-based cone number; Val turns it into a number and yields 0 for
        ' non-numeric text, which would make index -1.
        cone_index = CShort(Val(sender.name))
        index = cone_index - 1

        ' Each per-cone list is read at the same 0-based index, and False is passed as the final
        ' argument.
        Autosavecal_new(temp_ee_cbList(index), firmware_pidList(index), with_p_list(index), new_print(index), is_ang_dig(index), cone_index, False)

    End Sub

    Private Sub Controls_call()
        Controls_form.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Finally makes sure the base form is disposed even if disposing the designer
            ' components throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
