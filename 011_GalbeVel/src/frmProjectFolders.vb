' A dialog that browses a project folder as a tree, lists the files of the chosen folder with size
' and last write time, and reports how it was closed through Cancel and Browse. FillDirs seeds the
' tree once, and each selection then adds the next level of folders, fills the list and puts the
' folder path in TextBox1. The double-click and copy handlers rebuild a full path from TextBox1
' plus the selected item's text, so they depend on that selection having happened first.
Imports System.IO
Imports System.Environment
Imports System.Data.OleDb
Imports System.ComponentModel

Public Class frmProjectFolders

    ''' <summary>
    ''' Starts True so closing the form any way other than Button2 or Button3 reads as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Private m_Browse As Boolean = False

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Friend ReadOnly Property Browse() As Boolean
        Get
            Return m_Browse
        End Get
    End Property
    Friend flagFile As Boolean = False

    ''' <summary>
    ''' Node keys are full folder paths; FillTNode, Nodes.Find and the file listing all read paths
    ''' back from Node.Name, so any added node must keep that rule.
    ''' </summary>
    Friend Sub FillDirs(ByVal argProject As String)
        Dim rootNode As TreeNode
        Dim RootDir As String
        Dim MainFileName As String
        Dim SubFileName As String
        Dim DirNode As TreeNode
        rootNode = TreeView1.Nodes.Add(argProject, "Root...")
        For Each RootDir In System.IO.Directory.GetDirectories(argProject)
            GetFileName(RootDir, MainFileName, SubFileName)
            DirNode = rootNode.Nodes.Add(RootDir, MainFileName)
            FillTNode(DirNode)
        Next
    End Sub

    ''' <summary>
    ''' Adds only direct subfolders of argNode, skipping any path already in the tree, so selecting
    ''' the same folder twice adds no duplicate children.
    ''' </summary>
    Private Sub FillTNode(ByVal argNode As TreeNode)
        Dim DIrectoryName As String
        Dim MainFileName As String
        Dim SubFileName As String
        Dim DirNode As TreeNode
        Dim tn As TreeNode()
        For Each DIrectoryName In System.IO.Directory.GetDirectories(argNode.Name)
            GetFileName(DIrectoryName, MainFileName, SubFileName)
            ' Searches the whole tree, not just argNode, because keys are unique full paths.
            tn = TreeView1.Nodes.Find(DIrectoryName, True)
            If tn.Length = 0 Then
                DirNode = argNode.Nodes.Add(DIrectoryName, MainFileName)
            End If
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim FilePath As String
        Dim item As ListViewItem
        Dim MainFileName As String
        Dim SubFileName As String
        ' Children are added before Expand so the new level shows at once.
        FillTNode(e.Node)
        e.Node.Expand()
        lsvSources.Items.Clear()

        For Each FilePath In System.IO.Directory.GetFiles(e.Node.Name)
            GetFileName(FilePath, MainFileName, SubFileName)
            item = lsvSources.Items.Add(MainFileName)

            Dim fileinfo As New System.IO.FileInfo(FilePath)
            ' Size is in decimal megabytes: 2,500,000 bytes gives 2.5, shown as "2.50MB".
            item.SubItems.Add(Format(fileinfo.Length / 1000000, "0.00MB"))
            item.SubItems.Add(fileinfo.LastWriteTime.ToString)
            item.Name = FilePath
        Next
        ' Later handlers take the folder from here, not from item.Name.
        TextBox1.Text = e.Node.Name

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        m_Cancel = False
        ' Sets both flags, so the caller sees a non-cancelled close that asks for browsing.
        m_Browse = True
        Me.Close()
    End Sub

    Private Sub lsvSources_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSources.DoubleClick
        Dim processStartInfo As System.Diagnostics.ProcessStartInfo
        Dim app As String
        ' Only the first selected item is acted on, and nothing opens at all, XML included, unless
        ' the g_CCexe file exists.
        If lsvSources.SelectedItems.Count <> 0 Then
            app = g_CCexe
            If System.IO.File.Exists(app) Then
                If lsvSources.SelectedItems(0).Text.ToLower.EndsWith(".las") Or lsvSources.SelectedItems(0).Text.ToLower.EndsWith(".laz") Or lsvSources.SelectedItems(0).Text.ToLower.EndsWith(".tif") Then
                    processStartInfo = New System.Diagnostics.ProcessStartInfo
                    ' The path is wrapped in double quotes so spaces in it stay one argument.
                    processStartInfo.Arguments = Chr(34) & TextBox1.Text & "\" & lsvSources.SelectedItems(0).Text & Chr(34)
                    processStartInfo.FileName = app
                    System.Diagnostics.Process.Start(processStartInfo)
                End If
                If lsvSources.SelectedItems(0).Text.ToLower.EndsWith(".xml") Then
                    ' The viewer is modal and is disposed as soon as it closes.
                    Dim xmlview As New frmXMLViewer
                    xmlview.SetXML(TextBox1.Text & "\" & lsvSources.SelectedItems(0).Text)
                    xmlview.ShowDialog()
                    xmlview.Dispose()
                    xmlview = Nothing
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' TextBox2 collects the .las and .laz names among the selection, e.g. a.las, b.tif, c.laz
    ''' gives "a.las,c.laz" once the trailing comma is trimmed; the send button is enabled for any
    ''' selection.
    ''' </summary>
    Private Sub lsvSources_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSources.SelectedIndexChanged
        Dim i, l As Integer
        TextBox2.Text = ""
        tlSendtoresults.Enabled = False
        If lsvSources.SelectedItems.Count > 0 Then
            tlSendtoresults.Enabled = True
            TextBox2.Text = ""
            For i = 0 To lsvSources.SelectedItems.Count - 1
                If lsvSources.SelectedItems(i).Text.ToLower.EndsWith(".las") Or lsvSources.SelectedItems(i).Text.ToLower.EndsWith(".laz") Then
                    TextBox2.Text = TextBox2.Text & lsvSources.SelectedItems(i).Text & ","
                End If
            Next
            TextBox2.Text = TextBox2.Text.TrimEnd(CChar(","))
        End If
    End Sub

    ''' <summary>
    ''' Copies only the first selected file into the project's results folder, overwriting a file of
    ''' the same name; if that folder does not exist nothing is copied and no message is shown.
    ''' </summary>
    Private Sub tlSendtoresults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlSendtoresults.Click
        Dim orignal As String
        Dim results As String
        If lsvSources.SelectedItems.Count > 0 Then
            Me.Cursor = Cursors.WaitCursor
            orignal = TextBox1.Text & "\" & lsvSources.SelectedItems(0).Text
            results = g_rootProjects & "\" & g_Project & "\" & "results"
            If Directory.Exists(results) Then
                results = results & "\" & lsvSources.SelectedItems(0).Text
                Try
                    File.Copy(orignal, results, True)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
        ' Restores the cursor whether the copy succeeded, failed or was skipped.
        Me.Cursor = Cursors.Default
    End Sub
End Class
