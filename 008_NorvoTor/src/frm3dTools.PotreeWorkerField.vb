' Adds one background worker field to the form, created with each form instance.
Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this worker's events.
    ''' </summary>
    Private WithEvents m_workerpotree As New System.ComponentModel.BackgroundWorker

End Class
