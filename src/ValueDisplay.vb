' A user control that shows a caption and an integer value with a unit, optionally divided by ten,
' together with a selection frame and a Clicked event. The Value and HideValue setters and the
' Load handler each rebuild the value label through ToText. Unit and DevideByTen are used only at
' that point. CopyFrom pulls Unit and the scaling setting late-bound from another object.
Imports Microsoft.VisualBasic.PowerPacks
Friend Class ValueDisplay
    ''' <summary>
    ''' A plain auto-property: changing it does not refresh the label until Value or HideValue is
    ''' set again, and DevideByTen behaves the same way.
    ''' </summary>
    <System.ComponentModel.Category("_")> Friend Property Unit As String
    <System.ComponentModel.Category("_")> Friend Property DevideByTen As Boolean = False
    <System.ComponentModel.Category("_")> Friend Property DisplayName As String
        Get
            Return LblName.Text
        End Get
        Set(value As String)
            LblName.Text = value
        End Set
    End Property
    Dim _HideValue As Boolean = False
    <System.ComponentModel.Category("_")> Friend Property HideValue As Boolean
        Get
            Return _HideValue
        End Get
        Set(ByVal Value As Boolean)
            _HideValue = Value

            ' IIf evaluates both branches, so ToText runs even when hidden; the shown text looks
            ' like "125 A", or "12.5 A" with DevideByTen in a culture that uses a period.
            LblValue.Text = IIf(HideValue, "", ToText(_Value, True) + " " + Unit)
        End Set
    End Property
    <System.ComponentModel.Category("_")> Friend Property ImageKey As String
        Get
            Return LblValue.ImageKey
        End Get
        Set(value As String)
            LblValue.ImageKey = value
        End Set
    End Property
    <System.ComponentModel.Category("_")> Friend Property ImageList As ImageList
        Get
            Return LblValue.ImageList
        End Get
        Set(value As ImageList)
            LblValue.ImageList = value
        End Set
    End Property
    <System.ComponentModel.Category("_")> Friend Property ValueFont As Font
        Get
            Return LblValue.Font
        End Get
        Set(value As Font)
            LblValue.Font = value
        End Set
    End Property
    <System.ComponentModel.Category("_")> Friend Property Selected As Boolean
        Get
            Return Selection.Visible
        End Get
        Set(value As Boolean)
            Selection.Visible = value
        End Set
    End Property
    Dim _Value As Integer = 0
    <System.ComponentModel.Category("_")> Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            _Value = Value

            LblValue.Text = IIf(HideValue, "", ToText(_Value, True) + " " + Unit)

        End Set
    End Property
    Public Event Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' One handler covers clicks on the value label, the selection frame and the control itself,
    ''' re-raised with the control as sender; clicks on LblName are not included.
    ''' </summary>
    Private Sub Display_Click(sender As Object, e As EventArgs) Handles LblValue.Click, Selection.Click, Me.Click
        RaiseEvent Clicked(Me, e)
    End Sub

    ''' <summary>
    ''' This runs on Load, not on resize: it sizes the selection frame 7 pixels smaller than the
    ''' control and draws the first value text.
    ''' </summary>
    Private Sub Gauge_Resize(sender As Object, e As EventArgs) Handles Me.Load
        Selection.Width = Width - 7
        Selection.Height = Height - 7

        LblValue.Text = IIf(HideValue, "", ToText(_Value, True) + " " + Unit)


    End Sub


    ''' <summary>
    ''' With DevideByTen on, the value is divided by 10, and Fill pads it to one decimal digit using
    ''' the culture's separator: 120 gives 12, whose text "12" has no separator, so the separator
    ''' and "0" are added to make "12.0". 125 gives "12.5", with one digit already present, so
    ''' nothing is added.
    ''' </summary>
    Private Function ToText(ByVal Value As Integer, Optional ByVal Fill As Boolean = False) As String
        On Error Resume Next
        If DevideByTen Then
            Dim total As Double = Value / 10

            If Fill Then

                Dim ziffern As Integer = 1
                Dim teiler As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

                Dim text As String = total.ToString
                Dim pos As Integer = InStrRev(text, teiler, -1, CompareMethod.Binary)
                ' stellen is the count of digits after the last separator, or 0 when there is
                ' none.
                Dim stellen As Integer = IIf(pos = 0, 0, Len(text) - pos)

                If stellen = 0 And ziffern > 0 Then text += teiler

                ' This runs zero times when stellen already equals or exceeds ziffern.
                For i As Integer = 1 To ziffern - stellen
                    text += "0"
                Next
                Return text
            Else
                Return total.ToString
            End If

        Else
            Return Value.ToString
        End If
    End Function
    ''' <summary>
    ''' Members are accessed late-bound on Obj, and any that fail are skipped through On Error
    ''' Resume Next. The field is set directly, the label is not refreshed, and the control is made
    ''' visible.
    ''' </summary>
    Friend Sub CopyFrom(ByRef Obj As Object)
        On Error Resume Next
        Unit = Obj.Unit
        _DevideByTen = Obj.DevideByTen

        Visible = True
    End Sub

End Class
