''' <summary>
''' A form that lets a signed-in account browse its server workspaces, projects and point clouds,
''' and upload a locally published point cloud into the chosen workspace and project. SetAccountUser
''' has to run before LoadWorkspacesProjects, which fills the workspace string and the parallel
''' project and id lists that the drop-downs read. Changing either combo clears the point cloud
''' list, and choosing a project runs the refresh, which also records the workspace and project id
''' that the upload button stamps on the new cloud record. The upload then hands the selected
''' publish file to a background worker that copies the whole point cloud folder tree, reporting
''' progress to the form.
''' </summary>
Public Class frmCloudManager
    ''' <summary>
    ''' Comma-separated workspace names, taken from the matching user record.
    ''' </summary>
    Dim m_Workspaces As String = ""
    ''' <summary>
    ''' Entries have the form "workspace|name" and line up index for index with m_PIds.
    ''' </summary>
    Dim m_Projects As New List(Of String)
    Dim m_PIds As New List(Of String)
    ''' <summary>
    ''' Set by the point cloud refresh and read by the upload, so an upload uses whatever the last
    ''' refresh resolved.
    ''' </summary>
    Dim m_Workspace As String = ""
    Dim m_PID As String = ""
    Dim m_Account As String = ""
    Dim m_User As String = ""
    Dim m_IsAuthorized As Boolean = False

    ''' <summary>
    ''' Both values must be set before LoadWorkspacesProjects, which filters users and names the
    ''' container by them.
    ''' </summary>
    Friend Sub SetAccountUser(ByVal argAccount As String, ByVal argUser As String)
        m_Account = argAccount
        m_User = argUser
    End Sub
    Private Sub butRefreshLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboLocalProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboLocalProject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Queries the account's users for this user's workspaces, ensures the account container
    ''' exists, then reads every blob under "projects" and records its workspace, name and id from
    ''' the blob metadata.
    ''' </summary>
    Friend Sub LoadWorkspacesProjects()


        Dim ag As New clsGeoSyncCloud
        ag.ConnecttoGeoSyncAzure()
        Dim user As User

        'add server workspaces for users's account
        '===========================================
        For Each user In ag.QueryGeoSyncUsers(m_Account)
            ' If several rows match, the last one wins; if none matches, m_Workspaces keeps its
            ' previous value.
            If user.RowKey = m_User Then
                m_Workspaces = user.Workspaces
            End If
        Next
        ag.CreateGeoSyncContainer(m_Account)

        'add server projects
        '=======================================

        Dim object_blobs As List(Of GoCloudBlob) = ag.QueryBlobsGeoSync("projects")
        Dim blob As GoCloudBlob
        For Each blob In object_blobs
            ' Metadata is only populated after FetchAttributes, so reading it before this call
            ' would give nothing.
            blob.Blob.FetchAttributes()
            Dim workspace As String = blob.Blob.Metadata("workspace")
            Dim pname As String = blob.Blob.Metadata("name")
            Dim pid As String = blob.Blob.Metadata("id")
            ' Keeps the entry in two parts for later Split calls, e.g. workspace "north" with no
            ' name gives "north|".
            If pname Is Nothing Then pname = ""
            m_Projects.Add(workspace + "|" + pname)
            m_PIds.Add(pid)
        Next

        ag = Nothing

    End Sub

    Private Sub cboWorkspace_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWorkspace.DropDown
        cboWorkspace.Items.Clear()

        ' An empty workspace string splits into a single empty item, so the list then shows one
        ' blank entry.
        Dim workspaces() As String = m_Workspaces.Split(",")
        Dim workspace As String

        For Each workspace In workspaces
            cboWorkspace.Items.Add(workspace)
        Next

    End Sub

    Private Sub cboWorkspace_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWorkspace.SelectedIndexChanged
        ' Mono raises no TextChanged when a list pick changes the text.
        cboWorkspace_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' A different workspace makes the loaded project names and the listed point clouds stale, so
    ''' both are emptied.
    ''' </summary>
    Private Sub cboWorkspace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWorkspace.TextChanged
        cboProject.Items.Clear()
        ListView2.Items.Clear()
    End Sub

    Private Sub cboProject_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.DropDown
        cboProject.Items.Clear()

        Dim workspace As String = cboWorkspace.Text

        ' "global" is always offered; the refresh resolves it to the id "global" when no stored
        ' project matches.
        cboProject.Items.Add("global")

        Dim project As String

        For Each project In m_Projects
            Dim projectNames() As String = project.Split("|")

            ' The trailing "|" stops prefix clashes: workspace "north" matches "north|site1" but
            ' not "northeast|site1". Matching ignores case.
            If project.ToLower.StartsWith(workspace.ToLower + "|") Then
                cboProject.Items.Add(projectNames(1))
            End If

        Next
    End Sub

    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        ' Mono raises no TextChanged when a list pick changes the text.
        cboProject_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Any non-empty project text queries the server again; empty text disables the split
    ''' container.
    ''' </summary>
    Private Sub cboProject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.TextChanged
        If cboProject.Text <> "" Then

            ListView2.Items.Clear()
            tlRefreshPointClouds_Click(tlRefreshPointClouds, New System.EventArgs)
            SplitContainer1.Enabled = True
        Else
            SplitContainer1.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Uploads the files directly in argFolder under argRoot, then each subdirectory found by
    ''' clsSearchDirs under argRoot plus its relative path, with forward slashes.
    ''' </summary>
    Private Sub UploadFolder(ByVal argFolder As String, ByVal argRoot As String)
        Dim ag As New clsGeoSyncCloud
        ag.ConnecttoGeoSyncAzure()
        ag.CreateGeoSyncContainer(m_Account)

        Dim d As String() = IO.Directory.GetFiles(argFolder)
        For Each filename As String In d
            ag.UploadTo3dPnts(argRoot.Replace("\", "/"), filename, "", "", False)
        Next

        Dim pCount As Integer = 0
        Dim dir As New clsSearchDirs
        dir.SearchDirs(argFolder)
        For Each dirname As String In dir.DirList

            ' Progress is taken before each directory, so with four directories it reports 0, 25,
            ' 50 and 75. An empty directory list skips the loop, so there is no division by zero.
            m_workerPotreeUpload.ReportProgress((pCount / dir.DirList.Count) * 100)

            ' E.g. folder "C:\x\abc" and directory "C:\x\abc\data\r" give "\data\r", then "data\r"
            ' after trimming, uploaded as "pointclouds/abc/data/r". The result is lowercase.
            Dim shortdir As String = dirname.ToLower.Replace(argFolder.ToLower, "")

            shortdir = shortdir.TrimStart("\"c, "/"c)

            d = IO.Directory.GetFiles(dirname)
            For Each filename As String In d
                ag.UploadTo3dPnts(argRoot.Replace("\", "/") & "/" & shortdir.Replace("\", "/"), filename, "", "", False)
            Next
            pCount += 1
        Next

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private WithEvents m_workerPotreeUpload As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Runs on a worker thread: for each publish file it reads the "pointcloud" value from the
    ''' first row of the first table and uploads the matching folder beneath the "server" path built
    ''' from GetFileName's second output.
    ''' </summary>
    Private Sub m_workerPotreeUpload_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerPotreeUpload.DoWork

        Dim d, dataroot As String
        GetFileName(g_rootProjects, d, dataroot)
        Dim d1 As String = dataroot & "server"

        Dim fileList As List(Of ListViewItem) = CType(e.Argument, List(Of ListViewItem))
        Dim pointcloud As String

        For Each fileItem As ListViewItem In fileList
            Dim ds As New DataSet
            ds.ReadXml(fileItem.Name, XmlReadMode.ReadSchema)

            pointcloud = ds.Tables(0).Rows(0)("pointcloud")
            UploadFolder(d1 & "\pointclouds\" & pointcloud, _
                         "pointclouds\" & pointcloud.ToLower)

            ds.Dispose() : ds = Nothing
        Next


    End Sub

    Private Sub m_workerPotreeUpload_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles m_workerPotreeUpload.ProgressChanged
        ' Raised on the UI thread, so the progress bar can be set here.
        ProgressBar1.Value = e.ProgressPercentage

    End Sub

    ''' <summary>
    ''' Exceptions thrown in DoWork arrive here as e.Error; the button is re-enabled and the status
    ''' label reset whether or not the run failed.
    ''' </summary>
    Private Sub m_workerPotreeUpload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerPotreeUpload.RunWorkerCompleted
        tlUploadPointClouds.Enabled = True
        If e.Error IsNot Nothing Then MessageBox.Show(e.Error.Message)
        ProgressBar1.Value = 0
        labWaiting.Text = "Waiting..."
        labWaiting.ForeColor = Color.Black
    End Sub

    Private Sub frmCloudManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One root per local project (Name: its folder); AfterSelect lists its 3dviewer publish files.
        For Each folder As String In IO.Directory.GetDirectories(g_rootProjects)
            ' The node key holds the full folder path, which AfterSelect reads back as the node's
            ' Name.
            TreeView1.Nodes.Add(folder, IO.Path.GetFileName(folder))
        Next
    End Sub

    ''' <summary>
    ''' Finds the id of the project whose workspace and name both match the combos, ignoring case.
    ''' When several match, the last one wins.
    ''' </summary>
    Private Sub tlRefreshPointClouds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlRefreshPointClouds.Click
        ListView2.Items.Clear()

        Dim ag As New clsGeoSyncCloud
        ag.ConnecttoGeoSyncAzure()

        Dim project_id As String = "global"

        Dim points As List(Of PointCloud) = ag.QueryGeoSyncPointclouds(m_Account)


        'add pointclouds to listview 
        '=====================================
        For n As Integer = 0 To m_Projects.Count - 1
            ' This matches the workspace and project name of the entry, as shown in the project
            ' drop-down. "global" stays when nothing matches.
            Dim projectNames() As String = m_Projects(n).Split("|")
            If projectNames(0).ToLower = cboWorkspace.Text.ToLower AndAlso projectNames(1).ToLower = cboProject.Text.ToLower Then
                project_id = m_PIds(n)
            End If
        Next

        m_Workspace = cboWorkspace.Text
        ' Saved for the upload button, which assigns these values to the point cloud it registers.
        m_PID = project_id


        For Each point As PointCloud In points
            If point.Workspace.ToLower = cboWorkspace.Text.ToLower Then

                ' Clouds without a project appear only under "global"; others must have a
                ' lowercased project equal to the resolved id.
                If point.Project Is Nothing Then
                    If m_PID = "global" Then
                        Dim fe As ListViewItem = ListView2.Items.Add(point.Name)
                        fe.Tag = point
                    End If
                Else
                    If point.Project.ToLower = project_id Then
                        Dim fe As ListViewItem = ListView2.Items.Add(point.Name)
                        fe.Tag = point
                    End If
                End If
            End If
        Next

        ag = Nothing


    End Sub

    ''' <summary>
    ''' Root nodes load their publish-file children once, guarded by the empty Nodes check, so
    ''' reselecting does not add duplicates. Child nodes show the file's metadata row.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim nSel As TreeNode = e.Node

        Select Case nSel.Level

            Case 0
                If (nSel.Nodes.Count = 0) Then
                    Dim folder As String = nSel.Name & "\3dviewer"
                    If IO.Directory.Exists(folder) Then
                        Dim files() As String = IO.Directory.GetFiles(folder, "*.publish.xml")
                        For Each filename As String In files

                            Dim fname, fpath As String
                            GetFileName(filename, fname, fpath)

                            Dim fileNode As Windows.Forms.TreeNode = nSel.Nodes.Add(fname)
                            ' The full path is kept in Name so that selecting the node and
                            ' uploading can open the file.
                            fileNode.Name = filename
                        Next
                    End If
                End If
            Case 1
                DataGridView1.DataSource = Nothing

                Dim xmlFile As String = e.Node.Name

                Dim ds As New DataSet
                ds.ReadXml(xmlFile, XmlReadMode.ReadSchema)

                Dim dtMetadata As System.Data.DataTable = ds.Tables("metadata")

                Dim dt As New System.Data.DataTable
                dt.Columns.Add("Column")
                dt.Columns.Add("Value")

                Dim dtR As DataRow = dtMetadata.Rows(0)

                For Each fld As DataColumn In dtMetadata.Columns
                    Dim dt_row As DataRow = dt.Rows.Add
                    ' Column captions lose every "meta", e.g. "metacount" shows as "count".
                    dt_row(0) = fld.Caption.Replace("meta", "")
                    dt_row(1) = dtR(fld.Caption).ToString
                Next

                DataGridView1.DataSource = dt
        End Select
    End Sub

    ''' <summary>
    ''' Runs only when both combos have text and a publish file (a level-1 node) is selected.
    ''' </summary>
    Private Sub tlUploadPointClouds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlUploadPointClouds.Click

        If cboProject.Text = "" Then
            Exit Sub
        ElseIf cboWorkspace.Text = "" Then
            Exit Sub
        ElseIf TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Level = 0 Then
            Exit Sub
        End If

        Dim imageFolder, dataroot As String
        GetFileName(g_rootProjects, imageFolder, dataroot)
        Dim imageFolder1 As String = dataroot & "server"

        Dim fileList As New List(Of ListViewItem)

        ' Disabled until RunWorkerCompleted; the Catch below re-enables it if anything fails
        ' before the worker starts, then rethrows.
        tlUploadPointClouds.Enabled = False
        Try
        Dim ag As New clsGeoSyncCloud
        ag.ConnecttoGeoSyncAzure()

        Dim nSel As Windows.Forms.TreeNode = TreeView1.SelectedNode
        Dim fe As New ListViewItem(nSel.Text)
        fe.Name = nSel.Name
        fileList.Add(fe)

        Dim ds As New DataSet
        ds.ReadXml(nSel.Name, XmlReadMode.ReadSchema)

        Dim pointcloud As String = ds.Tables(0).Rows(0)("pointcloud")
        Dim description As String = ds.Tables(0).Rows(0)("descriptions")
        Dim count As String = ds.Tables("metadata").Rows(0)("count").ToString

        ' Registration and the publish-file upload happen only while connected, yet the folder
        ' upload worker is started either way.
        If ag.IsGeoSyncConnected Then
            ag.GeoSync_AddPointCloud(m_Account, pointcloud, count, description)

            ' The new record is read back so its workspace and project can be set and saved.
            Dim q As PointCloud = ag.QueryGeoSyncPointcloud(m_Account, pointcloud)
            q.Workspace = m_Workspace
            q.Project = m_PID

            ag.UpdateGeoSyncPointcloud(q)

            ag.CreateGeoSyncContainer(m_Account)
            ' The publish file goes to the same lowercased "pointclouds/<name>" root that the
            ' worker fills with the folder contents.
            ag.UploadTo3dPnts("pointclouds/" & pointcloud.ToLower, nSel.Name, "", "", False)

        End If
        ds.Dispose() : ds = Nothing

        labWaiting.Text = "Running..."
        labWaiting.ForeColor = Color.Red

        m_workerPotreeUpload.WorkerSupportsCancellation = True
        m_workerPotreeUpload.WorkerReportsProgress = True
        m_workerPotreeUpload.RunWorkerAsync(fileList)
        Catch
            tlUploadPointClouds.Enabled = True
            Throw
        End Try

    End Sub
End Class
