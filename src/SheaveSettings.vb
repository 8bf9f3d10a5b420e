' Lets the user edit the depth sheave's calibration on a form and turns it into factors that the
' main form uses. On load, stored values are read from a per-user registry key into fields and
' copied into the controls. Each control's change handler then parses its text back into the
' matching field. Saving, from the button or from a Yes at closing, first sets the
' distance-per-count factor and load correction on Mainform, then writes the raw fields back to
' the same key so the next load shows them again.
Imports Microsoft.Win32

Friend Class SheaveSettings
    ' Global Declarations
    Private SheaveDirection As Boolean = False ' True means that the calibration wheel is inverted, there will be a decrease in counts when lowering sensor.
    Private SheavePPR As Integer = 0 ' PPR of the calibration wheel
    Private SheaveWidth As Decimal = 0 ' Diameter of calibration wheel [mm]
    Private CableWidth As Decimal = 0 ' Diameter of depth cable [mm]

    Private SheaveLoadCorrection As Double = 0 ' Sheave load correction, should be 0.5 if the stock sheave is used. This value is experimental.

    Private Sub SheaveSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadSheaveSettings()
    End Sub

    Private Sub SheaveDirectionChckBx_CheckedChanged(sender As Object, e As EventArgs) Handles SheaveDirectionChckBx.CheckedChanged
        SheaveDirection = SheaveDirectionChckBx.Checked
    End Sub

    Private Sub SheavePPRTxtBx_TextChanged(sender As Object, e As EventArgs) Handles SheavePPRTxtBx.TextChanged
        Try
            ' Empty text makes Convert.ToInt32 throw, so the catch maps it to 0. Other unparseable
            ' text shows a message and drops the last character. Assigning Text raises this
            ' handler again, so the shortened text is reparsed: "12a" becomes "12" and sets 12.
            SheavePPR = Convert.ToInt32(SheavePPRTxtBx.Text)
        Catch ex As Exception
            If SheavePPRTxtBx.Text = "" Then
                SheavePPR = 0
            Else
                MessageBox.Show("Incorrect format, value must be an integer.")
                SheavePPRTxtBx.Text = SheavePPRTxtBx.Text.Remove(SheavePPRTxtBx.Text.Length - 1)
            End If
        End Try
    End Sub

    Private Sub SheaveWidthTxtBx_TextChanged(sender As Object, e As EventArgs) Handles SheaveWidthTxtBx.TextChanged
        Try
            ' The en-US culture makes a period the decimal separator whatever the system locale,
            ' matching how LoadSheaveSettings formats the text. Bad input is handled as in the PPR
            ' box.
            SheaveWidth = Convert.ToDecimal(SheaveWidthTxtBx.Text, New System.Globalization.CultureInfo("en-US"))
        Catch ex As Exception
            If SheaveWidthTxtBx.Text = "" Then
                SheaveWidth = 0
            Else
                MessageBox.Show("Incorrect format, value must be a decimal.")
                SheaveWidthTxtBx.Text = SheaveWidthTxtBx.Text.Remove(SheaveWidthTxtBx.Text.Length - 1)
            End If
        End Try
    End Sub

    Private Sub CableWidthTxtBx_TextChanged(sender As Object, e As EventArgs) Handles CableWidthTxtBx.TextChanged
        Try
            ' Uses the same parse-or-trim rule as the sheave width, giving 0 for an empty box.
            CableWidth = Convert.ToDecimal(CableWidthTxtBx.Text, New System.Globalization.CultureInfo("en-US"))
        Catch ex As Exception
            If CableWidthTxtBx.Text = "" Then
                CableWidth = 0
            Else
                MessageBox.Show("Incorrect format, value must be a decimal.")
                CableWidthTxtBx.Text = CableWidthTxtBx.Text.Remove(CableWidthTxtBx.Text.Length - 1)
            End If
        End Try
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        ConvertAndSave()
    End Sub

    ''' <summary>
    ''' Distance per count is the circumference through the cable's centre, pi times the sum of
    ''' sheave and cable diameters converted to metres, divided by counts per turn. With the
    ''' defaults of 1010 mm, 16 mm and 5 PPR, that is pi × 1.026 / 5 ≈ 0.6447 m per count.
    ''' </summary>
    Private Sub ConvertAndSave()
        If SheaveDirection = True Then
            ' An inverted wheel counts down while lowering, so the factor is negated (≈ −0.6447
            ' with the defaults).
            Mainform.SheaveConversionFactorDistance = -1 * (Math.PI * ((Convert.ToDouble(CableWidth) * 0.001) + (Convert.ToDouble(SheaveWidth) * 0.001)) / SheavePPR)
        Else
            Mainform.SheaveConversionFactorDistance = Math.PI * ((Convert.ToDouble(CableWidth) * 0.001) + (Convert.ToDouble(SheaveWidth) * 0.001)) / SheavePPR
        End If

        ' The load correction is passed through unchanged; only the distance factor is derived.
        Mainform.SheaveLoadConversionFactor = SheaveLoadCorrection

        ' Only the raw inputs are stored, not the computed factor, so LoadSheaveSettings can
        ' refill the controls from them.
        SaveSheaveSettings()
    End Sub

    Private Sub LoadSheaveSettings()
        ' Loads sheave settings from the registry
        Dim rk As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Geomil Equipment\\BRIRIRO-Connect", True) ' Open registry, writable

        ' Read values and set them to defaults
        SheaveDirection = rk.GetValue("SheaveDirection", "False")
        ' GetValue returns its second argument when the value is absent. A first run therefore
        ' gets 5 PPR, a 1010 mm sheave, a 16 mm cable and a 0.5 correction. Results are converted
        ' implicitly to each field's type, including the string "False" to a Boolean.
        SheavePPR = rk.GetValue("SheavePPR", 5)
        SheaveWidth = rk.GetValue("SheaveWidth", 1010)
        CableWidth = rk.GetValue("CableWidth", 16)
        SheaveLoadCorrection = rk.GetValue("SheaveLoadCorrection", 0.5)

        ' Close
        rk.Close()

        ' Set textboxes
        SheaveDirectionChckBx.Checked = SheaveDirection
        ' Writing the controls raises their change handlers, which parse the same text back into
        ' the fields, so the en-US formatting must match the en-US parsing.
        SheavePPRTxtBx.Text = SheavePPR
        SheaveWidthTxtBx.Text = SheaveWidth.ToString(New System.Globalization.CultureInfo("en-US"))
        CableWidthTxtBx.Text = CableWidth.ToString(New System.Globalization.CultureInfo("en-US"))
        SheaveFormulaTxtBx.Text = SheaveLoadCorrection.ToString(New System.Globalization.CultureInfo("en-US"))
    End Sub

    Private Sub SaveSheaveSettings()
        ' Saves sheave settings in the registry
        Dim rk As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Geomil Equipment\\BRIRIRO-Connect", True) ' Open registry, writable

        ' Set values 
        If rk.GetValue("SheaveDirection") Is Nothing Then
            rk.SetValue("SheaveDirection", SheaveDirection)
        Else
            rk.SetValue("SheaveDirection", SheaveDirection)
        End If

        If rk.GetValue("SheavePPR") Is Nothing Then
            ' SetValue creates or overwrites the value. An Integer is stored as a DWORD, while the
            ' Boolean, Decimal and Double fields are stored as their string form.
            rk.SetValue("SheavePPR", SheavePPR)
        Else
            rk.SetValue("SheavePPR", SheavePPR)
        End If

        If rk.GetValue("SheaveWidth") Is Nothing Then
            rk.SetValue("SheaveWidth", SheaveWidth)
        Else
            rk.SetValue("SheaveWidth", SheaveWidth)
        End If

        If rk.GetValue("CableWidth") Is Nothing Then
            rk.SetValue("CableWidth", CableWidth)
        Else
            rk.SetValue("CableWidth", CableWidth)
        End If

        If rk.GetValue("SheaveLoadCorrection") Is Nothing Then
            rk.SetValue("SheaveLoadCorrection", SheaveLoadCorrection)
        Else
            rk.SetValue("SheaveLoadCorrection", SheaveLoadCorrection)
        End If

        'Close the reg
        rk.Close()
    End Sub

    Private Sub SheaveSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim Result1 As DialogResult
        ' Yes recomputes the factors and saves, No closes without saving, and Cancel sets e.Cancel
        ' so the form stays open.
        Result1 = MessageBox.Show("Do you want to save the latest settings", "Recent Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
        If Result1 = DialogResult.Yes Then
            ConvertAndSave()
        ElseIf Result1 = DialogResult.No Then

        ElseIf Result1 = DialogResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    Private Sub SheaveFormulaTxtBx_TextChanged(sender As Object, e As EventArgs) Handles SheaveFormulaTxtBx.TextChanged
        Try
            ' The text is parsed as a Decimal with the en-US culture, then converted to Double, so
            ' the period separator applies here as in the width boxes.
            SheaveLoadCorrection = Convert.ToDouble(Convert.ToDecimal(SheaveFormulaTxtBx.Text, New System.Globalization.CultureInfo("en-US")))
        Catch ex As Exception
            If SheaveFormulaTxtBx.Text = "" Then
                SheaveLoadCorrection = 0
            Else
                MessageBox.Show("Incorrect format, value must be a decimal.")
                SheaveFormulaTxtBx.Text = SheaveFormulaTxtBx.Text.Remove(SheaveFormulaTxtBx.Text.Length - 1)
            End If
        End Try
    End Sub
End Class
