Imports System.Data.SqlClient
Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed straight to each SqlConnection constructor in PreProcessDownloadedWirelineData, so at
    ''' run time it must hold a connection string. Being Object, it is converted late-bound.
    ''' </summary>
    Friend SQLFileConnectionString As Object
    ''' <summary>
    ''' Primary key of the dbo.OrcaWirelineRawData row that PreProcessDownloadedWirelineData starts
    ''' from. It must be set before that method runs.
    ''' </summary>
    Friend OrcaWirelineRawDataID As Integer

    ''' <summary>
    ''' Lets the user pick a calibration file and fills the ByRef outputs from it in one pass. Each
    ''' value is the text after the first '=' on a line, and gain_counter decides which output a
    ''' matching line feeds, so the sections must come in the order qc, fs, u2, then the two tilt
    ''' blocks. On Cancel, or any other dialog result, no output is touched and the caller's values
    ''' stand. The gain dictionaries are only added to and never cleared, so entries left from an
    ''' earlier call stay, and a repeated key makes Add throw.
    ''' </summary>
    Private Sub OrcaWirelineCalFileDecomposition(ByRef _Wireline_cone As String, ByRef _qc_zero As String, ByRef _fs_zero As String, ByRef _u_zero As String, ByRef _qcGain As Dictionary(Of Double, Double), ByRef _fsGain As Dictionary(Of Double, Double), ByRef _u2Gain As Dictionary(Of Double, Double), ByRef _zero_ixiy0 As Integer, ByRef _zero_ixiy1 As Integer, ByRef _k_ixiy0 As String, ByRef _k_ixiy1 As String)
        ' Parse state: 0 for the qc section, 1 for fs, 2 for u2, 3 for the first tilt block, 4 for
        ' the second, and 5 then 6 after both tilt constants. It only ever moves forward.
        Dim gain_counter As Int16 = 0
        Dim dialog_temp_result As DialogResult = OpenFileDialog1.ShowDialog()
        ' Raw readings at the -20 point of each tilt block. The slope below subtracts them, so the
        ' p0x=-20 line must come before its block's p2x=20 line.
        Dim _ixiy0 As Integer
        Dim _ixiy1 As Integer
        If dialog_temp_result = DialogResult.OK Then
            Dim tempCalibrationfile() As String = IO.File.ReadAllLines(OpenFileDialog1.FileName)
            ' Starts at 1, so the file's first line is never inspected. Matching is
            ' case-insensitive and by substring, and the ElseIf order means each line feeds at
            ' most one branch.
            For index As Integer = 1 To tempCalibrationfile.Length - 1
                If tempCalibrationfile(index).ToLower.Contains("serialnumber") Then
                    ' Split("=")(1) throws if the line has no '='. Outside the gain Try blocks,
                    ' that exception leaves this method. Only the text between the first and
                    ' second '=' is kept, untrimmed.
                    _Wireline_cone = tempCalibrationfile(index).Split("=")(1)
                    Console.WriteLine(_Wireline_cone)
                ElseIf tempCalibrationfile(index).ToLower.Contains("zerovalue") Then
                    ' A zero value is routed by the current state, so each section's zerovalue
                    ' line must come before that section's p10y line. For example, a zerovalue
                    ' seen after the qc table has been built goes to _fs_zero.
                    If gain_counter = 0 Then
                        _qc_zero = tempCalibrationfile(index).Split("=")(1)
                        Console.WriteLine(_qc_zero)
                    ElseIf gain_counter = 1 Then
                        _fs_zero = tempCalibrationfile(index).Split("=")(1)
                        Console.WriteLine(_fs_zero)
                    ElseIf gain_counter = 2 Then
                        _u_zero = tempCalibrationfile(index).Split("=")(1)
                        Console.WriteLine(_u_zero)
                    ElseIf gain_counter = 5 Then
                        ' In state 5 the value is only logged, scaled by 0.1. No output receives
                        ' it.
                        Console.WriteLine((Val(tempCalibrationfile(index).Split("=")(1)) * 0.1).ToString)
                    End If
                ElseIf tempCalibrationfile(index).ToLower.Contains("p0x=0") Then
                    If gain_counter = 5 Then
                        _ixiy0 = Val(tempCalibrationfile(index + 1).Split("=")(1))
                    End If
                ElseIf tempCalibrationfile(index).ToLower.Contains("p10y") Then
                    ' A p10y line closes a ten-point table. The values on the 20 lines ending here
                    ' form pairs: the earlier line of each pair is the dividend, and the later one
                    ' is the key. Each entry is key -> dividend / key; for example, 500 on the
                    ' line above and 2.5 on this line give 2.5 -> 200.
                    If gain_counter = 0 Then
                        ' The state advances before the Try, so the qc table counts as done even
                        ' if building it fails part-way.
                        gain_counter = 1
                        ' A repeated key makes Dictionary.Add throw, and fewer than 19 earlier
                        ' lines cause a negative index. Either way the Catch logs it, the
                        ' remaining points of this table are skipped, and points already added
                        ' stay. Val yields 0 for text it can't read, and a zero key divides to
                        ' Infinity or NaN instead of throwing.
                        Try
                            Dim PointX As Double = Val(tempCalibrationfile(index - 18).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 19).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 16).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 17).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 14).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 15).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 12).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 13).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 10).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 11).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 8).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 9).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 6).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 7).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 4).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 5).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 2).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 3).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index).Split("=")(1))
                            _qcGain.Add(PointX, Val(tempCalibrationfile(index - 1).Split("=")(1)) / (PointX))
                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")

                            Console.WriteLine(ex.Message)
                        End Try
                    ElseIf gain_counter = 1 Then
                        ' Same layout as the qc table, feeding _fsGain. The state moves on to 2
                        ' after the Try whether or not every point was added.
                        Try
                            Dim PointX As Double = Val(tempCalibrationfile(index - 18).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 19).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 16).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 17).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 14).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 15).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 12).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 13).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 10).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 11).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 8).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 9).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 6).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 7).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 4).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 5).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 2).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 3).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index).Split("=")(1))
                            _fsGain.Add(PointX, Val(tempCalibrationfile(index - 1).Split("=")(1)) / (PointX))
                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")

                            Console.WriteLine(ex.Message)
                        End Try
                        gain_counter = 2
                    ElseIf gain_counter = 2 Then
                        ' Same layout again, for _u2Gain. After it the state moves to 3 and the
                        ' tilt blocks are expected.
                        Try
                            Dim PointX As Double = Val(tempCalibrationfile(index - 18).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 19).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 16).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 17).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 14).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 15).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 12).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 13).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 10).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 11).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 8).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 9).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 6).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 7).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 4).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 5).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index - 2).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 3).Split("=")(1)) / (PointX))

                            PointX = Val(tempCalibrationfile(index).Split("=")(1))
                            _u2Gain.Add(PointX, Val(tempCalibrationfile(index - 1).Split("=")(1)) / (PointX))
                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")

                            Console.WriteLine(ex.Message)
                        End Try
                        gain_counter = 3
                    ElseIf gain_counter = 5 Then
                        ' A further p10y after both tilt constants only advances the state. No
                        ' table is built from it.
                        gain_counter = 6
                    End If
                ElseIf tempCalibrationfile(index).ToLower.Contains("p0x=-20") Then
                    ' The reading comes from the line after the marker, not from the marker line.
                    ' State 3 fills the first block's reading and state 4 the second's.
                    If gain_counter = 3 Then
                        _ixiy0 = Val(tempCalibrationfile(index + 1).Split("=")(1))
                    ElseIf gain_counter = 4 Then
                        _ixiy1 = Val(tempCalibrationfile(index + 1).Split("=")(1))
                    End If
                ElseIf tempCalibrationfile(index).ToLower.Contains("p1x=0") Then
                    If gain_counter = 3 Then
                        ' Taken from the line after the marker. The Double from Val is narrowed to
                        ' Integer with rounding.
                        _zero_ixiy0 = Val(tempCalibrationfile(index + 1).Split("=")(1))
                    ElseIf gain_counter = 4 Then
                        _zero_ixiy1 = Val(tempCalibrationfile(index + 1).Split("=")(1))
                    End If
                ElseIf tempCalibrationfile(index).ToLower.Contains("p2x=20") Then
                    If gain_counter = 3 Then
                        ' Slope over the span from -20 to 20: 20 / (reading at 20 - reading at
                        ' -20). For example, readings 800 and 1200 give 20 / 400 = 0.05, stored in
                        ' the String output as "0.05". Equal readings give Infinity, not an error.
                        ' Reaching this line moves the state on.
                        _k_ixiy0 = 20 / (Val(tempCalibrationfile(index + 1).Split("=")(1)) - _ixiy0)
                        gain_counter = 4
                    ElseIf gain_counter = 4 Then
                        _k_ixiy1 = 20 / (Val(tempCalibrationfile(index + 1).Split("=")(1)) - _ixiy1)
                        gain_counter = 5
                    End If
                End If

            Next
        ElseIf dialog_temp_result = DialogResult.Cancel Then
            Console.WriteLine("exit")
        End If
    End Sub


    ''' <summary>
    ''' Gathers the inputs for ProcessDownloadedWirelineData with four queries in a fixed order,
    ''' since each key comes from the row before. The raw data row gives the calibration and
    ''' wireline IDs, the wireline row gives the cone ID and test metadata, the cone ID selects the
    ''' sensor ID, and the calibration ID selects the calibration date. Any exception outside the
    ''' inner Try ends the run with a message in the console and the status log, and processing is not called.
    ''' </summary>
    Friend Sub PreProcessDownloadedWirelineData()
        Dim COnnection As SqlConnection = Nothing
        Try
            If DBUsed Then
                temp_flash_ls.Clear()

                ChangeTxtBoxStatusLog("Starting wireline data processing" + vbNewLine)
                Dim sqlQuery As String
                Dim rawdata As String
                Dim boreholeID As String
                Dim TestProjection As String
                Dim cal_date As String
                Dim OverHead As String
                Dim vesselname As String
                Dim sensor_id As String
                Dim [Operator] As String
                Dim CPTStartDepth As String
                Dim calFileID As Integer
                Dim wirelineID As Integer
                Dim coneID As Integer
                Dim TestSequence As Integer
                Dim StartZeroDate As DateTime
                Dim StopZeroDate As DateTime
                Dim CreationDate As DateTime
                Dim ZeroDellaySeconds As Integer
                Dim ZeroDurationSeconds As Integer
                ' In each of the four lookups the last row read wins. A NULL column, or a query
                ' returning no rows, leaves its variable at its default: Nothing, 0 or
                ' DateTime.MinValue.
                sqlQuery = "SELECT Data, CalibrationID, WirelineStartID FROM dbo.OrcaWirelineRawData WHERE ID = @ID"
                COnnection = New SqlConnection(SQLFileConnectionString)
                COnnection.Open()
                Dim mycommand As New SqlCommand(sqlQuery, COnnection)
                mycommand.Parameters.AddWithValue("@ID", OrcaWirelineRawDataID)
                Dim reader As SqlDataReader = mycommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("Data")) Then
                        rawdata = reader.GetString(reader.GetOrdinal("Data"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("CalibrationID")) Then
                        calFileID = reader.GetInt32(reader.GetOrdinal("CalibrationID"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("WirelineStartID")) Then
                        wirelineID = reader.GetInt32(reader.GetOrdinal("WirelineStartID"))
                    End If
                End While
                COnnection.Close()
                ' Splits only on Environment.NewLine, keeping empty entries. A missing or NULL
                ' Data value leaves rawdata Nothing, so this call throws and the outer Catch ends
                ' the run.
                Dim allLines() As String = rawdata.Split(New String() {Environment.NewLine}, StringSplitOptions.None)

                sqlQuery = "SELECT ConeID, PulsesPerCm, Remark, ProjectName, VesselName, Operator, CPTSTartDepth, TestSequence, BoreHoleID, CreationDate, StartZeroDate, StopZeroDate FROM dbo.Wireline WHERE ID = @ID"
                COnnection = New SqlConnection(SQLFileConnectionString)
                COnnection.Open()
                mycommand = New SqlCommand(sqlQuery, COnnection)
                ' wirelineID is 0 when the raw data row had no WirelineStartID, and this query
                ' then looks up ID 0.
                mycommand.Parameters.AddWithValue("@ID", wirelineID)
                reader = mycommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("ConeID")) Then
                        coneID = reader.GetInt32(reader.GetOrdinal("ConeID"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("PulsesPerCm")) Then
                        reader.GetDouble(reader.GetOrdinal("PulsesPerCm"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("Remark")) Then
                        OverHead = reader.GetString(reader.GetOrdinal("Remark"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("ProjectName")) Then
                        TestProjection = reader.GetString(reader.GetOrdinal("ProjectName"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("VesselName")) Then
                        vesselname = reader.GetString(reader.GetOrdinal("VesselName"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("Operator")) Then
                        [Operator] = reader.GetString(reader.GetOrdinal("Operator"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("CPTSTartDepth")) Then
                        ' The Double is stored in a String variable by implicit conversion,
                        ' formatted with the current culture.
                        CPTStartDepth = reader.GetDouble(reader.GetOrdinal("CPTSTartDepth"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("TestSequence")) Then
                        TestSequence = reader.GetInt32(reader.GetOrdinal("TestSequence"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("BoreHoleID")) Then
                        ' Trimmed here, unlike the other text columns, which are passed on as
                        ' stored.
                        boreholeID = reader.GetString(reader.GetOrdinal("BoreHoleID")).Trim()
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("CreationDate")) Then
                        CreationDate = reader.GetDateTime(reader.GetOrdinal("CreationDate"))
                    End If

                    If Not reader.IsDBNull(reader.GetOrdinal("StartZeroDate")) Then
                        StartZeroDate = reader.GetDateTime(reader.GetOrdinal("StartZeroDate"))
                    End If
                    If Not reader.IsDBNull(reader.GetOrdinal("StopZeroDate")) Then
                        StopZeroDate = reader.GetDateTime(reader.GetOrdinal("StopZeroDate"))
                    End If

                End While
                COnnection.Close()


                sqlQuery = "SELECT SensorID FROM dbo.Devices WHERE ID = @ID"
                COnnection = New SqlConnection(SQLFileConnectionString)
                COnnection.Open()
                mycommand = New SqlCommand(sqlQuery, COnnection)
                mycommand.Parameters.AddWithValue("@ID", coneID)
                reader = mycommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("SensorID")) Then
                        sensor_id = reader.GetString(reader.GetOrdinal("SensorID"))
                    End If
                End While
                COnnection.Close()
                sqlQuery = "SELECT CalibrationDate FROM dbo.CalFile WHERE ID = @ID"
                COnnection = New SqlConnection(SQLFileConnectionString)
                COnnection.Open()
                mycommand = New SqlCommand(sqlQuery, COnnection)
                mycommand.Parameters.AddWithValue("@ID", calFileID)
                reader = mycommand.ExecuteReader()
                While reader.Read()
                    If Not reader.IsDBNull(reader.GetOrdinal("CalibrationDate")) Then
                        ' GetString needs the column to hold text. Any other SQL type throws
                        ' InvalidCastException, and the outer Catch ends the run.
                        cal_date = reader.GetString(reader.GetOrdinal("CalibrationDate"))
                    End If
                End While
                COnnection.Close()

                Try
                    ' Both spans are in seconds times 100000, rounded to Integer; for example,
                    ' StartZeroDate 2 s after CreationDate gives 200000. CInt overflows once a
                    ' span passes about 21474 s, which a date left at DateTime.MinValue easily
                    ' exceeds. The Catch then logs the error and processing still goes ahead with
                    ' 0 for any value not yet assigned. A start before creation gives a negative
                    ' delay.
                    ZeroDellaySeconds = CInt((StartZeroDate - CreationDate).TotalSeconds * 100000)
                    ZeroDurationSeconds = CInt((StopZeroDate - StartZeroDate).TotalSeconds * 100000)

                Catch ex As Exception
                    Console.WriteLine(ex.Message)

                End Try
                ' Reached only if all four queries succeeded. In the argument list,
                ' ZeroDurationSeconds comes before ZeroDellaySeconds.
                ProcessDownloadedWirelineData(vesselname, TestProjection, [Operator], boreholeID, TestSequence, CPTStartDepth, sensor_id, cal_date, OverHead, allLines, ZeroDurationSeconds, ZeroDellaySeconds, CreationDate)


            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            If COnnection IsNot Nothing Then COnnection.Dispose()
            ChangeTxtBoxStatusLog(ex.Message + vbNewLine)

        End Try
    End Sub
End Class
