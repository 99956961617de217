' Dialog for browsing 3D point-cloud source folders under the root path in g_Form.txt3DSource and
' choosing one to import. Button1 builds the tree from marked subfolders, and each node's Name
' holds its folder path. Selecting a node lists that folder's points files, reading point counts
' from LAS/LAZ headers. The Import and Cancel buttons set the Cancel flag before closing, so the
' caller reads Cancel afterwards to decide whether to continue.
Imports System
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Threading.Thread


Imports DotSpatial
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports Microsoft.WindowsAzure.StorageClient

Public Class frm3dSources

    ''' <summary>
    ''' Starts True, so closing the form any way other than Import reports a cancel.
    ''' </summary>
    Dim m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ListView1.Items.Clear()

        ' Both the top node and its child carry the folder path as Name, so either one resolves to
        ' the same points subfolder.
        Dim path As String = e.Node.Name & "\points"
        Dim lasVersion As String = ""
        Dim n_points As String = ""
        Dim min As String = ""
        Dim max As String = ""

        If Directory.Exists(path) Then
            Dim files() As String
            Dim file As String
            Dim info As FileInfo
            Dim h As String, lines() As String, line As String
            Dim cols() As String
            Dim ky As String

            files = Directory.GetFiles(path)
            For Each file In files
                info = New FileInfo(file)
                lasVersion = ""
                ' Reset for each file, so non-LAS files show "0" points rather than the previous
                ' file's values.
                n_points = "0"
                min = ""
                max = ""
                If file.ToLower.EndsWith(".las") Or file.ToLower.EndsWith(".laz") Then
                    h = ReadLASHeader(file, False)
                    ' Dropping LF and then splitting on CR gives one entry per header line for
                    ' both CRLF and CR line endings.
                    h = h.Replace(vbLf, "")
                    lines = h.Split(vbCr)
                    For Each line In lines
                        ' Header lines are lowercased "key: value" pairs, so the Case labels must
                        ' be lowercase to match.
                        cols = line.ToLower.Trim.Split(":")
                        ky = cols(0)
                        Select Case ky
                            Case "version major.minor" : lasVersion = cols(1).Trim
                            Case "number of point records" : n_points = cols(1).Trim
                            Case "min x y z" : min = cols(1).Trim
                            Case "max x y z" : max = cols(1).Trim
                        End Select
                    Next
                End If

                With ListView1.Items.Add(info.Name)
                    .Name = file
                    .SubItems.Add(info.LastWriteTime.ToString)
                    ' Size in decimal megabytes, e.g. 2,500,000 bytes / 1,000,000 gives "2.50 MB".
                    .SubItems.Add(Format(info.Length / 1000000, "0.00 MB"))
                    .SubItems.Add(n_points)

                End With
            Next
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ListView1.Items.Clear()
        TreeView1.Nodes.Clear()
        Dim Path3dsource As String = g_Form.txt3DSource.Text

        If IO.Directory.Exists(Path3dsource) Then
            Dim DirArray() As String = Directory.GetDirectories(Path3dsource)
            For Each strDirectory As String In DirArray

                Dim strFolder As String
                Dim strPath As String
                Call GetFileName(strDirectory, strFolder, strPath)
                ' Only folders holding this marker file get a tree node.
                If File.Exists(strDirectory & "\do_not_delete.gsgo") Then
                    Dim strTxt As String = File.ReadAllText(strDirectory & "\do_not_delete.gsgo")
                    ' Marker text is pipe-separated: the first field labels the node and the
                    ' second labels its child.
                    Dim arr() As String = strTxt.Split("|")
                    Dim ni As TreeNode = TreeView1.Nodes.Add(arr(0))
                    ni.Name = strDirectory
                    ' If the marker has no pipe, arr(1) throws and is swallowed, so the node is
                    ' added without a child.
                    Try
                        ni.Nodes.Add(strDirectory, arr(1))
                    Catch ex As Exception

                    End Try
                    If Directory.Exists(strDirectory & "\points") Then
                        Dim strPFiles() As String = Directory.GetFiles(strDirectory & "\points")
                        If strPFiles.Length > 0 Then
                            ' Image 2 flags folders whose points subfolder holds at least one
                            ' file.
                            ni.ImageIndex = 2
                        End If
                    End If

                End If
            Next
        End If
    End Sub

    Private Sub butImport_Click(sender As System.Object, e As System.EventArgs) Handles butImport.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(sender As System.Object, e As System.EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub

End Class
