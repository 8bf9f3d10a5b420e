Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnReset As System.Windows.Forms.Button
End Class
