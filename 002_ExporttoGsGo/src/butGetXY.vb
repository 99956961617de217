Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display

''' <summary>
''' Tool that shows the coordinates (map units, WGS84) and the address of the clicked map point in
''' frmGetXY.
''' </summary>
Public Class butGetXY
    Inherits ESRI.ArcGIS.Desktop.AddIns.Tool

    Private WithEvents m_frmXY As frmGetXY = Nothing
    Private m_Authorized As Boolean = False

    Public Sub New()

    End Sub

    Protected Overrides Sub OnActivate()
        MyBase.OnActivate()
        Dim auther As New frmAuthorization
        auther.CheckAuthorization()
        ' OnMouseUp checks this flag rather than authorizing again.
        m_Authorized = auther.Authorized
        If auther.Authorized Then
            If m_frmXY Is Nothing Then
                m_frmXY = New frmGetXY
                m_frmXY.TopMost = True
            End If
            m_frmXY.Show()
        Else
            Dim messager As New frmMessage
            messager.label1.Text = "Not properly authorized..."
            messager.ShowDialog()
            messager.Dispose()
            messager = Nothing
        End If
        auther.Dispose()
        auther = Nothing
    End Sub

    Protected Overrides Sub OnUpdate()
        Enabled = My.ArcMap.Application IsNot Nothing
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal arg As ESRI.ArcGIS.Desktop.AddIns.Tool.MouseEventArgs)
        MyBase.OnMouseUp(arg)
        If m_Authorized Then
            If m_frmXY Is Nothing Then
                m_frmXY = New frmGetXY
                m_frmXY.TopMost = True
            End If
            m_frmXY.Show()
            Dim pSD As IScreenDisplay = My.ArcMap.Document.ActiveView.ScreenDisplay
            Dim pP As IPoint = pSD.DisplayTransformation.ToMapPoint(arg.X, arg.Y)
            m_frmXY.UpdateXY(pP, My.ArcMap.Document)
        End If
    End Sub

    ''' <summary>
    ''' frmGetXY hides itself on close; a disposed window is made again on the next click.
    ''' </summary>
    Private Sub m_frmXY_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmXY.FormClosed
        m_frmXY = Nothing
    End Sub
End Class
