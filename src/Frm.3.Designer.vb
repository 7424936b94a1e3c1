Partial Class Frm
    Inherits System.Windows.Forms.Form

End Class
