Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

End Class
