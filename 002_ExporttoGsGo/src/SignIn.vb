''' <summary>
''' Toolbar button that runs an authorization check on a new authorization form, shows it modally,
''' then disposes it.
''' </summary>
Public Class SignIn
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Dim frm As frmAuthorization
        frm = New frmAuthorization
        frm.CheckAuthorization()
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub

    Protected Overrides Sub OnUpdate()

    End Sub
End Class
