' Lets the user pick a GeoSync Go folder from a two-level tree and manage the .gse.xml files
' inside it. RadioButton2 picks the source: unchecked, FillTreeView reads Documents\GeoSync
' Go\Manager\GsGo; checked, FillTreeView2 reads Documents\GeoSync Go\SQLImport. Each node keeps
' its full folder path as Name, which selection and deletion hand to FillListview. Button1 and
' Button2 close the form and record through Cancel whether the user confirmed.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class frmPickFolder

    ''' <summary>
    ''' Starts True so closing the window any way other than Button2 reads as cancelled.
    ''' </summary>
    Private m_cancel As Boolean = True

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_cancel
        End Get
    End Property

    ''' <summary>
    ''' Top-level nodes are the project folders, and a child node is added only for a subfolder that
    ''' contains GeoSearchLayers. Any error, such as a missing root folder, is swallowed and leaves
    ''' the tree partly or wholly empty.
    ''' </summary>
    Friend Sub FillTreeView()
        Dim sFolderroot As String = ""
        Dim sFolder As String
        Dim sFolders() As String
        Dim tn As System.Windows.Forms.TreeNode
        Dim sImport As String
        Try

            sFolderroot = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            sImport = sFolderroot
            sFolderroot = sFolderroot & "\GeoSync Go\Manager\GsGo"
            sImport = sImport & "\GeoSync Go\SQLImport"
            sFolders = IO.Directory.GetDirectories(sFolderroot)
            Dim fname As String
            Dim fpath As String
            For Each sFolder In sFolders
                GetFileName(sFolder, fname, fpath)
                ' The key is the full path, read back later through Name by GetDirectories and
                ' FillListview; the text is just the folder name.
                tn = Me.TreeView1.Nodes.Add(sFolder, fname)
                tn.ImageIndex = 2
            Next
            For Each tn In Me.TreeView1.Nodes
                sFolders = IO.Directory.GetDirectories(tn.Name)
                ' Keeps the parent's label from before any info file renames it, so each info file
                ' in this folder rebuilds the label from that base.
                sImport = tn.Text
                For Each sFolder In sFolders
                    If IO.Directory.Exists(sFolder & "\GeoSearchLayers") Then
                        GetFileName(sFolder, fname, fpath)
                        Dim tn2 As System.Windows.Forms.TreeNode
                        tn2 = tn.Nodes.Add(sFolder, fname)
                        tn2.ImageIndex = 0
                        If IO.File.Exists(sFolder & "\GsGo.info.txt") Then
                            Try
                                Dim info As String
                                info = IO.File.ReadAllText(sFolder & "\GsGo.info.txt")
                                Dim ar() As String
                                ' Field 1 becomes the child label and field 0 is appended to the
                                ' parent. For example, parent "A" with "X|Y" shows child "Y" and
                                ' parent "A (X)", and a later "Z|W" gives "A (Z)", not "A (X)
                                ' (Z)". Text without a '|' makes the index fail, the inner Catch
                                ' swallows it, and both labels stay unchanged.
                                ar = info.Split("|"c)
                                tn2.Text = ar(1)
                                tn.Text = sImport & " (" & ar(0) & ")"
                            Catch ex As Exception

                            End Try
                        End If

                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same two-level layout rooted at SQLImport, but every subfolder becomes a child node, with no
    ''' GeoSearchLayers check and no info-file renaming.
    ''' </summary>
    Friend Sub FillTreeView2()
        Dim sFolderroot As String = ""
        Dim sFolder As String
        Dim sFolders() As String
        Dim tn As System.Windows.Forms.TreeNode
        Dim sImport As String
        Try

            sFolderroot = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            sFolderroot = sFolderroot & "\GeoSync Go\SQLImport"
            sFolders = IO.Directory.GetDirectories(sFolderroot)
            Dim fname As String
            Dim fpath As String
            For Each sFolder In sFolders
                GetFileName(sFolder, fname, fpath)
                tn = Me.TreeView1.Nodes.Add(sFolder, fname)
                tn.ImageIndex = 2
            Next
            For Each tn In Me.TreeView1.Nodes
                sFolders = IO.Directory.GetDirectories(tn.Name)
                sImport = tn.Text
                For Each sFolder In sFolders
                    GetFileName(sFolder, fname, fpath)
                    Dim tn2 As System.Windows.Forms.TreeNode
                    tn2 = tn.Nodes.Add(sFolder, fname)
                    tn2.ImageIndex = 0
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmPickFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_cancel = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists only files whose names end in .gse.xml in any letter case, keyed by full path, with
    ''' the last write time as a second column. After a read error the list stays empty, but
    ''' txtFolder still shows the path; an empty path leaves txtFolder unchanged.
    ''' </summary>
    Private Sub FillListview(ByVal argPath As String)
        Me.ListView1.Items.Clear()

        If argPath <> "" Then
            Try
                Dim sFiles() As String
                sFiles = IO.Directory.GetFiles(argPath)
                Dim lv As System.Windows.Forms.ListViewItem
                Dim sFile As String
                Dim fname As String
                Dim fpath As String
                For Each sFile In sFiles
                    GetFileName(sFile, fname, fpath)
                    If fname.ToLower.EndsWith(".gse.xml") Then
                        lv = Me.ListView1.Items.Add(sFile, fname, 3)
                        Dim fi As New IO.FileInfo(sFile)
                        lv.SubItems.Add(fi.LastWriteTime.ToString)
                    End If

                Next
            Catch ex As Exception

            End Try
            Me.txtFolder.Text = argPath
        End If

    End Sub


    ''' <summary>
    ''' Only child nodes fill the list, so selecting a top-level node just clears it. In SQLImport
    ''' mode the child folder itself is listed; otherwise its GeoSearchLayers subfolder is listed.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.ListView1.Items.Clear()
        If e.Node.Parent IsNot Nothing Then
            If Me.RadioButton2.Checked Then
                FillListview(e.Node.Name)
            Else
                FillListview(e.Node.Name & "\GeoSearchLayers")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes each checked file by its full-path key and ignores per-file failures. It then
    ''' relists the selected child folder by the same rule as selection, so the deleted files
    ''' disappear from the list.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            For Each item As System.Windows.Forms.ListViewItem In Me.ListView1.CheckedItems
                Dim fname As String
                fname = item.Name
                Try
                    IO.File.Delete(fname)
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception

        End Try
        If Me.TreeView1.SelectedNode IsNot Nothing Then
            If Me.TreeView1.SelectedNode.Parent IsNot Nothing Then
                If Me.RadioButton2.Checked Then
                    FillListview(Me.TreeView1.SelectedNode.Name)
                Else
                    FillListview(Me.TreeView1.SelectedNode.Name & "\GeoSearchLayers")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs on both checking and unchecking, so each toggle rebuilds the tree from the other root
    ''' and empties the file list.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Me.TreeView1.Nodes.Clear()
        Me.ListView1.Items.Clear()
        If Me.RadioButton2.Checked Then
            FillTreeView2()

        Else
            FillTreeView()
        End If
    End Sub
End Class
