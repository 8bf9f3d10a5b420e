Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports GeomilMemo
Imports SpreadsheetLight

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three hold the averages of the raw qc, fs and u2 readings over the state-2 samples,
    ''' assigned once when the first state-3 sample is met. They are strings, so each Double average
    ''' is converted to text when assigned.
    ''' </summary>
    Private Wireline_qc_zero As String ' mPa
    Private Wireline_fs_zero As String
    Private Wireline_u2_zero As String
    ''' <summary>
    ''' Both areas are multiplied by 100 when written as the nominal tip and sleeve areas in the GEF
    ''' header.
    ''' </summary>
    Private Wireline_qc_area As Double ' mm^2
    Private Wireline_fs_area As Double ' mm^2

    ''' <summary>
    ''' These are the inclination offsets and scale factors. Ix becomes (raw − offset0) × k0, and Iy
    ''' is built from offset1 and k1 in the conversion loop.
    ''' </summary>
    Private Wireline_zero_ixiy0 As Integer
    Private Wireline_zero_ixiy1 As Integer
    Private Wireline_k_ixiy0 As Double
    Private Wireline_k_ixiy1 As Double

    ' Process data for wireline
    ' ************************************************************************************
    ''' <summary>
    ''' Processes ORCA binary wireline data. As new records are added to the wireline_data
    ''' database table, data is passed into the processing sub.
    ''' </summary>
    Friend Sub ProcessDownloadedWirelineData(ByVal VesselName As String, ProjectName As String, CPTOperator As String, BoreHoleID As String,
                                             BoreHoleSequenceNumber As Integer, CPTStartDepth As Double, ConeName As String,
                                             ConeCalibrationDate As String, Remark As String, RawDataArray() As String, ZeroTime As Integer,
                                             ZeroDelay As Integer, CreationDate As Date)

        ' INPUT
        ' ************************************************************
        ' Text file to store unprocessed data
        Dim qc_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        ' All these lists are indexed by sample. Cone lists gain one entry per cone packet and
        ' depth gains one per depth packet. The conversion loop reads depth at the cone sample
        ' index, so it needs at least as many depth packets as cone packets.
        Dim fs_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim u2_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim ix_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim iy_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim itot_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim depth_before_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        ' Decimal holds the unsigned 64-bit counter from each cone packet without loss; the
        ' conversion loop later scales it in place by 0.00001.
        Dim time_before_ls As System.Collections.Generic.List(Of Decimal) = New List(Of Decimal)


        ' Before zeroing
        Dim qc_zero_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        ' Only readings from state-2 samples are collected here, and they are averaged into the
        ' Wireline_*_zero fields.
        Dim fs_zero_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)
        Dim u2_zero_ls As System.Collections.Generic.List(Of Double) = New List(Of Double)

        ' Phase of each cone sample: 0 before ZeroDelay, 1 for the half-second after it, 2 during
        ' zeroing, 3 for the last half-second of zeroing, and 4 after zeroing. The conversion loop
        ' promotes 4 to 5 when depth is advancing.
        Dim Orca_state_ls As System.Collections.Generic.List(Of Integer) = New List(Of Integer)

        Dim strCurrentRead As String

        ' Create TXT file for everything
        Dim sw_before As StreamWriter
        ' The CSV path is built from the hole ID, the sequence number and today's date, so a
        ' second run on the same day overwrites the earlier file. This line sits outside the Try,
        ' so a missing folder raises out of the method.
        sw_before = New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\Engineering_values_" + BoreHoleID + "." + BoreHoleSequenceNumber.ToString + "_" + Date.Now.ToString("yyyy_MM_dd") + ".csv")

        ' The outer Try logs any failure to the console and skips the rest, including the GEF
        ' output and the final status message.
        Try
            ' A failure while writing the header is logged and the data section is written anyway.
            Try
                sw_before.WriteLine("Vessel name: " + VesselName)
                sw_before.WriteLine("Project ID: " + ProjectName)
                sw_before.WriteLine("Operator: " + CPTOperator)
                sw_before.WriteLine("Bore hole ID: " + BoreHoleID)
                sw_before.WriteLine("Test sequence number: " + BoreHoleSequenceNumber.ToString)
                sw_before.WriteLine("Test depth [m]: " + CPTStartDepth.ToString)
                sw_before.WriteLine("Pulses per centimeter setting: " + PulsesPerCm.ToString)
                sw_before.WriteLine("Cone used: " + ConeName)
                sw_before.WriteLine("Cone calibrated: " + ConeCalibrationDate)
                sw_before.WriteLine("Remark: " + Remark)
                sw_before.WriteLine()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            ' Nine pipe-separated columns; the row written in the conversion loop follows this
            ' same order.
            sw_before.WriteLine("Cone qc [MPa]|Cone fs [MPa]|Cone u2 [MPa]|Ix [degree]|Iy [degree]|Itot [degree]|Relative depth [m]|Time [s]|State")

            ' First pass: this loop decodes every raw line into the parallel lists and accounts
            ' for the first 90% of the progress display.
            For j As Integer = 0 To (RawDataArray.Count - 1) Step 1
                ' Each raw line is appended to temp_flash_ls before it is parsed.
                temp_flash_ls.Add(RawDataArray(j))
                ' Declare some temp vars to help with splitting of string
                ' ********************************************************************************
                strCurrentRead = RawDataArray(j)
                Dim Current_RawInput As String
                ' Only the text before the first '|' is parsed, as a string of hex character
                ' pairs.
                Current_RawInput = strCurrentRead.Split("|"c)(0)
                Dim dblLength As Integer
                dblLength = Len(Current_RawInput)

                ' Declare temp vars to store data
                Dim ClusterIDX As Integer
                Dim Start_idx As Long

                ' Empty lines add no samples but still advance the progress display.
                If dblLength > 0 Then

                    ' Goto first start byte
                    ' *************************************************************************************************
                    ClusterIDX = 0
                    ' Scans even offsets for the first "02" marker. If none is found, ClusterIDX
                    ' stays 0 and parsing starts at the beginning of the line.
                    For i As Integer = 0 To Len(Current_RawInput) Step 2
                        If Mid(Current_RawInput, i + 1, 2) = "02" Then
                            ClusterIDX = i
                            Exit For
                        End If
                    Next

                    ' Split full input string into clusters and parse data
                    ' *************************************************************************************************
                    For Start_idx = ClusterIDX To dblLength Step 2
                        ' Make strings to store data cluster
                        ' *********************************************************************************************
                        Dim ec_out_str As String = ""
                        Dim cone_out_str As String = ""

                        ' Parse packets
                        If Mid(Current_RawInput, Start_idx + 1, 2) = "02" Then
                            ' Together with the loop's Step 2, this skips 16 characters past an
                            ' "02" marker to the next marker.
                            Start_idx += 14


                        ElseIf Mid(Current_RawInput, Start_idx + 1, 2) = "33" Then
                            ' *********************************************************************************************

                            ' Split ec cluster
                            ' *******************************************************************************************
                            ec_out_str += Mid(Current_RawInput, Start_idx + 1, 26)
                            'To create cluster size from int16: convert.todouble to get a base 16 number in base 10,
                            'multiply by 2 to get next position and add 16 because 8 bytes used for reading 2 bytes of data to get base 16
                            ' form base 10. 

                            Try
                                ' Depth is the 8 hex characters after the 2-character marker, read
                                ' as a signed 32-bit pulse count; for example "000001F4" gives
                                ' 500.
                                If Len(ec_out_str) >= 10 Then
                                    depth_before_ls.Add(Convert.ToInt32(ec_out_str.Substring(2, 8), 16))
                                End If
                            Catch ex As Exception
                                Console.WriteLine("Error with ec_out_str")
                                Console.WriteLine(ex.Message)
                            End Try

                            ' The loop's Step 2 supplies the remaining 2 characters, so the next
                            ' marker is read 26 characters after this one.
                            Start_idx += 24 ' The 33 packet is 26 bytes long. The current index Start_idx points at the first byte so 25 more are the end of the cluster
                        ElseIf Mid(strCurrentRead, Start_idx + 1, 2) = "34" Then
                            ' Cone (34)
                            ' *********************************************************************************************

                            ' Declare vars for slicing clusters and parsing
                            ' *******************************************************************************************
                            Dim Big_Data_Byte_Index As Integer

                            ' Split cone cluster
                            ' *******************************************************************************************
                            Try
                                ' Requires the 4-character length field at offsets 12–15 to be
                                ' present before that field is read.
                                If Len(Current_RawInput) >= Start_idx + 17 Then
                                    ' The cluster length in characters is the hex length field × 2
                                    ' + 16. For example, a field of "0014" is 20, which gives a
                                    ' 56-character cluster.
                                    Big_Data_Byte_Index = Convert.ToInt16(Mid(Current_RawInput, Start_idx + 13, 4), 16) * 2 + 16

                                    ' Mid is 1-based, so Start_idx + 1 is the first marker
                                    ' character; the cluster is taken whole, from its marker
                                    ' through to the time field.
                                    cone_out_str += Mid(Current_RawInput, Start_idx + 1, Big_Data_Byte_Index) ' Substring start: idx + 1 + 10 bytes

                                    ' Store cone data
                                    qc_before_ls.Add(Format(Convert.ToInt32(cone_out_str.Substring(16, 8), 16), ""))             ' Store qc data
                                    ' Each force reading is 8 hex characters read as a signed
                                    ' 32-bit value: qc at characters 16–23, fs at 24–31 and u2 at
                                    ' 32–39. Format with an empty pattern gives text, which is
                                    ' converted back to Double on Add.
                                    fs_before_ls.Add(Format(Convert.ToInt32(cone_out_str.Substring(24, 8), 16), ""))             ' Store fs data
                                    u2_before_ls.Add(Format(Convert.ToInt32(cone_out_str.Substring(32, 8), 16), ""))             ' Store outside u2 data, switched from inside
                                    ' Inclinations are 4 hex characters read as signed 16-bit, so
                                    ' "FFFE" gives −2. Iy is taken from 44–47 and Ix from 48–51.
                                    ix_before_ls.Add(Format(Convert.ToInt16(cone_out_str.Substring(48, 4), 16), ""))             ' Store Ix
                                    iy_before_ls.Add(Format(Convert.ToInt16(cone_out_str.Substring(44, 4), 16), ""))             ' Store Iy
                                    ' Itot is the vector magnitude of the raw Ix and Iy counts,
                                    ' computed before any offset or scale is applied; raw Ix 3 and
                                    ' Iy 4 give 5.
                                    itot_before_ls.Add((ix_before_ls.Last ^ 2 + iy_before_ls.Last ^ 2) ^ 0.5)
                                    ' The time is read from the last 16 characters of the cluster,
                                    ' wherever the length field says the cluster ends.
                                    time_before_ls.Add(Convert.ToUInt64(cone_out_str.Substring(Big_Data_Byte_Index - 16, 16), 16)) ' The last 16 bytes are the time in microsec

                                    ' With ZeroDelay 2,000,000 and ZeroTime 10,000,000, a time
                                    ' below 2,000,000 gives state 0. Up to 2,500,000 gives 1, up
                                    ' to 11,500,000 gives 2, up to 12,000,000 gives 3, and
                                    ' anything later gives 4.
                                    If time_before_ls.Last < ZeroDelay Then
                                        ' All data that is recorded before the delay has passed has state 0
                                        Orca_state_ls.Add(0)
                                    ElseIf time_before_ls.Last <= (ZeroDelay + 500000) Then
                                        ' An extra 0.5 seconds of data is recorded after the delay has passed. The state of this data is 1
                                        Orca_state_ls.Add(1)
                                    ElseIf time_before_ls.Last <= (ZeroDelay + ZeroTime - 500000) Then
                                        ' From right after zeroing until a bit before the end of the zeroing time.
                                        ' Is not the final dataset
                                        Orca_state_ls.Add(2)
                                    ElseIf time_before_ls.Last <= (ZeroDelay + ZeroTime) Then
                                        ' State specifically for the data that is averaged to get the zero values.
                                        Orca_state_ls.Add(3)
                                    ElseIf time_before_ls.Last > (ZeroDelay + ZeroTime) Then
                                        ' End of zeroing until the end of a packet. Is part of the final dataset.
                                        Orca_state_ls.Add(4)
                                    End If
                                End If
                            Catch ex As Exception
                                ' On a parse error, the message is logged and parsing continues
                                ' with the next cluster.
                                Console.WriteLine("cone_out_str build error:")
                                Console.WriteLine(ex.Message)
                            End Try

                            ' Skip to the end of the cluster
                            ' *******************************************************************************************
                            If Big_Data_Byte_Index > 0 Then
                                Start_idx += (Big_Data_Byte_Index - 2)
                            End If
                        End If

                    Next

                End If

                ' Update progress bar
                ' *********************************************************************************************
                Dim aaaa As String = (((j + 1) * (90 / RawDataArray.Count)).ToString() + "%")
                ' Progress covers 0–90% across the raw lines; with 4 lines, the first finished
                ' line shows 22.5%.
                BtnProcessWirelineFromFile.Text = aaaa
                ' SetProcessButtons repeats the same text on all the process buttons, marshalling
                ' to the UI thread if needed.
                SetProcessButtons(aaaa)


            Next

            ' The lists are passed before the conversion loop runs, so the 3EF file receives raw
            ' counts, and raw times that have not yet been scaled.
            Create3EF(qc_before_ls, fs_before_ls, u2_before_ls, ix_before_ls, iy_before_ls, depth_before_ls, time_before_ls,
                      BoreHoleID, BoreHoleSequenceNumber)


            ' Processing
            ' *************************************************************************************************************
            Dim bool_zero_end_set As Boolean = False
            ' The two flags make sure the zero averages are computed once, and only after at least
            ' one state-2 sample, which also keeps Average away from an empty list.
            Dim bool_zero_start_set As Boolean = False

            ' Second pass: this loop converts each sample in place, refines its state, writes the
            ' CSV row and covers the last 10% of progress.
            For i As Integer = 0 To (qc_before_ls.Count - 1) Step 1

                ' Find zerolevel and zeroidx
                ' *********************************************************************************************************************************************************
                If Orca_state_ls(i) = 2 Then
                    ' [2] Get zero data
                    qc_zero_ls.Add(qc_before_ls(i))
                    fs_zero_ls.Add(fs_before_ls(i))
                    u2_zero_ls.Add(u2_before_ls(i))
                    ' Marks that zero data exists, so the first state-3 sample can average it.
                    bool_zero_start_set = True

                ElseIf Orca_state_ls(i) = 3 Then
                    ' The zero averages use the raw readings of state-2 samples, because each
                    ' sample is added to the zero lists before its own conversion below.
                    If bool_zero_start_set = True Then
                        If bool_zero_end_set = False Then
                            Wireline_qc_zero = qc_zero_ls.Average()
                            Wireline_fs_zero = fs_zero_ls.Average()
                            Wireline_u2_zero = u2_zero_ls.Average()
                            bool_zero_end_set = True
                        End If
                    End If
                End If

                ' Subtract zero value from raw data
                ' *********************************************************************************************************************************************************
                qc_before_ls(i) = CalculateMPa(qc_before_ls(i), 0)
                ' Conversion overwrites the lists in place. From here on they hold engineering
                ' values, and the 3EF file already written is the only raw export.
                fs_before_ls(i) = CalculateMPa(fs_before_ls(i), 1)
                u2_before_ls(i) = CalculateMPa(u2_before_ls(i), 2)        ' Convert EC data to MPa for u2
                ' For example, raw Ix 150 with offset 50 and k 0.01 gives 1.0 degree.
                ix_before_ls(i) = (ix_before_ls(i) - Wireline_zero_ixiy0) * Wireline_k_ixiy0
                ' Subtracting −1 × offset adds Wireline_zero_ixiy1 before scaling: raw 100, offset
                ' 20 and k 0.01 give 1.2.
                iy_before_ls(i) = (iy_before_ls(i) - -1 * Wireline_zero_ixiy1) * Wireline_k_ixiy1
                itot_before_ls(i) = (ix_before_ls(i) ^ 2 + iy_before_ls(i) ^ 2) ^ 0.5
                ' With 500 pulses and a PulsesPerCm of 5, the depth becomes 100 cm.
                depth_before_ls(i) = depth_before_ls(i) / PulsesPerCm               'To convert from pulses per cm to cm, the array with the return 10 is divided by the pulses per cm setting (2, 5, or 10)
                ' A counter of 1,234,567 becomes 12.34567.
                time_before_ls(i) = time_before_ls(i) * 0.00001         'Scale the time counter

                ' Write everything to master file
                ' *********************************************************************************************************************************************************
                Dim idxmargin As Integer = 5
                ' A state-4 sample becomes state 5 when depth has risen by at least 0.5 cm over
                ' the previous 5 samples.
                If Orca_state_ls(i) = 4 Then
                    If i > idxmargin Then
                        ' The threshold 1 / (10 / 5) is 0.5. The earlier sample was already
                        ' converted in an earlier iteration, so both depths are in cm; for
                        ' example, 100.2 to 100.8 qualifies.
                        If depth_before_ls(i) - depth_before_ls(i - idxmargin) >= 1 / (10 / idxmargin) Then
                            Orca_state_ls(i) = 5
                        End If
                    End If
                End If

                ' The row holds converted values, Itot included.
                ' The State column includes any promotion to 5.
                sw_before.WriteLine(qc_before_ls(i).ToString &
                               "|" & fs_before_ls(i).ToString &
                               "|" & u2_before_ls(i).ToString &
                               "|" & ix_before_ls(i).ToString &
                               "|" & iy_before_ls(i).ToString &
                               "|" & itot_before_ls(i).ToString &
                               "|" & depth_before_ls(i).ToString &
                               "|" & time_before_ls(i).ToString &
                               "|" & Orca_state_ls(i).ToString)

                ' Update progress bar
                ' *********************************************************************************************
                Dim aaaa As String = (((i + 1) * (10 / qc_before_ls.Count) + 90).ToString() + "%")
                ' The second phase adds 90 to a 0–10 share; with 200 samples, the tenth shows
                ' 90.5%.
                SetProcessButtons(aaaa)

            Next

            ' The deepest converted depth, in metres, is passed to the GEF files as MaxCPTDepth.
            Dim waterdepth As Double = depth_before_ls.Max() * 0.01

            ' Depends on the converted lists and final states; it writes both the after-zeroing
            ' and the filtered GEF files.
            CreateGEFProccessed(CreationDate, ProjectName, My.Settings.Location, BoreHoleID,
                                BoreHoleSequenceNumber, ConeName, CPTStartDepth, waterdepth,
                                qc_before_ls, fs_before_ls, u2_before_ls, ix_before_ls, iy_before_ls, depth_before_ls,
                                time_before_ls, Orca_state_ls)

            ' The CSV is closed only after the GEF files are written.
            sw_before.Close()

            ' This status line is posted only when processing completes.
            ChangeTxtBoxStatusLog("Wireline data processed and saved" & vbNewLine)

        Catch ex As Exception
            ' Any exception from parsing, conversion or GEF writing ends processing here.
            Console.WriteLine("ProcessDownloadedWirelineData exception: " + ex.Message)
            sw_before.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes one pipe-separated row per cone sample. Three fixed "500" columns sit between Iy and
    ''' depth, followed by the sample index, whole seconds and hundredths taken from the raw time
    ''' counter.
    ''' </summary>
    Friend Sub Create3EF(ByVal qc As List(Of Double), ByVal fs As List(Of Double),
                         ByVal u2 As List(Of Double), ByVal ix As List(Of Double),
                         ByVal iy As List(Of Double), ByVal depth As List(Of Double),
                         ByVal time As List(Of Decimal), BoreHoleID As String, BoreHoleSequenceNumber As Integer)
        ' Variable for filename
        ' *********************************************************************************************
        Dim sw As StreamWriter

        ' Same naming as the CSV but with the .3EF extension, so a same-day rerun overwrites it;
        ' this line is outside the Try.
        sw = New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\" + BoreHoleID + "." + BoreHoleSequenceNumber.ToString + "_" + Date.Now.ToString("yyyy_MM_dd") + ".3EF")

        ' Loops by the qc count and indexes every other list with it, so a shorter list ends the
        ' file early through the Catch.
        Try
            For i As Integer = 0 To qc.Count - 1

                ' Create seconds counter
                ' *********************************************************************************************
                SecondsCounter = Math.Truncate(time(i) * 0.00001).ToString

                ' Create hundred of seconds counter
                ' *********************************************************************************************
                Dim hund As Double = Math.Round((((time(i)) * 0.00001) - (SecondsCounter)) * 100)
                ' For a time of 1,234,567, the seconds are 12 and hund is Round(34.567), which
                ' gives 35, written as "35". Single digits get a leading zero.
                HundredsSeconds = hund.ToString("00")

                ' Write data to file 
                ' *********************************************************************************************
                sw.WriteLine(qc(i).ToString &
                               "|" & fs(i).ToString &
                               "|" & u2(i).ToString &
                               "|" & ix(i).ToString &
                               "|" & iy(i).ToString &
                               "|" & "500" & "|" & "500" & "|" & "500" &
                               "|" & depth(i).ToString & "|" & i.ToString & "|" & SecondsCounter &
                               "|" & HundredsSeconds)

            Next

        Catch ex As Exception
            ' On an error the rest of the rows are skipped, but the writer is still closed below.
            Console.WriteLine(ex.Message)
        End Try

        ' Closing here flushes the rows, because the StreamWriter buffers them.
        sw.Close()

    End Sub
    ''' <summary>
    ''' Fills the header of the currently open GEF object. It must be called after
    ''' init_gef_for_editing and before the set_data rows, and CreateGEFProccessed calls it once per
    ''' file.
    ''' </summary>
    Friend Sub CreateGEFBase(ByVal DateInput As Date, ByVal OrcaProjectName As String, ByVal Location As String, BoreHoleID As String, BoreHoleSequenceNumber As Integer,
                             ByVal ConeName As String, ByVal CPTDepth As Double, ByVal MaxCPTDepth As Double, ByVal qc As List(Of Double), ByVal fs As List(Of Double),
                             ByVal u2 As List(Of Double), ByVal ix As List(Of Double),
                             ByVal iy As List(Of Double), ByVal depth As List(Of Double),
                             ByVal time As List(Of Decimal), OrcaState As List(Of Integer))

        ' Get the date from the input prompt
        ' *********************************************************************************************************************
        Dim Year As Integer = DateInput.ToString("yyyy")
        ' Each date part is formatted as text and converted implicitly to Integer; a month of "07"
        ' becomes 7.
        Dim Month As Integer = DateInput.ToString("MM")
        Dim Day As Integer = DateInput.ToString("dd")

        ' Create empty lists to store data between zero times
        Dim qc_zero_ls As List(Of Double) = New List(Of Double)
        ' These collect the converted state-2 values, so the header zero readings are in MPa and
        ' degrees rather than raw counts.
        Dim fs_zero_ls As List(Of Double) = New List(Of Double)
        Dim u2_zero_ls As List(Of Double) = New List(Of Double)
        Dim ix_zero_ls As List(Of Double) = New List(Of Double)
        Dim iy_zero_ls As List(Of Double) = New List(Of Double)

        ' Set fileowner
        ' *********************************************************************************************
        On Error Resume Next
        ' On Error Resume Next applies from here to the end of the sub: a failing call, or an
        ' Average over an empty list, is skipped and the next statement runs.
        Gef2.set_fileowner(TxtBxFileOwner.Text)

        ' Set filedate
        ' ************************************************************
        Gef2.set_filedate(Year, Month, Day)

        ' Set projectid
        ' ************************************************************
        Gef2.set_projectid("Orca wireline", BoreHoleID, BoreHoleSequenceNumber.ToString)

        ' Set columninfo
        ' ************************************************************
        Gef2.set_columninfo(1, "m", "penetration length", 1)
        ' Column numbers 1–7 here match the first argument of the set_data calls in
        ' CreateGEFProccessed.
        Gef2.set_columninfo(2, "MPa", "cone resistance qc", 2)
        Gef2.set_columninfo(3, "MPa", "sleeve friction fs", 3)
        Gef2.set_columninfo(4, "MPa", "pore pressure u2", 6)
        Gef2.set_columninfo(5, "degrees", "inclination N-S", 9)
        Gef2.set_columninfo(6, "degrees", "inclination E-W", 10)
        Gef2.set_columninfo(7, "s", "time", 12)

        ' Set datatype
        ' ************************************************************
        Gef2.set_datatype("double")

        ' Set Companyinfo
        ' ********************************************************************
        Gef2.set_companyid(My.Settings.Company, My.Settings.TaxCode, My.Settings.CounrtyNumber)

        ' Set measuremenettext and mesurementvar
        ' *********************************************************************************************            
        Gef2.set_measurementtext(1, My.Settings.Client, "client")
        Gef2.set_measurementtext(2, OrcaProjectName, "project name")
        Gef2.set_measurementtext(3, Location, "name of location")
        Gef2.set_measurementtext(4, ConeName, "cone type and serial number")

        Gef2.set_measurementtext(5, "no anchoring", "dowh-hole CPT")
        Gef2.set_measurementtext(6, "ISO 22476", "standard incl. class")
        Gef2.set_measurementtext(12, "BRIRIRO700", "remarks 1")
        Gef2.set_measurementtext(16, BoreHoleSequenceNumber, "sub-section number")
        Gef2.set_measurementtext(24, My.Application.Info.Version.ToString, "BRIRIRO-Connect")

        ' The area fields are scaled by 100 before being written with the mm² unit.
        Gef2.set_measurementvar(1, Wireline_qc_area * 100, "mm²", "nom.surface area Of cone tip")
        Gef2.set_measurementvar(2, Wireline_fs_area * 100, "mm²", "nom. surface area of friction casing")

        ' Set correct cone factor
        ' *********************************************************************************************
        If (ConeName.Contains("ds05")) Or (ConeName.Contains("dc05")) Then
            ' Names containing "ds05" or "dc05" get 0.75; every other cone gets 0.8.
            Gef2.set_measurementvar(3, CSng(0.75), "-", "net surface area quotient of cone tip")
        Else
            Gef2.set_measurementvar(3, CSng(0.8), "-", "net surface area quotient of cone tip")
        End If

        Gef2.set_measurementvar(4, 0, "-", "net surface area quotient of friction casing")

        ' Names that match none of the three size patterns leave variable 5 unset.
        If (ConeName.Contains("ds05")) Or (ConeName.Contains("dc05")) Then
            Gef2.set_measurementvar(5, 57, "mm", "cone distance to centre of friction casing")
        ElseIf (ConeName.Contains("ds10")) Or (ConeName.Contains("dc10")) Then
            Gef2.set_measurementvar(5, 80, "mm", "cone distance to centre of friction casing")
        ElseIf (ConeName.Contains("ds15")) Or (ConeName.Contains("dc15")) Then
            Gef2.set_measurementvar(5, 95, "mm", "cone distance to centre of friction casing")
        End If

        Gef2.set_measurementvar(6, 1, "-", "friction present")
        Gef2.set_measurementvar(8, 1, "-", "ppt u2 presentg")
        Gef2.set_measurementvar(10, 1, "-", "inclination measurement present")
        Gef2.set_measurementvar(12, 0, "-", "type of penetration test")
        ' CPTDepth is written as the water depth. The end depth adds MaxCPTDepth, which the caller
        ' supplies as the deepest converted depth.
        Gef2.set_measurementvar(15, CPTDepth, "m", "water depth (for offshore activities works)")

        ' Just puts planned end depth here
        Gef2.set_measurementvar(16, CPTDepth + MaxCPTDepth, "m", "end depth of penetration test")

        ' Set projectname and testid
        ' ************************************************************
        Gef2.set_projectname(OrcaProjectName)
        Gef2.set_testid(BoreHoleID)

        ' Create zero measurements
        For i As Integer = 0 To (qc.Count - 1) Step 1
            ' [2] Get zero data
            If OrcaState(i) = 2 Then
                ' Only state-2 samples feed the header zero values; states 3 to 5 are ignored
                ' here.
                qc_zero_ls.Add(qc(i))
                fs_zero_ls.Add(fs(i))
                u2_zero_ls.Add(u2(i))
                ix_zero_ls.Add(ix(i))
                iy_zero_ls.Add(iy(i))

            End If
        Next

        ' All five averages come from the same state-2 samples.
        Gef2.set_measurementvar(20, qc_zero_ls.Average(), "MPa", "zero measurement of cone before penetration")
        Gef2.set_measurementvar(22, fs_zero_ls.Average(), "MPa", "zero measurement friction before penetration")
        Gef2.set_measurementvar(26, u2_zero_ls.Average(), "MPa", "zero measurement ppt u2 before penetr. test")
        Gef2.set_measurementvar(32, ix_zero_ls.Average(), "degrees", "zero measurement inclination ns before")
        Gef2.set_measurementvar(34, iy_zero_ls.Average(), "degrees", "zero measurement inclination ew before")


    End Sub

    ''' <summary>
    ''' Writes two GEF files from the converted lists. The first holds every post-zeroing sample
    ''' (states 4 and 5) and the second only state 5. For each file the calls run in order:
    ''' init_gef, init_gef_for_editing, CreateGEFBase, set_data rows, write_gef, free_gef.
    ''' </summary>
    Friend Sub CreateGEFProccessed(ByVal DateInput As Date, ByVal OrcaProjectName As String, ByVal Location As String, ByVal BoreHoleID As String, BoreHoleSequenceNumber As Integer,
                                   ByVal ConeName As String, ByVal CPTDepth As Double, ByVal MaxCPTDepth As Double, ByVal qc As List(Of Double), ByVal fs As List(Of Double),
                                   ByVal u2 As List(Of Double), ByVal ix As List(Of Double),
                                   ByVal iy As List(Of Double), ByVal depth As List(Of Double),
                                   ByVal time As List(Of Decimal), OrcaState As List(Of Integer))

        ' Holds the depth of the last state-3 sample; every data row's depth is measured from it.
        Dim zero_time As Double

        ' A failed initialisation is shown in a message box, and the method carries on.
        Try
            Gef2.init_gef()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "gef2.dll issue", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Variables for catching errors and saving correctly
        ' *********************************************************************************************************************
        Dim ending_date As DateTime = DateTime.Now
        ' ending_date is taken once, so both GEF names share the same date stamp.
        Dim filename As String = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\After_zeroing_" + BoreHoleID + "." + BoreHoleSequenceNumber.ToString + "_" + ending_date.ToString("yyyy_MM_dd") + ".gef"

        ' Create GEF base
        ' *********************************************************************************************************************
        Dim ec_size As Integer = 1

        ' ec_size starts at 1, so ec_size − 1 is the number of state-4 and state-5 rows. The last
        ' state-3 sample in the loop sets zero_time.
        For k As Integer = 0 To (qc.Count - 1) Step 1
            If OrcaState(k) = 4 Or OrcaState(k) = 5 Then
                ec_size += 1
            ElseIf OrcaState(k) = 3 Then
                zero_time = depth(k)
            End If
        Next

        ' Sizes the GEF for 7 columns and the counted number of rows before the header and data
        ' are filled.
        Gef2.init_gef_for_editing(7, ec_size - 1)

        ' Header values are recomputed from the full lists for each file, so both files carry
        ' identical headers.
        CreateGEFBase(DateInput, OrcaProjectName, Location, BoreHoleID, BoreHoleSequenceNumber, ConeName, CPTDepth, MaxCPTDepth, qc, fs, u2, ix, iy, depth, time, OrcaState)

        ' Fill GEF object
        ' *********************************************************************************************************************
        ec_size = 1

        ' Rows are 1-based and contiguous. The depth column is (depth − zero_time) × 0.01, so 350
        ' cm with a zero_time of 100 gives 2.5.
        For i As Integer = 0 To (qc.Count - 1) Step 1
            If OrcaState(i) = 4 Or OrcaState(i) = 5 Then
                ' Set ec variables
                Gef2.set_data(1, ec_size, (depth(i) - zero_time) * 0.01) 'depth
                Gef2.set_data(2, ec_size, qc(i)) ' qc
                Gef2.set_data(3, ec_size, fs(i))
                Gef2.set_data(4, ec_size, u2(i))
                Gef2.set_data(5, ec_size, ix(i))
                Gef2.set_data(6, ec_size, iy(i))
                Gef2.set_data(7, ec_size, time(i))
                ec_size += 1
            End If
        Next

        ' Write GEF file
        ' *********************************************************************************************************************
        Gef2.write_gef(filename)

        ' Free
        ' *********************************************************************************************************************
        Gef2.free_gef()

        ' The second file starts with a fresh object after the first one is freed.
        Gef2.init_gef()

        ' Find inland up time
        ' *********************************************************************************************************************

        ec_size = 1
        ' Only state-5 samples are counted for the filtered file; zero_time is found again from
        ' the same state-3 samples, so it has the same value.
        For i As Integer = 0 To (qc.Count - 1) Step 1
            If OrcaState(i) = 5 Then
                ec_size += 1
            ElseIf OrcaState(i) = 3 Then
                zero_time = depth(i)
            End If
        Next


        ' The row count here covers only the samples whose depth was advancing.
        Gef2.init_gef_for_editing(7, ec_size - 1)

        ' The header is written again for the second object, with the same values as the first.
        CreateGEFBase(DateInput, OrcaProjectName, Location, BoreHoleID, BoreHoleSequenceNumber, ConeName, CPTDepth, MaxCPTDepth, qc, fs, u2, ix, iy, depth, time, OrcaState)

        ' Fill the rest of the data
        ' *********************************************************************************************************************
        ec_size = 1
        ' Same column layout as the first file, restricted to state-5 samples.
        For i As Integer = 0 To (qc.Count - 1) Step 1
            If OrcaState(i) = 5 Then
                ' Set ec variables
                Gef2.set_data(1, ec_size, (depth(i) - zero_time) * 0.01) 'depth
                Gef2.set_data(2, ec_size, qc(i)) ' qc
                Gef2.set_data(3, ec_size, fs(i))
                Gef2.set_data(4, ec_size, u2(i))
                Gef2.set_data(5, ec_size, ix(i))
                Gef2.set_data(6, ec_size, iy(i))
                Gef2.set_data(7, ec_size, time(i))
                ec_size += 1

            End If

        Next

        ' Write GEF file
        ' ************************************************************
        filename = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\Filtered_" + BoreHoleID + "." + BoreHoleSequenceNumber.ToString + "_" + ending_date.ToString("yyyy_MM_dd") + ".gef"

        ' Uses the same date stamp as the after-zeroing file, so a same-day rerun overwrites both
        ' files.
        Gef2.write_gef(filename)

        ' Free
        ' ************************************************************

        Gef2.free_gef()

    End Sub

    ''' <summary>
    ''' Sets every process button to the same progress text. It is declared as a Function with no
    ''' Return, so callers get Nothing.
    ''' </summary>
    Friend Function SetProcessButtons(ByVal input As String)
        ' When called from a non-UI thread, it re-invokes itself on the UI thread with the same
        ' text and waits for it to finish.
        If Me.InvokeRequired = True Then
            Dim D As New SetProcessButtonsDelegate(AddressOf SetProcessButtons)
            Invoke(D, New Object() {input})
        Else
            Try
                ' The buttons are set in order. The first assignment that throws skips the rest,
                ' and the error is logged.
                BtnManualWirelineProcess.Text = input
                My.Forms.Wireline.BtnProcessWirelineData.Text = input
                Controls_form.BtnProcess.Text = input
                BtnProcessWirelineFromDatabase.Text = input
                BtnProcessWirelineFromFile.Text = input

            Catch ex As Exception
                Console.WriteLine("SetProcessButtons exception: " + ex.Message)
            End Try
        End If

    End Function

End Class
