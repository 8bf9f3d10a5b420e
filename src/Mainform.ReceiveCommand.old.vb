' Reports the outcome of a calibration file update by comparing a received reply with the reply
' expected for the current flag combination, then appending a timestamped line to the status log.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports SpreadsheetLight

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

#Region "BRIRIRO-E1B Flash Process Routine"
    ''' <summary>
    ''' Input that is neither the expected reply nor the literal "fail" logs nothing, and flag
    ''' combinations other than the three tested ones also log nothing.
    ''' </summary>
    Private Sub Evaluate_ee(ByVal input As String)
        ' Each branch expects a different reply string, matched whole and case-sensitively.
        If k1 And Not k2 And Not k3 Then    '100, Done
            If input = "020000000078000106A28A" Then
                ' The "H:mm" format gives unpadded 24-hour hours, for example 9:05.
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)

            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed For the sensor!!! " + vbNewLine)

            End If

        ElseIf k1 And k2 And Not k3 Then    '110, Done
            If input = "0200000000810001063EBA" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)

            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed For the sensor!!! " + vbNewLine)
            End If

        ElseIf k1 And k2 And k3 Then    '111, Done
            If input = "0200000000850001060EBB" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)

            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed for the sensor!!! " + vbNewLine)

            End If
        End If

    End Sub

#End Region


End Class
