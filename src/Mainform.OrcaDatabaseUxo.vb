Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Win32
Imports SpreadsheetLight
Imports System.Globalization.CultureInfo
Imports System.ComponentModel
Imports System.Data

Partial Class Mainform
    Inherits Form


    Friend WithEvents BtnSendToCPTest As Button


    ''' <summary>
    ''' Replaced with a new socket each time the restart button is pressed and disposed on every
    ''' path through that handler.
    ''' </summary>
    Friend BRIRIRO_Watchdog_Socket As System.Net.Sockets.Socket

    ''' <summary>
    ''' Rebinds all three inclination series against the same depth list, so the four lists must
    ''' have equal lengths; the angles go on the X axis and depth on the Y axis.
    ''' </summary>
    Private Sub UpdateChart(ByVal IxList As List(Of Double), ByVal IyList As List(Of Double), ByVal ItotList As List(Of Double), ByVal DepthList As List(Of Double))
        Try
            ' The background worker calls this from its own thread, so the call is marshalled to
            ' the UI thread before the chart is touched.
            If Me.InvokeRequired Then
                Dim d As New UpdateChartDelegate(AddressOf UpdateChart)
                Me.Invoke(d, New Object() {IxList, IyList, ItotList, DepthList})
            Else
                ChrtUXO.Series("Ix").Points.DataBindXY(IxList, DepthList)
                ChrtUXO.Series("Iy").Points.DataBindXY(IyList, DepthList)
                ChrtUXO.Series("Itot").Points.DataBindXY(ItotList, DepthList)
            End If
        Catch ex As Exception
            ' A failed redraw is only logged, so one bad update does not stop the running test.
            Console.WriteLine("UpdateChart error: " & ex.Message)
        End Try
    End Sub

    Private Sub CheckBoxAutodiscovery_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAutodiscovery.CheckedChanged
        ' Records the change and then stores the new state in user settings right away, so it
        ' persists across restarts.
        all_rec_raw.Add(DateTime.Now.ToString("H:mm") & "| Autodiscovery=" & CheckBoxAutodiscovery.Checked.ToString & vbCrLf)
        My.Settings.Autodiscovery = CheckBoxAutodiscovery.Checked
        My.Settings.Save()
    End Sub
    Private Sub CheckBoxAutoDiscoveryDelay_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAutoDiscoveryDelay.CheckedChanged
        all_rec_raw.Add(DateTime.Now.ToString("H:mm") & "| AutodiscoveryDelay=" & CheckBoxAutoDiscoveryDelay.Checked.ToString & vbCrLf)
        My.Settings.AutodiscoveryDelay = CheckBoxAutoDiscoveryDelay.Checked
        My.Settings.Save()
    End Sub


    ''' <summary>
    ''' Thread-safe setter for the status strip text, marshalled to the UI thread in the same way as
    ''' UpdateChart.
    ''' </summary>
    Private Sub ChangeUxoSTatusLabel(ByVal Input As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New ChangeUxoSTatusLabelDelegate(AddressOf ChangeUxoSTatusLabel)
                Me.Invoke(d, New Object() {Input})
            Else
                ToolStripStatusLabel1.Text = Input
            End If
        Catch ex As Exception
            Console.WriteLine("ChangeUxoSTatusLabel error: " & ex.Message)
        End Try
    End Sub

    Private Sub BtnChangeTimeout_Click(ByVal sender As Object, e As EventArgs) Handles BtnChangeTimeout.Click
        Try
            ' Non-numeric text makes Convert throw, and the catch below reports it as an invalid
            ' number.
            GSNTimeout = Convert.ToInt32(MskTxtBxTimeout.Text)
            Dim Regkey As Microsoft.Win32.RegistryKey
            Regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            ' Both branches write the same value, so GSNTimeout ends up holding the new timeout in
            ' either case.
            If Regkey.GetValue("GSNTimeout") Is Nothing Then
                Regkey.SetValue("GSNTimeout", GSNTimeout)
            Else
                Regkey.SetValue("GSNTimeout", GSNTimeout)
            End If

        Catch ex As Exception
            MessageBox.Show("Please enter a valid number")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list of recorded tests for this unit each time the combo is clicked, and
    ''' refills OrcaSartStop in step with the combo items.
    ''' </summary>
    Private Sub CmbBxStartAddress_MouseClick(sender As Object, e As EventArgs) Handles CmbBxStartAddress.MouseClick
        If DBUsed Then
            ' Both the items and OrcaSartStop are cleared together so their indexes keep matching.
            CmbBxStartAddress.Items.Clear()
            OrcaSartStop.Clear()
            Dim sql As String
            sql = "SELECT ID FROM dbo.Devices" & " WHERE PrintAddress = @PrintAddress"

            Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
            Dim reader As SqlDataReader
            sqlConnection1.Open()
            Dim cmd1 As New SqlCommand(sql, sqlConnection1)
            cmd1.Parameters.AddWithValue("@PrintAddress", Me.DigiRecorderID.Text)
            reader = cmd1.ExecuteReader()
            Dim CPTID2 As Integer
            ' If several devices share the PrintAddress, the last ID read wins; if none match,
            ' CPTID2 stays 0.
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                    CPTID2 = reader.GetInt32(reader.GetOrdinal("ID"))
                End If
            End While
            sqlConnection1.Close()

            ' Rows with Started = 1 mark test starts; their StopAddress column is read as the
            ' start address of the test.
            sql = "SELECT ID, StopAddress, CreationDate FROM dbo.Wireline" & " WHERE OrcaID = @OrcaID AND Started = 1"
            sqlConnection1.Open()
            Dim Cmd2 As New SqlCommand(sql, sqlConnection1)
            Cmd2.Parameters.AddWithValue("@OrcaID", CPTID2.ToString)
            reader = Cmd2.ExecuteReader()

            Dim CompletedTestId As New List(Of String)
            Dim CompletedTestStartAdd As New List(Of String)
            Dim CompletedTestStopAdd As New List(Of String)
            Dim completedtestWireID As New List(Of String)
            Dim completedTestCreaTiondate As New List(Of String)
            Dim completedTestEndDate As New List(Of String)

            ' Rows with a null column are skipped for that column only, so these lists stay
            ' aligned only when the columns are filled.
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                    CompletedTestId.Add(reader.GetInt32(reader.GetOrdinal("ID")).ToString)
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("StopAddress")) Then
                    CompletedTestStartAdd.Add(reader.GetString(reader.GetOrdinal("StopAddress")).Trim)
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("CreationDate")) Then
                    completedTestCreaTiondate.Add(reader.GetDateTime(reader.GetOrdinal("CreationDate")).ToString("yyyy/MM/dd HH:mm"))
                End If
            End While
            sqlConnection1.Close()

            ' Rows with Started = 0 mark test ends, and the i-th end row is paired with the i-th
            ' start row by position.
            sql = "SELECT ID, StopAddress, CreationDate FROM dbo.Wireline" & " WHERE OrcaID = @OrcaID AND Started = 0"
            sqlConnection1.Open()
            Dim Cmd3 As New SqlCommand(sql, sqlConnection1)
            Cmd3.Parameters.AddWithValue("@OrcaID", CPTID2.ToString)
            reader = Cmd3.ExecuteReader()
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                    completedtestWireID.Add(reader.GetInt32(reader.GetOrdinal("ID")).ToString)
                Else
                    ' A null value falls back to the last start-row value, so a gap still adds one
                    ' entry and keeps the pairing aligned.
                    completedtestWireID.Add(CompletedTestId.Last)
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("StopAddress")) Then
                    CompletedTestStopAdd.Add(reader.GetString(reader.GetOrdinal("StopAddress")).Trim)
                Else
                    CompletedTestStopAdd.Add(CompletedTestStartAdd.Last)
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("CreationDate")) Then
                    completedTestEndDate.Add(reader.GetDateTime(reader.GetOrdinal("CreationDate")).ToString("yyyy/MM/dd HH:mm"))
                Else
                    completedTestEndDate.Add(completedTestCreaTiondate.Last)
                End If


            End While
            sqlConnection1.Close()

            ' Loops over the start rows that have an end row and indexes the end lists at the same
            ' position, so start and end rows are paired in the same order.
            For i = 0 To Math.Min(CompletedTestStartAdd.Count, CompletedTestStopAdd.Count) - 1
                ' For example, start "1200", stop "1800", start ID 5 and end ID 6 give
                ' "1200,1800,5,6".
                OrcaSartStop.Add(CompletedTestStartAdd(i) & "," & CompletedTestStopAdd(i) & "," & CompletedTestId(i) & "," & completedtestWireID(i))
                CmbBxStartAddress.Items.Add(CompletedTestId(i) & ") Test started at: " & completedTestCreaTiondate(i) & " and ended at: " & completedTestEndDate(i))
            Next i

        End If
    End Sub

    ''' <summary>
    ''' Lists each raw data download with the cone sensor and test date it belongs to, built from
    ''' three tables by following IDs.
    ''' </summary>
    Private Sub CmbBxRawDataInDatabase_MouseClick(sender As Object, e As EventArgs) Handles CmbBxRawDataInDatabase.MouseClick
        Try
            If DBUsed Then
                CmbBxRawDataInDatabase.Items.Clear()
                Dim sql As String
                ' Ordered by ID so the displayed entries follow the order in which downloads were
                ' stored.
                sql = "SELECT ID, DownloadDate, WirelineStartID FROM dbo.OrcaWirelineRawData " & " ORDER BY ID ASC"
                Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
                Dim reader As SqlDataReader
                sqlConnection1.Open()

                Dim cmd1 As New SqlCommand(sql, sqlConnection1)
                reader = cmd1.ExecuteReader()

                Dim OrcaTestIds As New List(Of Integer)
                Dim OrcaCptIds As New List(Of Integer)
                Dim OrcaWirelineDwnlddatepDateList As New List(Of DateTime)
                Dim OrcaTestCreaTiondatepDate As New List(Of DateTime)
                Dim OrcaCptlist As New List(Of Integer)

                ' Three parallel lists, one entry per raw row, later indexed together by position.
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("DownloadDate")) Then
                        OrcaWirelineDwnlddatepDateList.Add(reader.GetDateTime(reader.GetOrdinal("DownloadDate")))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("WirelineStartID")) Then
                        OrcaTestIds.Add(reader.GetInt32(reader.GetOrdinal("WirelineStartID")))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                        OrcaCptlist.Add(reader.GetInt32(reader.GetOrdinal("ID")))
                    End If
                End While
                sqlConnection1.Close()
                Dim CPTList As New List(Of String)
                ' For each download, looks up its Wireline start row for the cone and test date,
                ' then the cone's SensorID in Devices.
                For Each OrcaWirelineID As Integer In OrcaTestIds
                    sql = "SELECT ConeID, CreationDate FROM dbo.Wireline" & " WHERE ID=@ID"
                    sqlConnection1 = New SqlConnection(SQLFileConnectionString)
                    sqlConnection1.Open()

                    Dim cmd3 As New SqlCommand(sql, sqlConnection1)
                    cmd3.Parameters.AddWithValue("@ID", OrcaWirelineID.ToString)
                    reader = cmd3.ExecuteReader()

                    While reader.Read()
                        If Not reader.IsDBNull(reader.GetOrdinal("ConeID")) Then
                            OrcaCptIds.Add(reader.GetInt32(reader.GetOrdinal("ConeID")))
                        Else
                            ' A null ConeID falls back to lastest_count so that OrcaCptIds still
                            ' gains one entry for this row.
                            OrcaCptIds.Add(lastest_count)
                        End If
                        If Not reader.IsDBNull(reader.GetOrdinal("CreationDate")) Then
                            OrcaTestCreaTiondatepDate.Add(reader.GetDateTime(reader.GetOrdinal("CreationDate")))
                        Else
                            OrcaTestCreaTiondatepDate.Add(OrcaTestCreaTiondatepDate.Last)
                        End If
                    End While
                    sqlConnection1.Close()
                    ' With no Wireline row for this download, placeholders keep the lists in step.
                    If OrcaCptIds.Count = CPTList.Count Then
                        OrcaCptIds.Add(lastest_count)
                        OrcaTestCreaTiondatepDate.Add(DateTime.MinValue)
                    End If
                    ' Uses the ConeID just added (Last) to fetch the SensorID for this download.
                    If OrcaCptIds.Count > 0 Then
                        sql = "SELECT SensorID FROM dbo.Devices" & " WHERE ID=@ID"
                        sqlConnection1 = New SqlConnection(SQLFileConnectionString)
                        sqlConnection1.Open()
                        Dim cmd4 As New SqlCommand(sql, sqlConnection1)
                        cmd4.Parameters.AddWithValue("@ID", OrcaCptIds.Last.ToString)
                        reader = cmd4.ExecuteReader()
                        Dim SensorName As String = ""

                        While reader.Read()
                            If Not reader.IsDBNull(reader.GetOrdinal("SensorID")) Then
                                SensorName = reader.GetString(reader.GetOrdinal("SensorID"))
                            End If
                        End While
                        sqlConnection1.Close()
                        CPTList.Add(SensorName)
                    End If

                Next OrcaWirelineID

                ' Each line reads like "12) CPT Date <test date> with <sensor> downloaded at
                ' <date>"; the number before ")" is the raw data ID parsed back out elsewhere.
                For i = 0 To OrcaWirelineDwnlddatepDateList.Count - 1
                    CmbBxRawDataInDatabase.Items.Add(OrcaCptlist(i).ToString & ") CPT Date " & OrcaTestCreaTiondatepDate(i).ToString("yyyy/MM/dd HH:mm") & " with " & CPTList(i) & " downloaded at " & OrcaWirelineDwnlddatepDateList(i).ToString("yyyy/MM/dd"))
                Next
            End If
        Catch ex As Exception
            ' Any failure, including lists of unequal length, is only logged and leaves the combo
            ' partly filled.
            Console.WriteLine("sub mbBxRawDataInDatabase.MouseClick has: " & ex.Message)
        End Try
    End Sub

    Private Sub BtnProcessWirelineFromDatabase_Click(ByVal sender As Object, e As EventArgs) Handles BtnProcessWirelineFromDatabase.Click

        ' Takes the text before the first ")", so "12) CPT Date ..." gives "12", which is
        ' converted to Integer on assignment.
        Me.OrcaWirelineRawDataID = CmbBxRawDataInDatabase.Text.Split(")")(0)
        ' With no calibration chosen, the raw data is dumped unprocessed; otherwise the
        ' calibration values are loaded first, because the preprocessing step follows them.
        If CmbBxCalFiles.Text = "" Then
            Dump_data(sender, e)
        Else
            ' The calibration ID is the text before the first "-", so "7 - S100 - ..." gives "7".
            Dim Selectedcalfile = CmbBxCalFiles.Text.Split("-")(0).Trim
            GetCalibrationValuesFromDatabase(Selectedcalfile)
            PreProcessDownloadedWirelineData()
        End If
        ' The send button is enabled only after one of the two processing paths has run.
        BtnSendToCPTest.Enabled = True
    End Sub

    ''' <summary>
    ''' When a download is chosen, finds the calibration file stored with it and shows it as the
    ''' calibration combo text.
    ''' </summary>
    Private Sub CmbBxRawDataInDatabase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBxRawDataInDatabase.SelectedIndexChanged

        If DBUsed Then
            ' Raw data ID parsed from the leading "N)" part of the item text.
            Dim rawDataID = CmbBxRawDataInDatabase.Text.Split(")")(0)

            Dim sql As String
            sql = "SELECT WireLineStartID, CalibrationID FROM dbo.OrcaWirelineRawData " & " WHERE ID = @ID"
            Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
            Dim reader As SqlDataReader
            sqlConnection1.Open()
            Dim Wireline_id As Integer
            Dim CalID As Integer
            Dim CreationDate As String
            Dim cmd1 As New SqlCommand(sql, sqlConnection1)
            cmd1.Parameters.AddWithValue("@ID", rawDataID)
            reader = cmd1.ExecuteReader()

            ' Follows raw data to its Wireline start row and CalibrationID; an ID that is not
            ' found leaves the Integer at 0, so the next lookup searches for ID 0.
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("WireLineStartID")) Then
                    Wireline_id = reader.GetInt32(reader.GetOrdinal("WireLineStartID"))
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("CalibrationID")) Then
                    CalID = reader.GetInt32(reader.GetOrdinal("CalibrationID"))
                End If
            End While

            sqlConnection1.Close()
            sql = "SELECT ConeId FROM dbo.Wireline" & " WHERE ID = @ID"
            Dim ConeID As Integer
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            Dim cmd2 As New SqlCommand(sql, sqlConnection1)
            cmd2.Parameters.AddWithValue("@ID", Wireline_id.ToString)
            reader = cmd2.ExecuteReader()

            ' Wireline row to cone device ID, then the device row to its SensorID.
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("ConeId")) Then
                    ConeID = reader.GetInt32(reader.GetOrdinal("ConeId"))
                End If
            End While
            sqlConnection1.Close()

            Dim Sensorid As String
            sql = "SELECT SensorID FROM dbo.Devices" & " WHERE ID = @ID"
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            Dim cmd3 As New SqlCommand(sql, sqlConnection1)
            cmd3.Parameters.AddWithValue("@ID", ConeID.ToString)
            reader = cmd3.ExecuteReader()
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("SensorID")) Then
                    Sensorid = reader.GetString(reader.GetOrdinal("SensorID"))
                End If
            End While
            sqlConnection1.Close()

            sql = "SELECT CalFile, CalibrationDate FROM dbo.CalFile" & " WHERE ID = @ID"
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            Dim cmd4 As New SqlCommand(sql, sqlConnection1)
            cmd4.Parameters.AddWithValue("@ID", CalID.ToString)
            reader = cmd4.ExecuteReader()
            Dim Cmbtextstring As String = ""
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("CalibrationDate")) Then
                    CreationDate = reader.GetString(reader.GetOrdinal("CalibrationDate"))
                End If

                ' Same "ID - sensor - date" format as the items in CmbBxCalFiles, so
                ' BtnProcessWirelineFromDatabase_Click can split the ID back out.
                Cmbtextstring = CalID.ToString & " - " & Sensorid & " - " & CreationDate
                CmbBxCalFiles.Text = Cmbtextstring
            End While
            sqlConnection1.Close()
        End If
    End Sub


    ''' <summary>
    ''' After a Yes confirmation, copies the database file and then empties the four data tables.
    ''' </summary>
    Private Sub BtnClearOrcaDatabases_Click(sender As Object, e As EventArgs) Handles BtnClearOrcaDatabases.Click
        If DBUsed Then
            Dim result As DialogResult = MessageBox.Show("This clears the Orca database, are you sure?" & vbCrLf & "Data in the database cannot be recovered after clearing", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If result <> DialogResult.Yes Then
                Exit Sub
            End If

            Try
                ' The copy goes to a name with today's date and overwrite set to True, so a second
                ' clear on the same day replaces that day's copy.
                My.Computer.FileSystem.CopyFile(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Database\" & "BRIRIRO-Connect database.mdf", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Database\" & "BRIRIRO-Connect database " & DateTime.Now.ToString("yyyy_MM_dd") & ".mdf", True)
            Catch ex As Exception
                ' A failed copy is only logged, and the tables are still truncated.
                Console.WriteLine(ex.Message)
            End Try
            Dim sql As String
            ' TRUNCATE removes all rows and resets identity seeds in SQL Server, so new rows start
            ' again from the first ID.
            sql = "TRUNCATE TABLE Devices"
            Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            Dim cmd As New SqlCommand(sql, sqlConnection1)
            cmd.ExecuteNonQuery()
            sqlConnection1.Close()

            sql = "TRUNCATE TABLE CalFIle"
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            cmd = New SqlCommand(sql, sqlConnection1)
            cmd.ExecuteNonQuery()
            sqlConnection1.Close()

            sql = "TRUNCATE TABLE Wireline"
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            cmd = New SqlCommand(sql, sqlConnection1)
            cmd.ExecuteNonQuery()
            sqlConnection1.Close()

            sql = "TRUNCATE TABLE OrcaWirelineRawData"
            sqlConnection1 = New SqlConnection(SQLFileConnectionString)
            sqlConnection1.Open()
            cmd = New SqlCommand(sql, sqlConnection1)
            cmd.ExecuteNonQuery()
            sqlConnection1.Close()
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Succesfully cleared the Orca database" & vbCrLf)

        End If
    End Sub

    ''' <summary>
    ''' When a test is chosen, fills the manual record range from OrcaSartStop and finds a
    ''' calibration file for the cone used.
    ''' </summary>
    Private Sub CmbBxStartAddress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBxStartAddress.SelectedIndexChanged
        If DBUsed Then
            If CmbBxStartAddress.SelectedIndex <> -1 Then
                ' The selected index matches the OrcaSartStop entry because both were filled in
                ' the same loop.
                Dim selectedtest_inf = OrcaSartStop.Item(CmbBxStartAddress.SelectedIndex).Split(",")
                ' Pads to eight characters, so "1200" becomes "00001200".
                TxtBxManualBeginRecord.Text = selectedtest_inf.ElementAt(0).PadLeft(8, "0")
                TxtBxManualEndRecord.Text = selectedtest_inf.ElementAt(1).PadLeft(8, "0")
                Dim sql = "SELECT ConeID FROM dbo.Wireline" & " WHERE ID = @ID"
                Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
                Dim reader As SqlDataReader
                sqlConnection1.Open()
                Dim OrcaCPTId As Integer
                Dim cmd1 As New SqlCommand(sql, sqlConnection1)
                ' Element 2 is the ID of the start row, and that row holds the ConeID.
                cmd1.Parameters.AddWithValue("@ID", selectedtest_inf.ElementAt(2))
                reader = cmd1.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("ConeID")) Then
                        OrcaCPTId = reader.GetInt32(reader.GetOrdinal("ConeID"))
                    End If
                End While
                sqlConnection1.Close()

                sql = "SELECT SensorID FROM dbo.Devices" & " WHERE ID = @ID"
                sqlConnection1 = New SqlConnection(SQLFileConnectionString)
                sqlConnection1.Open()
                Dim cmd2 As New SqlCommand(sql, sqlConnection1)
                cmd2.Parameters.AddWithValue("@ID", OrcaCPTId.ToString)
                reader = cmd2.ExecuteReader()
                Dim Sensorid As String
                Dim CreationDate As String
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("SensorID")) Then
                        Sensorid = reader.GetString(reader.GetOrdinal("SensorID")).Trim
                    End If
                End While
                sqlConnection1.Close()

                ' CalFile.SensorID is matched against the device's row ID, not its SensorID text,
                ' in the same way as the lookup in CmbBxCalFiles_MouseClick.
                sql = "SELECT CalFile, CalibrationDate, ID FROM dbo.CalFile" & " WHERE SensorID = @SensorID"
                Dim CalFileId As Integer
                sqlConnection1.Open()
                Dim cmd3 As New SqlCommand(sql, sqlConnection1)
                cmd3.Parameters.AddWithValue("@SensorID", OrcaCPTId.ToString)
                reader = cmd3.ExecuteReader()
                Dim Cmbtextstring As String = ""
                ' With several calibration files, each row overwrites the combo text, so the last
                ' row read is the one shown.
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("CalibrationDate")) Then
                        CreationDate = reader.GetString(reader.GetOrdinal("CalibrationDate"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                        CalFileId = reader.GetInt32(reader.GetOrdinal("ID"))
                    End If
                    Cmbtextstring = CalFileId.ToString & " - " & Sensorid & " - " & CreationDate
                    CmbBxCalFiles.Text = Cmbtextstring

                End While
                sqlConnection1.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists every calibration file stored for the device whose PrintAddress is active_cone.
    ''' </summary>
    Private Sub CmbBxCalFiles_MouseClick(sender As Object, e As EventArgs) Handles CmbBxCalFiles.MouseClick
        If DBUsed Then

            CmbBxCalFiles.Items.Clear()
            Dim OrcaSensorID As Integer
            Dim OrcaCalFile As String
            Dim SensorID As String
            Dim Sql = "SELECT ID, SensorID FROM dbo.Devices" & " WHERE PrintAddress = @PrintAddress"

            Dim sqlConnection1 As New SqlConnection(SQLFileConnectionString)
            Dim reader As SqlDataReader
            sqlConnection1.Open()
            Dim cmd1 As New SqlCommand(Sql, sqlConnection1)
            ' If() turns a Nothing active_cone into an empty string, because the parameter needs a
            ' value.
            cmd1.Parameters.AddWithValue("@PrintAddress", If(Me.active_cone, ""))
            reader = cmd1.ExecuteReader()
            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                    OrcaSensorID = reader.GetInt32(reader.GetOrdinal("ID"))
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("SensorID")) Then
                    SensorID = reader.GetString(reader.GetOrdinal("SensorID")).Trim
                End If

            End While
            sqlConnection1.Close()

            Sql = "SELECT CalFile, CalibrationDate, ID FROM dbo.CalFile" & " WHERE SensorID = @SensorID"
            Dim OrcaCalFileID As Integer
            Dim OrcaCalibrationdate As String

            sqlConnection1.Open()
            Dim cmd2 As New SqlCommand(Sql, sqlConnection1)
            ' Like the test selection lookup, CalFile rows are matched by the device's row ID.
            cmd2.Parameters.AddWithValue("@SensorID", OrcaSensorID.ToString)
            reader = cmd2.ExecuteReader()

            While reader.Read()
                If Not reader.IsDBNull(reader.GetOrdinal("CalFile")) Then
                    OrcaCalFile = reader.GetString(reader.GetOrdinal("CalFile")).Trim
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("CalibrationDate")) Then
                    OrcaCalibrationdate = reader.GetString(reader.GetOrdinal("CalibrationDate"))
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("ID")) Then
                    OrcaCalFileID = reader.GetInt32(reader.GetOrdinal("ID"))
                End If
                ' A null column keeps the value from the previous row, because the variables live
                ' outside the loop.
                CmbBxCalFiles.Items.Add(OrcaCalFileID.ToString & " - " & SensorID & " - " & OrcaCalibrationdate)
            End While
            sqlConnection1.Close()

        End If

    End Sub

    ''' <summary>
    ''' Before starting, checks whether a CSV with the chosen test name already exists in the UXO
    ''' folder.
    ''' </summary>
    Private Sub BtnStartUXOTest_Click(sender As Object, e As EventArgs) Handles BtnStartUXOTest.Click
        Dim file_nametest = Me.TxtBxRawDataLocation.Text & "\UXO\" & Me.TxtBxUxoTestName.Text & ".csv"
        If My.Computer.FileSystem.FileExists(file_nametest) Then
            Cal_number.Text = "Change filename"
            Cal_number.CheckInput = True
            Cal_number.MssgLbl.Text = "File name allready exsists"
            Cal_number.PasswordTextBox.Text = Me.TxtBxUxoTestName.Text
            ' Both OK and Ignore go on to start the test; any other result leaves the test not
            ' started.
            Dim dlgResult = Cal_number.ShowDialog()
            If dlgResult = DialogResult.OK Then
                StartUxoTest()
            ElseIf dlgResult = DialogResult.Ignore Then
                StartUxoTest()
            End If
        Else
            StartUxoTest()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the depth offset is captured and inclinometer zeroing is started before the
    ''' test worker runs, so the test works from the reset values.
    ''' </summary>
    Private Sub StartUxoTest()
        ChangeUxoSTatusLabel("Test running")
        BtnStopUXOTest.Enabled = True
        BtnStartUXOTest.Enabled = False

        If ChckBxUXODepthReset.Checked Then
            offset_ec = current_depth_new
        End If

        If ChckBxUXOInclinoReset.Checked Then
            ' Zeroing runs on its own worker and is not awaited, so it overlaps with the start of
            ' the test.
            BckgrndWrkerZeroInclino.RunWorkerAsync()
        End If
        Try
            ' The chart's X axis shows angles, so its range comes from the saved minimum and
            ' maximum angle settings.
            ChrtUXO.ChartAreas("ChartArea1").AxisX.Minimum = My.Settings.UXOMinAngle
            ChrtUXO.ChartAreas("ChartArea1").AxisX.Maximum = My.Settings.UXOMaxAngle
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
            ' RunWorkerAsync throws if the worker is already busy, so a second start is only
            ' logged.
            BckgrndWorkerUXO.RunWorkerAsync()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub BtnStopUXOTest_Click(sender As Object, e As EventArgs) Handles BtnStopUXOTest.Click
        ChangeUxoSTatusLabel("Stopping test")
        ' CancelAsync only requests a stop; the test ends when the worker sees the cancellation
        ' request.
        BckgrndWorkerUXO.CancelAsync()
        ' Start is enabled again in RunWorkerCompleted, once the worker has finished.
        BtnStopUXOTest.Enabled = False
    End Sub

    Private Sub BtnRestartBRIRIRO_Click(sender As Object, e As EventArgs) Handles BtnRestartBRIRIRO.Click
        ' The port number is held as a String and converted back to Integer implicitly when the
        ' endpoint is built below.
        Dim BRIRIRO_WD_Port As String = Convert.ToInt32("6001")
        Dim BRIRIRO_WD_IP = System.Net.IPAddress.Parse(IP)
        BRIRIRO_Watchdog_Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try
            ' A 100 ms ping is tried first, so an unreachable unit is reported as offline without
            ' waiting for a TCP connect timeout.
            If My.Computer.Network.Ping(IP, 100) Then
                Me.TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Rebooting BRIRIRO-700 from BRIRIRO-Connect" & vbCrLf)
                BRIRIRO_Watchdog_Socket.Connect(New System.Net.IPEndPoint(BRIRIRO_WD_IP, BRIRIRO_WD_Port))
                ' Message to be sent to the host.
                System.Threading.Thread.Sleep(500)
                Dim msgToSend As Byte()
                ' The restart command is sent as plain text encoded with the system's default code
                ' page.
                msgToSend = System.Text.Encoding.Default.GetBytes("restart_bririro")
                BRIRIRO_Watchdog_Socket.Send(msgToSend, 0, msgToSend.Length, SocketFlags.None)
                BRIRIRO_Watchdog_Socket.Dispose()
            Else
                Me.TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbCrLf)
                Me.BRIRIRO_Watchdog_Socket.Dispose()
            End If
        Catch ex As Exception
            ' Any failure while connecting or sending is reported as the watchdog being offline,
            ' and the socket is still disposed.
            Me.TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbCrLf)
            Me.BRIRIRO_Watchdog_Socket.Dispose()
        End Try
    End Sub

End Class
