Partial Class Mainform
    Inherits System.Windows.Forms.Form

End Class
