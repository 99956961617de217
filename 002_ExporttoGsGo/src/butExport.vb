''' <summary>
''' Export toolbar button, enabled only while the ArcMap application exists. On click it runs the
''' authorization check and, when authorized, clears the active map tool and opens the export dialog
''' modally; otherwise it shows a message form. Every form created is disposed afterwards.
''' </summary>
Public Class butExport
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()

        Dim frmAuth = New frmAuthorization
        frmAuth.CheckAuthorization()
        If frmAuth.Authorized = True Then
            My.ArcMap.Application.CurrentTool = Nothing
            Dim frm = New frmExport
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing
        Else
            Dim frm As frmMessage
            frm = New frmMessage
            frm.label1.Text = "Not properly authorized..."
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing

        End If
        frmAuth.Dispose()
        frmAuth = Nothing

    End Sub

    Protected Overrides Sub OnUpdate()
        Enabled = My.ArcMap.Application IsNot Nothing
    End Sub
End Class
