' Runs a queue of background jobs listed in lsvJobs, one at a time. m_JobTimer picks the first
' item whose status is "waiting...", starts the worker matching the item's type with
' "SubItems(2)|SubItems(6)" as argument, stops itself and sets m_JobRunning. The publish worker
' walks the converted folder and sends each file to blob storage, the local 3D server or both,
' depending on g_Ver and g_Local3D. Its completion handler updates the point totals, the dataset
' row and the XML files, then clears m_JobRunning and restarts the timer, which is what lets the
' next waiting job start.
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Security.Permissions

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

#Region "Declaration"

    ''' <summary>
    ''' Tile publisher for the current xyztiles job; the job timer creates one only while this is
    ''' Nothing, so a live instance keeps later xyztiles jobs from starting.
    ''' </summary>
    Private WithEvents m_PublishTiles As clsCacheTiles

#End Region

#Region "Directory Functions"

    Private Sub butOpenURL_Click(sender As System.Object, e As System.EventArgs) Handles butOpenURL.Click

        If txtURL.Text = "" Then Exit Sub

        Try
            Dim objStartInfo As New ProcessStartInfo()
            ' Opens the URL only when both a URL and a selected folder exist; UseShellExecute
            ' hands the URL to the operating system's default handler instead of running it as an
            ' executable.
            If Not m_FolderName = "" Then

                objStartInfo.UseShellExecute = True
                objStartInfo.FileName = txtURL.Text
                Process.Start(objStartInfo)

            End If

        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the folder tree when the view changes. It disables every folder-dependent button
    ''' and clears m_FolderName first, so nothing acts on the old selection before a new node is
    ''' selected.
    ''' </summary>
    Private Sub cboView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboView.SelectedIndexChanged
        Dim xnode As TreeNode
        If treeGroup.Enabled = False Then Exit Sub
        If m_Data Is Nothing Then Exit Sub

        txtDeleteFolder.Text = ""
        Button2.Enabled = False
        Button1.Enabled = False
        butSaveXML.Enabled = False
        butCloudUpload.Enabled = False
        butMediaDownload.Enabled = False
        butUpdateDownloads.Enabled = False
        TabControl3.Enabled = True
        m_FolderName = ""
        treeGroup.Nodes.Clear()

        ' View 0 fills a flat group list and selects its first root; any other view fills the
        ' grouped tree and selects a third-level node.
        If cboView.SelectedIndex = 0 Then
            FillTreeGroupList()
            If treeGroup.Nodes.Count > 0 Then
                treeGroup.SelectedNode = treeGroup.Nodes(0)
            End If

        Else
            FillTreeGroup()
            If treeGroup.Nodes.Count > 0 Then
                ' Goes down two levels from the first root, so FillTreeGroup must produce at least
                ' one node at each of three levels or this indexing throws.
                xnode = treeGroup.Nodes(0)
                xnode = xnode.Nodes(0)
                treeGroup.SelectedNode = xnode.Nodes(0)
            End If

        End If

    End Sub

    Private Sub butAddtoJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddtoJobs.Click
        Dim strMsg As String

        ' The quota flag is kept by the publish completion handler, so once the total passes
        ' m_MaxPoints no further publish jobs can be added from here.
        If m_3dPointsAvailable = False Then
            strMsg = "You have exceeded your authorized point storage. " & _
                    vbCrLf & "You will not be able to publish additional points."
            ShowMessage(strMsg, False)
            Exit Sub
        End If

        ' The local web server option takes the place of the cloud publish and does not add to it.
        If chkUseLocalWebServer.Checked = True Then
            PublishtoWebServer(chkMakeHTML.Checked, chkPublishHTML.Checked, chkPublishPointCloud.Checked)
            Exit Sub
        End If

        PublishtoCloud(chkMakeHTML.Checked, chkPublishHTML.Checked, chkPublishPointCloud.Checked, True)
        Exit Sub

    End Sub

    Private Sub m_worker3dpulishjob_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_worker3dpulishjob.DoWork
        ' The argument comes from the job timer as "folder|param", so it always splits into at
        ' least two parts; for example "site1|true" gives inFolder "site1" and bl3dpts True. The
        ' "true" test ignores case, but "localwebserver" must match exactly.
        Dim arArg() As String = e.Argument.ToString.Split("|")
        Dim inFolder As String
        Dim bl3dpts As Boolean = False
        If arArg(1).ToLower = "true" Then bl3dpts = True
        inFolder = arArg(0)
        If arArg(1) = "localwebserver" Then
            PotreetoLocalWebServer()
            Exit Sub
        End If

        'Remove Old Files from Cloud
        If g_Ver = 1 Then
            ' Version 1 first deletes the old cloud copy in three passes: blobs at the folder
            ' root, blobs directly under data/r, then blobs in each subfolder of data/r. Any error
            ' is swallowed so the upload still runs. Version 2 deletes nothing.
            Try

                Dim myPaths = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & inFolder)
                For Each bl In myPaths
                    bl.Blob.Delete()
                Next

                myPaths = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & inFolder & "/data/r")
                For Each bl In myPaths
                    bl.Blob.Delete()
                Next

                Dim myFolders = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds/" & inFolder & "/data/r")
                For Each fld In myFolders
                    myPaths = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & inFolder & "/data/r/" & fld)
                    For Each bl In myPaths
                        bl.Blob.Delete()
                    Next
                Next

            Catch ex As Exception

            End Try

        ElseIf g_Ver = 2 Then


        End If

        Dim strInput As String = m_ConvertedPath & "\" & inFolder
        Dim myDir As New clsSearchDirs
        Dim i As Integer
        Dim pctCnt As Integer = 0
        Dim newPctCnt As Integer = 0

        ' SearchDirs fills DirList with the paths to walk; each entry is sorted below by its file
        ' ending.
        myDir.SearchDirs(strInput)
        Dim BLpts As Boolean = True
        Dim BLshape As Boolean = False
        Dim BLlib As Boolean = False
        Dim BLToken As Boolean = True
        g_FolderCnt = myDir.DirList.Count
        g_CurFolder = 0
        For Each strD As String In myDir.DirList
            i += 1
            ' The percentage is reported only when it rises. With 200 entries, i=1 gives
            ' CInt(0.5)=0 (rounded to even), so nothing is reported; i=2 gives 1 and is reported.
            ' g_CurFolder changes only on a report, so the countdown label can lag.
            pctCnt = CInt((i / myDir.DirList.Count) * 100)
            If pctCnt > newPctCnt Then
                g_CurFolder = i
                m_worker3dpulishjob.ReportProgress(pctCnt)
            End If
            newPctCnt = pctCnt

            ' With the flags as set above, paths containing \shapes or \lib are skipped and
            ' \pointclouds paths are kept. The test is case-sensitive on the original path.
            BLToken = True
            If strD.Contains("\shapes") And BLshape = False Then BLToken = False
            If strD.Contains("\pointclouds") And BLpts = False Then BLToken = False
            If strD.Contains("\lib") And BLlib = False Then BLToken = False

            If BLToken = True Then
                AddtoJobLog("Publish", strD)
                Dim strFName As String
                Dim strFullPath As String
                ' GetFileName is given the lowercased path and fills strFName and strFullPath,
                ' which are used below as outputs.
                GetFileName(strD.ToLower, strFName, strFullPath)

                ' Builds the blob-style relative path. Both sides are lowercased, so the input
                ' root is removed whatever its case. For example, with strInput "C:\Conv\Site1"
                ' and strFullPath "c:\conv\site1\3dviewer\xml", the result is "3dviewer/xml".
                Dim rPath As String = strFullPath.Replace(strInput.ToLower, "")
                rPath = rPath.Trim("\")
                rPath = rPath.Replace("\", "/")
                ' .css, .svg and plain .html files are not published. "-local.html" must be tested
                ' before ".html" because it also ends with ".html".
                If strD.EndsWith(".css") Then
                ElseIf strD.EndsWith(".svg") Then
                ElseIf strD.EndsWith("-local.html") Then
                    ' Local-only pages are sent just to the local 3D server, and only when
                    ' g_Local3D is positive.
                    If g_Local3D > 0 Then
                        rPath = rPath.Replace("3dviewer", "")
                        UploadFiletoLocal3dServer(rPath.Replace("/", "\"), strD)
                    End If
                ElseIf strD.EndsWith(".html") Then
                ElseIf strD.EndsWith(".xml") Then
                    ' XML goes to the 3d container in every version; it is also copied to the
                    ' local server, without the "3dviewer/" prefix, when g_Local3D is positive.
                    g_Blob.UploadTo3d(rPath, strD, "", "", "")
                    If g_Local3D > 0 Then
                        rPath = rPath.Replace("3dviewer/", "")
                        UploadFiletoLocal3dServer(rPath.Replace("/", "\"), strD)
                    End If
                ElseIf strD.EndsWith("cloud.js") Then
                    ' cloud.js always goes to the 3d container. Under version 2 it also goes to
                    ' the points container with the flag fixed at True, whatever bl3dpts says, and
                    ' is copied locally when g_Local3D is positive.
                    g_Blob.UploadTo3d(rPath, strD, "", "", "")
                    If g_Ver = 2 Then
                        'publish to 3dpnts
                        rPath = rPath.Replace("3dviewer/", "")
                        g_Blob.UploadTo3dPnts(rPath, strD, "", "", True)
                        If g_Local3D > 0 Then
                            UploadFiletoLocal3dServer(rPath.Replace("/", "\"), strD)
                        End If

                    End If

                ElseIf strD.EndsWith("sources.json") Then
                    ' sources.json goes to the 3d container and, under version 2, to the points
                    ' container with bl3dpts; it is never copied to the local server.
                    g_Blob.UploadTo3d(rPath, strD, "", "", "")
                    If g_Ver = 2 Then
                        'publish to 3dpnts
                        rPath = rPath.Replace("3dviewer/", "")
                        g_Blob.UploadTo3dPnts(rPath, strD, "", "", bl3dpts)
                    End If
                ElseIf g_Ver = 1 Then
                    ' Under version 1, every remaining file goes only to the 3d container.
                    g_Blob.UploadTo3d(rPath, strD, "", "", "")
                ElseIf g_Ver = 2 Then

                    ' Under version 2, g_Local3D chooses where the remaining files go: 0 sends
                    ' them to the cloud only, 1 to the cloud and the local server, and any other
                    ' value to the local server only.
                    If g_Local3D = 0 Then
                        rPath = rPath.Replace("3dviewer/", "")
                        g_Blob.UploadTo3dPnts(rPath, strD, "", "", bl3dpts)
                    ElseIf g_Local3D = 1 Then
                        rPath = rPath.Replace("3dviewer/", "")
                        g_Blob.UploadTo3dPnts(rPath, strD, "", "", bl3dpts)

                        rPath = rPath.Replace("3dviewer/", "")
                        UploadFiletoLocal3dServer(rPath.Replace("/", "\"), strD)
                    Else
                        rPath = rPath.Replace("3dviewer/", "")
                        UploadFiletoLocal3dServer(rPath.Replace("/", "\"), strD)
                    End If


                End If
            End If
        Next

        myDir = Nothing

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The label shows how many entries are left, and any exception from
    ''' setting the bar or the label is ignored.
    ''' </summary>
    Private Sub m_worker3dpulishjob_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles m_worker3dpulishjob.ProgressChanged

        Try
            pbar.Value = e.ProgressPercentage
            labelCntDown.Text = (g_FolderCnt - g_CurFolder).ToString
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Finds the list item of the job that just ended by m_Job and reads its folder from
    ''' SubItems(2). Only a positive cloud point count leads to an update of the matching m_Data
    ''' row, the totals and the item's status.
    ''' </summary>
    Private Sub m_worker3dpulishjob_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_worker3dpulishjob.RunWorkerCompleted

        Dim objW As String
        Dim item As System.Windows.Forms.ListViewItem
        For Each item In lsvJobs.Items
            If item.Name = m_Job Then
                objW = item.SubItems(2).Text
                Dim l_points As Long = GetCloudPoints(objW)
                If l_points > 0 Then

                    For Each row As DataRow In m_Data.Tables(0).Rows
                        ' Only the first row whose folder matches is updated, because of the Exit
                        ' For below.
                        If row.Item("folder") = objW Then
                            Dim ipts As Double = 0
                            If Not (IsDBNull(row.Item("count"))) Then
                                ' Val reads the leading number of a stored count such as "12.34
                                ' M", so 12,340,000 points are removed from the total here.
                                ipts = Val(row.Item("count"))
                                ipts *= 1000000
                                m_TotalPTs -= ipts
                            End If
                            ' Swaps the folder's old count for the new one. For example, a total
                            ' of 2,500,000,000 minus 12,340,000 plus 20,000,000 gives
                            ' 2,507,660,000, shown as "2.51 B".
                            m_TotalPTs += l_points

                            Me.StatusPoints.Text = "Tot Pnts: " & Format((Val(m_TotalPTs) / 1000000000), "0.00 B")

                            Me.txtAcctPointsUsed.Text = Format((Val(m_TotalPTs) / 1000000000), "0.00 Billion")

                            Me.lblPointsUsed.ForeColor = System.Drawing.Color.Black

                            ' m_MaxPoints is in billions. With the total above, a maximum of 3 is
                            ' greater than 2.50766, so publishing stays allowed; a maximum of 2
                            ' turns the label red and blocks new publish jobs.
                            If m_MaxPoints > Val(m_TotalPTs / 1000000000) Then
                                m_3dPointsAvailable = True

                            Else
                                m_3dPointsAvailable = False
                                Me.lblPointsUsed.ForeColor = System.Drawing.Color.Red
                            End If
                            ' Stored in the same "0.00 M" form that Val reads back on the next
                            ' run; for example, 20,000,000 points become "20.00 M".
                            row.Item("count") = Format((Val(l_points) / 1000000), "0.00 M")
                            ' The "<LOCAL>" marker is removed first and added again with this
                            ' machine's name only when a local server is in use, so it never
                            ' appears twice.
                            row.Item("createdby") = row.Item("createdby").ToString.Replace("<LOCAL>", "")
                            If g_Local3D > 0 Then
                                row.Item("createdby") = My.Computer.Name & "<LOCAL>"
                            End If


                            Dim myLocalData As New DataSet
                            ' The folder's own copy lives at
                            ' txtLocalPath\folder\3dviewer\xml\folder\3d_data.xml. Only its first
                            ' row is updated, and a failure is logged without stopping the rest of
                            ' the update.
                            Dim Layer As String = txtLocalPath.Text & "\" & objW & "\3dviewer"
                            Layer = Layer & "\xml\" & objW
                            Try
                                myLocalData.ReadXml(Layer & "\3d_data.xml", XmlReadMode.ReadSchema)

                                myLocalData.Tables(0).Rows(0).Item("count") = Format((Val(l_points) / 1000000), "0.00 M")
                                myLocalData.Tables(0).Rows(0).Item("createdby") = row.Item("createdby").ToString
                                myLocalData.WriteXml(Layer & "\3d_data.xml", XmlWriteMode.WriteSchema)
                            Catch ex As Exception
                                AddGsGOErr("frm3dTools", "m_worker3dpulishjob_RunWorkerCompleted", ex.Message)
                            End Try
                            ' The whole dataset is written and uploaded only when the user folder
                            ' exists; otherwise the cloud database is left as it was.
                            If Directory.Exists(m_GOUIDPath) Then
                                m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                                g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")

                            End If

                            ' The worker's error result decides the status. A job whose point
                            ' count is zero, or whose folder has no matching row, never reaches
                            ' this line and keeps its "Running..." status.
                            item.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                            item.SubItems(5).Text = DateTime.Now.ToLongTimeString
                            ' Leaves only the row loop; the outer loop over list items goes on.
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        statusJobs.Text = "Paused..."
        statusJobs.ForeColor = Color.Green

        ' Clearing the flag and restarting the timer must both happen here, because the timer
        ' skips every tick while a job is marked running and was stopped when this job started.
        m_JobRunning = False
        m_JobTimer.Start()

        pbar.Visible = False
        labelCntDown.Visible = False

        If g_Local3D > 0 Then
            Try
                ' objW holds the folder of the matched job; any failure to open the viewer is
                ' ignored.
                OpenGSViewer(Me.txtLocalWebPath.Text & "\" & objW & "-local.html")
            Catch ex As Exception

            End Try
        End If

        Exit Sub


    End Sub

    Private Sub m_JobTimer_Tick(sender As System.Object, e As System.EventArgs) Handles m_JobTimer.Tick
        Dim item As System.Windows.Forms.ListViewItem

        ' Only one job runs at a time. While one is running, ticks return at once, before the
        ' progress display is reset.
        If m_JobRunning = True Then Exit Sub

        pbar.Visible = False
        labelCntDown.Visible = False
        labelCntDown.Text = "0"
        pbar.Value = 0

        For Each item In lsvJobs.Items

            ' The status check ignores case. The loop returns after the first waiting item, so on
            ' each tick only that item is looked at; if its type matches no case, nothing starts
            ' on this tick.
            If item.SubItems(1).Text.ToLower = "waiting..." Then

                Select Case item.Text.ToLower
                    Case "publish server"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToLongTimeString
                        pbar.Value = 0
                        pbar.Visible = True
                        labelCntDown.Visible = True
                        m_worker3dpublishserverjob.WorkerReportsProgress = True
                        m_worker3dpublishserverjob.WorkerSupportsCancellation = True
                        ' Every branch does the same steps: it records m_Job for the completion
                        ' handler, marks the item running, stamps the start time in SubItems(4),
                        ' passes "folder|param", stops the timer and sets m_JobRunning.
                        m_worker3dpublishserverjob.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Publish Server"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "publish"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToLongTimeString
                        pbar.Value = 0
                        pbar.Visible = True
                        labelCntDown.Visible = True
                        m_worker3dpulishjob.WorkerReportsProgress = True
                        m_worker3dpulishjob.WorkerSupportsCancellation = True
                        m_worker3dpulishjob.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Publish"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For


                    Case "delete"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        pbar.Visible = True
                        m_workerdelete.WorkerReportsProgress = True
                        m_workerdelete.WorkerSupportsCancellation = True
                        m_workerdelete.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Delete"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "upload pub"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        pbar.Visible = True
                        m_workeruploadjob.WorkerReportsProgress = True
                        m_workeruploadjob.WorkerSupportsCancellation = True
                        ' The extra "|pub" field is the only thing that tells an "upload pub" job
                        ' apart from an "upload" job, since both use the same worker.
                        m_workeruploadjob.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text & "|pub")
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Upload Pub"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "upload"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        pbar.Visible = True
                        m_workeruploadjob.WorkerReportsProgress = True
                        m_workeruploadjob.WorkerSupportsCancellation = True
                        m_workeruploadjob.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Upload"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "archive"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        pbar.Visible = True
                        m_workerarchivejob.WorkerReportsProgress = True
                        m_workerarchivejob.WorkerSupportsCancellation = True
                        m_workerarchivejob.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Archive"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "download pub"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        ' The download branches leave the progress bar hidden.
                        m_workerdownload.WorkerReportsProgress = True
                        m_workerdownload.WorkerSupportsCancellation = True
                        m_workerdownload.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text & "|pub")
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Download"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "download"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        m_workerdownload.WorkerReportsProgress = True
                        m_workerdownload.WorkerSupportsCancellation = True
                        m_workerdownload.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...Download"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "downloadshare"
                        m_Job = item.Name
                        item.SubItems(1).Text = "Running..."
                        item.SubItems(4).Text = DateTime.Now.ToShortTimeString
                        m_workerdownloadshare.WorkerReportsProgress = True
                        m_workerdownloadshare.WorkerSupportsCancellation = True
                        m_workerdownloadshare.RunWorkerAsync(item.SubItems(2).Text & "|" & item.SubItems(6).Text)
                        m_JobTimer.Stop()
                        statusJobs.Text = "Running...DownloadShare"
                        statusJobs.ForeColor = Color.Red
                        m_JobRunning = True

                        Exit For

                    Case "xyztiles"
                        If m_PublishTiles Is Nothing Then
                            m_Job = item.Name
                            item.SubItems(1).Text = "Running..."
                            item.SubItems(4).Text = DateTime.Now.ToShortTimeString

                            ' The tile parameters are split on "|": part 1 is a comma-separated
                            ' quad list, part 3, if present, sets the erase flag (default "true"),
                            ' and parts 0 and 2 are passed through. For example, "a|q1,q2|b" gives
                            ' the quads {q1, q2} and the erase flag "true".
                            Dim myParams = item.SubItems(6).Text.Split("|")
                            Dim Quads As List(Of String) = New List(Of String)
                            Dim QS() As String = myParams(1).Split(",")
                            For Each q In QS
                                Quads.Add(q)
                            Next

                            ' The pub container is created before its tile URL is built and shown.
                            ' The URL ends with m_FolderName, not with any of the job's
                            ' parameters.
                            g_Blob.CreatePubContainer()

                            Me.txtXYZTilesURL.Text = g_Blob.cloudaccount.BlobEndpoint.ToString.TrimEnd("/"c) & "/" & g_Blob.GoUID & "-pub/tile/" & m_FolderName

                            m_PublishTiles = New clsCacheTiles()
                            Dim blErase As String = "true"
                            If myParams.Length > 3 Then blErase = myParams(3)
                            ' Nothing in this method clears m_JobRunning or restarts the timer for
                            ' this job; until that happens, no other queued job starts.
                            m_PublishTiles.PublishTiles(myParams(0), Quads, myParams(2), blErase)
                            m_JobTimer.Stop()
                            statusJobs.Text = "Running...XYZTiles"
                            statusJobs.ForeColor = Color.Red
                            m_JobRunning = True
                        End If

                End Select

                Exit Sub
            End If
        Next

    End Sub

#End Region

End Class
