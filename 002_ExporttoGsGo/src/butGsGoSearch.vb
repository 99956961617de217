' Shows a single search form from a toolbar button, but only after an authorization check passes;
' otherwise a modal message dialog is shown. The form is created on the first authorized click and
' reused afterwards. Because the field is declared WithEvents, closing the form runs the handler
' below. That handler disposes the form and clears the field, so the next click builds a new one.
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class butGsGoSearch
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private WithEvents m_frmGeoSearch As frmGeoSearch = Nothing

    Public Sub New()

    End Sub
    Protected Overrides Sub OnClick()
        Dim lvarfrmRegisteration As New frmAuthorization
        lvarfrmRegisteration.CheckAuthorization()
        If lvarfrmRegisteration.Authorized = True Then
            If m_frmGeoSearch Is Nothing Then
                m_frmGeoSearch = New frmGeoSearch
            End If
            m_frmGeoSearch.Show()
        Else
            Dim lvarmessage As New frmMessage
            lvarmessage.label1.Text = "Not properly authorized..."
            lvarmessage.ShowDialog()
            lvarmessage.Dispose()
            lvarmessage = Nothing
        End If
        lvarfrmRegisteration.Dispose()
        lvarfrmRegisteration = Nothing


    End Sub
    Protected Overrides Sub OnUpdate()

    End Sub


    ''' <summary>
    ''' Errors during teardown are swallowed so that closing the form never raises into the host
    ''' application.
    ''' </summary>
    Private Sub m_frmGeoSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles m_frmGeoSearch.FormClosing
        Try
            m_frmGeoSearch.CloseSearch()
            m_frmGeoSearch.Dispose()
            m_frmGeoSearch = Nothing
        Catch ex As Exception

        End Try
    End Sub

End Class
