Imports System.IO

''' <summary>
''' The "tilecopy" window: after a sign-in, copies a tile folder (&lt;cache&gt;\&lt;level&gt;\&lt;column&gt;\&lt;row&gt;.png) to the
''' account's public tiles, tile/&lt;cache&gt;/&lt;level&gt;/&lt;column&gt;/&lt;row&gt;.png in the container &lt;GoUID&gt;-pub.
''' </summary>
Public Class frmTileCopy
    Private m_PubBlob As New clsPublicBlob

    Public Sub New()
        InitializeComponent()
        Me.Text = Me.Text & " " & Application.ProductVersion
        txtWebID.Text = GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
    End Sub

    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click
        Label2.Text = "Not Connected"
        ' Copying stays disabled until a connection, a matching user and the public container all
        ' succeed; a failed retry disables it again.
        butCopy.Enabled = False
        If m_PubBlob.ConnecttoAzure() Then
            m_PubBlob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)
            ' AndAlso means the public container is only created once a user was found.
            If m_PubBlob.GoUser IsNot Nothing AndAlso m_PubBlob.CreatePubContainer() Then
                Label2.Text = "Connected"
                butCopy.Enabled = True
            End If
        End If
    End Sub

    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Dim fbd As New FolderBrowserDialog
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then txtFolder.Text = fbd.SelectedPath
        fbd.Dispose()
    End Sub

    Private Sub butCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopy.Click
        ' A path that does not exist quietly does nothing.
        If Not Directory.Exists(txtFolder.Text) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The chosen folder's own name becomes the cache name: D:\Tiles\Roads gives "Roads".
        Dim sCache As String = New DirectoryInfo(txtFolder.Text).Name
        Dim nFiles As Integer = 0
        Dim dSize As Double = 0
        ' Exactly three levels are walked: level folders, their column folders, and the files in
        ' those. Files placed directly in a level folder, or in deeper folders, are not copied.
        For Each sLevel As String In Directory.GetDirectories(txtFolder.Text)
            For Each sColumn As String In Directory.GetDirectories(sLevel)
                For Each sFile As String In Directory.GetFiles(sColumn)
                    ' The value LoadTileToPub returns is summed into dSize, which the label shows
                    ' as bytes.
                    dSize += m_PubBlob.LoadTileToPub(sCache, Path.GetFileName(sLevel), Path.GetFileName(sColumn), sFile)
                    nFiles += 1
                    ' Megabytes here are 1,000,000 bytes: a dSize of 2,500,000 shows "2.50 MB".
                    Label3.Text = nFiles & " tiles, " & Format(dSize / 1000000, "0.00") & " MB"
                    ' DoEvents lets the window repaint the counter after each tile during the long
                    ' nested loop.
                    Application.DoEvents()
                Next
            Next
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
