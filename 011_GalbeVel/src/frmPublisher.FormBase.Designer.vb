Partial Class frmPublisher
    Inherits System.Windows.Forms.Form

End Class
