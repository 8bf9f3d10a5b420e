' Reads a calibration text file picked through OpenFileDialog1 and writes its values into the
' caller's ByRef variables: a serial number, three zero values, three channel gains, and a zero
' and a slope for each of two tilt axes. The file is scanned once, line by line. A stage counter
' moves forward as certain key lines are passed, so a repeated key such as "zerovalue" or "p10y"
' fills a different output in each section. Outputs whose keys are never met keep the values the
' caller passed in.
Imports System.Management
Imports System.IO
Imports GeomilMemo
Imports SpreadsheetLight
Imports SpreadsheetLight.SLConstants
Imports System.IO.Ports

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values are taken as the text after the first "=" on a line; a matched line without "=" makes
    ''' Split(...)(1) throw, and that is caught only inside the gain Try blocks.
    ''' </summary>
    Private Sub OrcaWirelineCalFileDecomposition(ByRef _Active_cone As String, ByRef _qc_zero As String, ByRef _fs_zero As String, ByRef _u_zero As String, ByRef _gain_ch0 As Double, ByRef _gain_ch1 As Double, ByRef _gain_ch2 As Double, ByRef _zero_ixiy0 As Integer, ByRef _zero_ixiy1 As Integer, ByRef _k_ixiy0 As String, ByRef _k_ixiy1 As String)


        ' Stage counter: 0 to 2 are the qc, fs and u channels, 3 and 4 are tilt axes 0 and 1, and
        ' 5 onward is a later section whose results are only printed.
        Dim _regimetode As Short
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        If (result = DialogResult.OK) Then
            Dim paths() As String = File.ReadAllLines(OpenFileDialog1.FileName)
            Dim _ixiy_0_keff1 As Integer
            Dim _ixiy_1_keff1 As Integer
            Dim _ixiy_0_k_ixiy As Integer
            'kode perintah selanjutnya, karena loop dimulai dari 1
            _regimetode = 0

            ' Key tests run in ElseIf order, so a line is handled by the first key it contains,
            ' compared in lower case.
            For j As Integer = 1 To paths.Length - 1


                If paths(j).ToLower.Contains("serialnumber") Then
                    _Active_cone = paths(j).Split("=")(1)
                    Console.WriteLine(_Active_cone)
                ElseIf paths(j).ToLower.Contains("zerovalue") Then
                    If _regimetode = 0 Then
                        _qc_zero = paths(j).Split("=")(1)
                        Console.WriteLine(_qc_zero)

                    ElseIf _regimetode = 1 Then
                        _fs_zero = paths(j).Split("=")(1)
                        Console.WriteLine(_fs_zero)


                    ElseIf _regimetode = 2 Then
                        _u_zero = paths(j).Split("=")(1)
                        Console.WriteLine(_u_zero)

                    ElseIf _regimetode = 5 Then
                        Console.WriteLine((Val(paths(j).Split("=")(1)) * 0.1).ToString)

                    End If
                ElseIf paths(j).ToLower.Contains("p0x=0") Then
                    If _regimetode = 5 Then
                        ' Keys starting with p0x, p1x or p2x read their number from the following
                        ' line, so such a key on the last line raises an uncaught
                        ' IndexOutOfRangeException.
                        _ixiy_0_k_ixiy = CInt(Val(paths(j + 1).Split("=")(1)))
                    End If
                ElseIf paths(j).ToLower.Contains("p10y") Then
                    ' Each p10y line closes one channel section and advances the stage.
                    If _regimetode = 0 Then
                        _regimetode = 1
                        Try
                            ' Gain is the value on the line before divided by the p10y value, for
                            ' example 50 / 1000 = 0.05. Val yields Double, so a zero divisor gives
                            ' Infinity or NaN rather than an exception.
                            _gain_ch0 = Val(paths(j - 1).Split("=")(1)) / Val(paths(j).Split("=")(1))

                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")
                            Console.WriteLine(ex.Message)
                        End Try

                    ElseIf _regimetode = 1 Then

                        Try
                            _gain_ch1 = Val(paths(j - 1).Split("=")(1)) / Val(paths(j).Split("=")(1))

                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")
                            Console.WriteLine(ex.Message)
                        End Try

                        _regimetode = 2

                    ElseIf _regimetode = 2 Then
                        Try
                            _gain_ch2 = Val(paths(j - 1).Split("=")(1)) / Val(paths(j).Split("=")(1))

                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")
                            Console.WriteLine(ex.Message)
                        End Try

                        _regimetode = 3
                    ElseIf _regimetode = 5 Then
                        Dim _gain_chx As Double
                        Try
                            _gain_chx = (Val(paths(j - 1).Split("=")(1)) * 10) / (Val(paths(j).Split("=")(1)) - _ixiy_0_k_ixiy)

                        Catch ex As Exception
                            Console.WriteLine("gain_ch1 calculation failed")
                            Console.WriteLine(ex.Message)
                        End Try

                        _regimetode = 6

                    End If
                ElseIf paths(j).ToLower.Contains("p0x=-20") Then
                    ' Stores the raw tilt reading at -20 for the current axis; it is the base for
                    ' the slope computed at the p2x=20 line.
                    If _regimetode = 3 Then
                        _ixiy_0_keff1 = CInt(Val(paths(j + 1).Split("=")(1)))
                    ElseIf _regimetode = 4 Then
                        _ixiy_1_keff1 = CInt(Val(paths(j + 1).Split("=")(1)))
                    End If
                ElseIf paths(j).ToLower.Contains("p1x=0") Then
                    If _regimetode = 3 Then
                        _zero_ixiy0 = CInt(Val(paths(j + 1).Split("=")(1)))

                    ElseIf _regimetode = 4 Then
                        _zero_ixiy1 = CInt(Val(paths(j + 1).Split("=")(1)))

                    End If
                ElseIf paths(j).ToLower.Contains("p2x=20") Then
                    If _regimetode = 3 Then
                        ' Slope is 20 divided by the rise from the -20 reading; for example,
                        ' readings of 100 and 500 give 20 / 400 = 0.05. Storing it moves the stage
                        ' to axis 1.
                        _k_ixiy0 = CStr(20 / (Val(paths(j + 1).Split("=")(1)) - _ixiy_0_keff1))
                        _regimetode = 4
                    ElseIf _regimetode = 4 Then
                        _k_ixiy1 = CStr(20 / (Val(paths(j + 1).Split("=")(1)) - _ixiy_1_keff1))
                        _regimetode = 5
                    End If

                End If
            Next
        ElseIf result = DialogResult.Cancel Then
            ' Cancel leaves every ByRef output unchanged.
            Console.WriteLine("exit")
        End If

    End Sub

End Class
