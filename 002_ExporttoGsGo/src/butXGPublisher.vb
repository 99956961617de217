Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Desktop.AddIns

Public Class butXGPublisher
  Inherits Button

  Public Sub New()
  End Sub

  Protected Overrides Sub OnClick()
        'Authorize
        Dim fAuth As New frmAuthorization
        ' Authorized is read only after CheckAuthorization has run, so this call must come first.
        fAuth.CheckAuthorization()

        ' The publisher runs only when authorization succeeded. The authorization form is disposed
        ' on both paths.
        If fAuth.Authorized = True Then
            Dim p As New clsXGPub41

            ' The publisher is handed the running ArcMap application through OnCreate before its
            ' OnClick is invoked, mirroring the call order a command normally receives.
            p.OnCreate(My.ArcMap.Application)
            p.OnClick()

            p = Nothing
        Else
            Dim fMsg As New frmMessage
            fMsg.label1.Text = "Not properly authorized..."
            ' ShowDialog blocks until the message is closed, so disposal follows only after the
            ' user dismisses it.
            fMsg.ShowDialog()
            fMsg.Dispose()
            fMsg = Nothing
        End If

        fAuth.Dispose()
        fAuth = Nothing

  End Sub

  Protected Overrides Sub OnUpdate()
  End Sub

  End Class
