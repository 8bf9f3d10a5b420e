Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Friend WithEvents ProgressBar1 As ProgressBar
End Class
