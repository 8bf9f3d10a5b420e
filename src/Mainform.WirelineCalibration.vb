Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serial number from the line containing "serialnumber": the text after the first '=',
    ''' upper-cased.
    ''' </summary>
    Dim Wireline_cone As String

    ''' <summary>
    ''' Line-driven state machine over a lower-cased calibration text. calmode moves 0 to 1 to 2 to
    ''' 3 at each "p10y" line, building the qc, fs and u2 gain tables in turn. It then moves 3 to 4
    ''' to 5 at each "p8x=20" line while reading the two tilt channels, and 5 to 6 at the next
    ''' "p10y". Each section therefore depends on the exact order of the blocks in the file. The
    ''' caller's array is modified in place.
    ''' </summary>
    Private Sub ProcessCalibrationData(ByVal readText As String())
        Dim calmode As Int16 'qc fs u2 kx/ky/fs/, zero fs kx/ky/fs
        Dim ixiy0 As Integer
        Dim ixiy1 As Integer
        Dim k As Integer
        ' Tables are cleared here as well as in the caller, so a direct call also starts from
        ' empty.
        WirelineQcGain.Clear()
        WirelineFsGain.Clear()
        WirelineU2Gain.Clear()
        WirelineQcSteps.Clear()
        WirelineFsSteps.Clear()
        WirelineU2Steps.Clear()
        calmode = 0
        ' Element 0 is never examined. A line without '=' that matches a keyword throws
        ' IndexOutOfRangeException, which is not caught here and ends the whole parse.
        For i = 1 To readText.Length - 1
            ' Lower-casing lets every keyword test below use lower-case literals, whatever case
            ' the stored text used.
            readText(i) = readText(i).ToLower
            If readText(i).Contains("serialnumber") Then
                Wireline_cone = readText(i).Split("=")(1).ToUpper
                Console.WriteLine(Wireline_cone)
            ElseIf readText(i).Contains("zerovalue") Then
                If calmode = 0 Then
                    Wireline_qc_zero = readText(i).Split("=")(1)
                    Console.WriteLine(Wireline_qc_zero)
                ElseIf calmode = 1 Then
                    Wireline_fs_zero = readText(i).Split("=")(1)
                    Console.WriteLine(Wireline_fs_zero)
                ElseIf calmode = 2 Then
                    Wireline_u2_zero = readText(i).Split("=")(1)
                    Console.WriteLine(Wireline_u2_zero)
                ElseIf calmode = 5 Then
                    ' After both tilt blocks, a zero value is only logged, scaled by 0.1, and not
                    ' stored.
                    Console.WriteLine((Val(readText(i).Split("=")(1)) * 0.1).ToString)
                End If
            ElseIf readText(i).Contains("p0x=0") Then
                If calmode = 5 Then
                    k = CInt(Val(readText(i + 1).Split("=")(1)))
                End If
            ElseIf readText(i).Contains("area") Then
                If calmode = 0 Then
                    Wireline_qc_area = Val(readText(i).Split("=")(1))
                ElseIf calmode = 1 Then
                    Wireline_fs_area = Val(readText(i).Split("=")(1))
                End If
            ElseIf readText(i).Contains("p10y") Then
                If calmode = 0 Then
                    ' calmode advances before the Try, so a failed qc block still moves parsing on
                    ' to fs.
                    calmode = 1
                    Try
                        Dim qc_gain As Double
                        ' Val reads only the leading number and returns 0 for non-numeric text. A
                        ' zero reading makes the ratio Infinity or NaN instead of throwing.
                        qc_gain = Val(readText(i - 18).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 19).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 19).Split("=")(1)))

                        qc_gain = Val(readText(i - 16).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 17).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 17).Split("=")(1)))

                        qc_gain = Val(readText(i - 14).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 15).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 15).Split("=")(1)))

                        qc_gain = Val(readText(i - 12).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 13).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 13).Split("=")(1)))

                        qc_gain = Val(readText(i - 10).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 11).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 11).Split("=")(1)))

                        qc_gain = Val(readText(i - 8).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 9).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 9).Split("=")(1)))

                        qc_gain = Val(readText(i - 6).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 7).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 7).Split("=")(1)))

                        qc_gain = Val(readText(i - 4).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 5).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 5).Split("=")(1)))

                        qc_gain = Val(readText(i - 2).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 3).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 3).Split("=")(1)))

                        qc_gain = Val(readText(i).Split("=")(1))
                        WirelineQcGain.Add(qc_gain, Val(readText(i - 1).Split("=")(1)) / qc_gain)
                        WirelineQcSteps.Add(Val(readText(i - 1).Split("=")(1)))

                    Catch ex As Exception
                        Console.WriteLine("gain_ch1 calculation failed")
                        Console.WriteLine(ex.Message)
                    End Try
                ElseIf calmode = 1 Then
                    Try
                        Dim fs_gain As Double
                        fs_gain = Val(readText(i - 18).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 19).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 19).Split("=")(1)))

                        fs_gain = Val(readText(i - 16).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 17).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 17).Split("=")(1)))

                        fs_gain = Val(readText(i - 14).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 15).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 15).Split("=")(1)))

                        fs_gain = Val(readText(i - 12).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 13).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 13).Split("=")(1)))

                        fs_gain = Val(readText(i - 10).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 11).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 11).Split("=")(1)))

                        fs_gain = Val(readText(i - 8).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 9).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 9).Split("=")(1)))

                        fs_gain = Val(readText(i - 6).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 7).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 7).Split("=")(1)))

                        fs_gain = Val(readText(i - 4).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 5).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 5).Split("=")(1)))

                        fs_gain = Val(readText(i - 2).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 3).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 3).Split("=")(1)))

                        fs_gain = Val(readText(i).Split("=")(1))
                        WirelineFsGain.Add(fs_gain, Val(readText(i - 1).Split("=")(1)) / fs_gain)
                        WirelineFsSteps.Add(Val(readText(i - 1).Split("=")(1)))

                    Catch ex As Exception
                        Console.WriteLine("gain_ch1 calculation failed")
                        Console.WriteLine(ex.Message)
                    End Try
                    ' Set after the Try, so the fs block advances to u2 whether or not it
                    ' completed.
                    calmode = 2
                ElseIf calmode = 2 Then
                    Try
                        Dim u2_gain As Double
                        u2_gain = Val(readText(i - 18).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 19).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 19).Split("=")(1)))

                        u2_gain = Val(readText(i - 16).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 17).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 17).Split("=")(1)))

                        u2_gain = Val(readText(i - 14).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 15).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 15).Split("=")(1)))

                        u2_gain = Val(readText(i - 12).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 13).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 13).Split("=")(1)))

                        u2_gain = Val(readText(i - 10).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 11).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 11).Split("=")(1)))

                        u2_gain = Val(readText(i - 8).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 9).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 9).Split("=")(1)))

                        u2_gain = Val(readText(i - 6).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 7).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 7).Split("=")(1)))

                        u2_gain = Val(readText(i - 4).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 5).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 5).Split("=")(1)))

                        u2_gain = Val(readText(i - 2).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 3).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 3).Split("=")(1)))

                        u2_gain = Val(readText(i).Split("=")(1))
                        WirelineU2Gain.Add(u2_gain, Val(readText(i - 1).Split("=")(1)) / u2_gain)
                        WirelineU2Steps.Add(Val(readText(i - 1).Split("=")(1)))

                    Catch ex As Exception
                        Console.WriteLine("gain_ch1 calculation failed")
                        Console.WriteLine(ex.Message)
                    End Try
                    ' calmode 3 starts the first tilt channel; the pressure tables are complete at
                    ' this point.
                    calmode = 3
                ElseIf calmode = 5 Then
                    ' After both tilt channels, a further "p10y" only changes state; no table is
                    ' built.
                    calmode = 6 'zero kz calibartions
                End If
            ElseIf readText(i).Contains("p0x=-20") Then
                If calmode = 3 Then
                    ixiy0 = CInt(Val(readText(i + 1).Split("=")(1)))
                ElseIf calmode = 4 Then
                    ixiy1 = CInt(Val(readText(i + 1).Split("=")(1)))
                End If
            ElseIf readText(i).Contains("p4x=0") Then
                If calmode = 3 Then
                    Wireline_zero_ixiy0 = CInt(Val(readText(i + 1).Split("=")(1)))
                ElseIf calmode = 4 Then
                    Wireline_zero_ixiy1 = CInt(Val(readText(i + 1).Split("=")(1)))
                End If
            ElseIf readText(i).Contains("p8x=20") Then
                ' Reaching "p8x=20" ends the first tilt block and switches the parser to the
                ' second.
                If calmode = 3 Then
                    Wireline_k_ixiy0 = 20 / (Val(readText(i + 1).Split("=")(1)) - ixiy0)
                    calmode = 4
                ElseIf calmode = 4 Then
                    Wireline_k_ixiy1 = 20 / (Val(readText(i + 1).Split("=")(1)) - ixiy1)
                    calmode = 5
                End If
            End If

        Next


    End Sub

    ''' <summary>
    ''' Loads one calibration record by ID and hands its text to ProcessCalibrationData. Any
    ''' exception, including one thrown while parsing, is reported in a message box and leaves the
    ''' tables as far as they were filled.
    ''' </summary>
    Private Sub GetCalibrationValuesFromDatabase(ByVal CalFileID As Object)
        Try
            If DBUsed = True Then
                WirelineQcGain.Clear()
                WirelineFsGain.Clear()
                WirelineU2Gain.Clear()
                WirelineQcSteps.Clear()
                WirelineFsSteps.Clear()
                WirelineU2Steps.Clear()
                Dim sqlcmd As Object
                Dim temp As String()
                Dim SQLConn As SqlConnection
                Dim SQLReader As SqlDataReader
                Dim calfiletext As String

                ' The ID is bound as a parameter rather than concatenated into the query text.
                sqlcmd = "SELECT CalFile FROM dbo.CalFile WHERE ID = @ID"

                SQLConn = New SqlConnection(SQLFileConnectionString)
                SQLConn.Open()

                Dim SqlCmd_ As New SqlCommand(sqlcmd, SQLConn)
                SqlCmd_.Parameters.AddWithValue("@ID", CalFileID)
                SQLReader = SqlCmd_.ExecuteReader()

                ' When several rows match, the last row with a non-null CalFile supplies the text.
                While SQLReader.Read()
                    If Not SQLReader.IsDBNull(SQLReader.GetOrdinal("CalFile")) Then
                        calfiletext = SQLReader.GetString(SQLReader.GetOrdinal("CalFile"))
                    End If
                End While

                SQLConn.Close()

                ' The split uses Environment.NewLine, which is CRLF on Windows, so text stored
                ' with bare LF stays one element. Since the parser skips element 0, such text
                ' would not be parsed at all.
                temp = calfiletext.ToLower.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                ProcessCalibrationData(temp)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetCalibrationValuesFromDatabase exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the check state as the strings "True" or "False" under value orcagui, creating the
    ''' root key on first use. CreateSubKey returns a writable key, so SetValue works on either
    ''' path.
    ''' </summary>
    Private Sub ChcBoxOrca_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxOrca.CheckedChanged

        Dim SubKey As RegistryKey

        SubKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If SubKey Is Nothing Then
            SubKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If

        SubKey.SetValue("orcagui", IIf(ChcBoxOrca.Checked = True, "True", "False"))
        SubKey.Close()
    End Sub

    ''' <summary>
    ''' Saves the pulses-per-cm text under a subkey named after the connected model. The model is
    ''' the text before the first space of a label containing "36-75-"; if several labels match, the
    ''' last one wins. Errors are only written to the console.
    ''' </summary>
    Private Sub BtnUpdatePulse_Click(sender As Object, e As EventArgs) Handles BtnUpdatePulse.Click

        Try
            Dim model As String
            For Each lbl As Label In ld_list
                If lbl.Text.ToLower.Contains("36-75-") Then
                    model = lbl.Text.Split(" ")(0)
                End If
            Next

            Dim SubKey As RegistryKey

            Dim subregkey As String

            subregkey = "SOFTWARE\\Geomil Equipment\\BRIRIRO-Connect\\" + model
            SubKey = Registry.CurrentUser.OpenSubKey(subregkey, True)
            If SubKey Is Nothing Then
                SubKey = Registry.CurrentUser.CreateSubKey(subregkey)
            End If
            ' PulsesPerCm is updated before the registry write, so the value in memory changes
            ' even if the write fails.
            PulsesPerCm = TxtBxPuls2cm.Text
            SubKey.SetValue("pulse2cm", TxtBxPuls2cm.Text)
            SubKey.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message + " BtnUpdatePulse_Click()")
        End Try

    End Sub


    ''' <summary>
    ''' Loads the pulses-per-cm setting saved for Device by BtnUpdatePulse_Click. When that model
    ''' has no subkey yet, it shows 23 instead. Every exception is swallowed silently.
    ''' </summary>
    Private Sub UpdateOrcaPulses2cm(ByVal Device As String)

        Try
            Dim subregkey As String

            subregkey = "SOFTWARE\\Geomil Equipment\\BRIRIRO-Connect\\" + Device
            Dim SubKey As RegistryKey
            SubKey = Registry.CurrentUser.OpenSubKey(subregkey, True)
            If SubKey Is Nothing Then
                TxtBxPuls2cm.Text = "23"
            Else
                TxtBxPuls2cm.Text = SubKey.GetValue("pulse2cm")
            End If

            PulsesPerCm = TxtBxPuls2cm.Text
            SubKey.Close()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub TxtBxRunningAvarageSize_TextChanged(sender As Object, e As EventArgs) Handles TxtBxRunningAvarageSize.TextChanged
        Dim str As String
        str = TxtBxRunningAvarageSize.Text
        Regex.IsMatch(str,
                      "[ ^ 0-9]")

    End Sub

    ''' <summary>
    ''' Converts and stores the running-average size. A conversion failure or a value below 1
    ''' lands in the Catch and shows the warning, leaving both OrcaRunningAvarage and the registry
    ''' unchanged. The registry keeps the text exactly as typed, not the converted number.
    ''' </summary>
    Private Sub BtmUpdateRunningAvarageSize_Click(sender As Object, e As EventArgs) Handles BtmUpdateRunningAvarageSize.Click
        Try
            If CShort(TxtBxRunningAvarageSize.Text) < 1 Then
                Throw New ArgumentOutOfRangeException("TxtBxRunningAvarageSize")
            End If
            OrcaRunningAvarage = CShort(TxtBxRunningAvarageSize.Text)
            Dim SubKey As RegistryKey

            SubKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If SubKey Is Nothing Then
                SubKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If

            SubKey.SetValue("orca_running_avarage", TxtBxRunningAvarageSize.Text)
            SubKey.Close()
        Catch ex As Exception
            MessageBox.Show("Running avarage size is Not allowed, it must be between 1 and 32767", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as ChcBoxOrca_CheckedChanged: the state is stored as the strings "True" or
    ''' "False", here under value MemoMode in the root key.
    ''' </summary>
    Private Sub ChcBoxMemo_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxMemo.CheckedChanged

        Dim SubKey As RegistryKey

        SubKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If SubKey Is Nothing Then
            SubKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If

        SubKey.SetValue("MemoMode", IIf(ChcBoxMemo.Checked = True, "True", "False"))
        SubKey.Close()
    End Sub
End Class
