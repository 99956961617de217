Partial Public Class frmMediaSetup
    Inherits System.Windows.Forms.Form


    Public Property HookHelper() As ESRI.ArcGIS.Controls.IHookHelper
        Get
            Return m_HookHelper
        End Get
        Set(ByVal value As ESRI.ArcGIS.Controls.IHookHelper)
            m_HookHelper = value
        End Set
    End Property

    ''' <summary>
    ''' FormClosing fires on every close attempt, even if another handler cancels it. The refresh
    ''' uses the focus map rather than HookHelper.
    ''' </summary>
    Private Sub frmMediaSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Refresh Menu and Toolbar items if something is linked on close
        Call RefreshXGLayerswithMedia(My.ArcMap.Document.FocusMap)
    End Sub


    Private Sub frmMediaSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'CHECK MEDIA SOURCE DATABASE
        m_MediaSourcePath = GetMediaSourcePath()
        ' This runs before the save and the "\" test, so both see the adjusted path.
        m_MediaSourcePath = CheckforSlash(m_MediaSourcePath)
        ' The path is saved before the check, so the not-found value "\" is written to the setting
        ' as well.
        SaveSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", m_MediaSourcePath)
        ' Only a bare "\" counts as not found. Any other value, even a folder that does not exist,
        ' takes the found branch.
        If m_MediaSourcePath = "\" Then
            TextBox1.Text = "Media Source Database Not Found..."
            ' Cleared so a database path from an earlier load is not reused.
            m_MediaSourceDB = ""
            ToolStrip1.Enabled = False
        Else
            TextBox1.Text = m_MediaSourcePath
            ' The file name is joined with no separator, so the path must already end in "\". For
            ' example, "C:\Media\" gives "C:\Media\XGMediaSources.mdb".
            m_MediaSourceDB = m_MediaSourcePath & "XGMediaSources.mdb"
        End If
        ' Runs in both branches, so it may be called while m_MediaSourceDB is empty.
        Call GetSources()

    End Sub
End Class
