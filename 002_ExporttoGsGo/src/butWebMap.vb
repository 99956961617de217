Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display

''' <summary>
''' Tool that opens the web maps (frmWebMap) and centres them on the clicked map point.
''' </summary>
Public Class butWebMap
    Inherits ESRI.ArcGIS.Desktop.AddIns.Tool

    ''' <summary>
    ''' Holds at most one web map window at a time; it is built on first need and cleared when it
    ''' closes.
    ''' </summary>
    Private WithEvents m_frmWeb As frmWebMap = Nothing
    ''' <summary>
    ''' Stays False until an activation passes authorization, so clicks before then do nothing.
    ''' </summary>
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
            ShowWebMap()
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

    ''' <summary>
    ''' An open window is reused; only a new window gets a hook to ArcMap and a StartMap call.
    ''' </summary>
    Private Sub ShowWebMap()
        If m_frmWeb Is Nothing Then
            Dim pHook As New ESRI.ArcGIS.Controls.HookHelperClass
            pHook.Hook = My.ArcMap.Application
            m_frmWeb = New frmWebMap
            m_frmWeb.StartMap(pHook)
            m_frmWeb.TopMost = True
        End If
        m_frmWeb.Show()
    End Sub

    Protected Overrides Sub OnUpdate()
        Enabled = My.ArcMap.Application IsNot Nothing
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal arg As ESRI.ArcGIS.Desktop.AddIns.Tool.MouseEventArgs)
        MyBase.OnMouseUp(arg)
        If m_Authorized Then
            ShowWebMap()
            ' The click's pixel position is turned into map coordinates through the active view's
            ' display transformation.
            Dim pSD As IScreenDisplay = My.ArcMap.Document.ActiveView.ScreenDisplay
            Dim pP As IPoint = pSD.DisplayTransformation.ToMapPoint(arg.X, arg.Y)
            ' ShowWebMap has just run, so m_frmWeb is set here even if the window was closed.
            m_frmWeb.GetMapPnt(pP)
        End If
    End Sub

    ''' <summary>
    ''' Disposing and clearing the field makes the next ShowWebMap build and start a fresh window.
    ''' </summary>
    Private Sub m_frmWeb_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmWeb.FormClosed
        m_frmWeb.Dispose()
        m_frmWeb = Nothing
    End Sub
End Class
