' Handles an ArcMap add-in button click by checking authorization first; when authorized it runs
' the clsXGGeoCodeDB builder against the ArcMap application, otherwise it shows a modal message
' instead.
Imports ESRI.ArcGIS.Desktop.AddIns

''' <summary>
''' Button that starts the GeoSearch builder
''' </summary>
''' <remarks></remarks>
Public Class butGeoSearchBuilder
    Inherits Button

    Public Sub New()

    End Sub


    Protected Overrides Sub OnClick()

        Dim clsAuth As New frmAuthorization
        clsAuth.CheckAuthorization()
        If clsAuth.Authorized Then
            Dim oGeoCodeDB As clsXGGeoCodeDB
            oGeoCodeDB = New clsXGGeoCodeDB
            ' The builder receives the application through OnCreate before its OnClick is invoked.
            oGeoCodeDB.OnCreate(My.ArcMap.Application)
            oGeoCodeDB.OnClick()
            oGeoCodeDB = Nothing
        Else
            Dim sMessage As New frmMessage
            sMessage.label1.Text = "Not properly authorized..."
            sMessage.ShowDialog()
            sMessage.Dispose()
            sMessage = Nothing

        End If
        ' The authorization form is disposed on both branches.
        clsAuth.Dispose()
        clsAuth = Nothing


    End Sub

    Protected Overrides Sub OnUpdate()

    End Sub
End Class
