' Manages a 3D-tools form's scene-layer list, its point-cloud publish job and a few support
' actions. The refresh handler rebuilds lsvSceneLayers from the blob store's sources listing. Each
' layer's settings are stored as a "group,zoom" string in the item Tag and mirrored into subitems
' 1 and 2, and the two bulk-edit links rewrite Tag and subitems together so they stay in step.
' Publishing runs on a BackgroundWorker: DoWork either hands off to the local web server routine
' or clears remote blobs and uploads the local folder. ProgressChanged reads the shared counters
' g_FolderCnt and g_CurFolder that DoWork sets, and RunWorkerCompleted marks the job row and
' restarts the job timer.
Imports System.ComponentModel
Imports System.IO
Imports NorvoTor.GalveRio

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Applies one typed group to every checked layer and rebuilds its Tag as "group,zoom". An
    ''' empty answer is still applied, so a cancelled prompt blanks the group of the checked items.
    ''' </summary>
    Private Sub linkSetGroup_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkSetGroup.LinkClicked
        'bulk set group references...
        Dim strGroup As String = InputBox("Enter new group for checked items...", "Layer Groups...", "", Left + 400, Top + 200)
        For Each item In lsvSceneLayers.CheckedItems
            'make sure in the right filename grouop
            Dim strName = item.text
            ' Only items whose text is exactly one of these combined file names keep their current
            ' group.
            If strName = "points.geojson" OrElse strName = "fills.geojson" OrElse strName = "lines.geojson" Then
                Continue For
            End If
            ' Keeps the existing zoom from subitem 2 so the Tag stays in "group,zoom" form, e.g.
            ' group "Roads" with zoom 18 gives "Roads,18".
            Dim strNewTag As String = strGroup & "," & item.subitems(2).text
            item.tag = strNewTag
            item.subitems(1).text = strGroup
        Next
    End Sub
    Private Sub linkSetZoom_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkSetZoom.LinkClicked
        'bulk set zoom references...
        Dim strZoom As String = InputBox("Enter new search zoom for checked items...", "Layer Search Zoom...", "", Left + 400, Top + 200)
        ' A cancelled or empty prompt leaves every item unchanged.
        If strZoom = "" Then Exit Sub
        For Each item In lsvSceneLayers.CheckedItems
            'make sure in the right filename grouop
            Dim strName = item.text
            ' Unlike the group handler, no file name is excluded here, and the current group is
            ' read back from subitem 1.
            Dim strNewTag As String = item.subitems(1).text & "," & strZoom
            item.tag = strNewTag
            item.subitems(2).text = strZoom
        Next
    End Sub

    Private Sub chk3DBounds_CheckedChanged(sender As Object, e As EventArgs) Handles chk3DBounds.CheckedChanged

    End Sub
    ''' <summary>
    ''' Rebuilds the scene-layer list and the viewer link for m_FolderName. Items are added first
    ''' with only a Tag, and the subitems are filled in a second pass once every Tag is known.
    ''' </summary>
    Private Sub butRefreshMap_Click(sender As Object, e As EventArgs) Handles butRefreshMap.Click
        Dim strTempPath As String
        'read tiles...
        strTempPath = g_RootData & "\" & "_temp"
        Dim strList As List(Of String)
        strList = g_Blob.QueryBlobsFoldersPub("tile/" & m_FolderName)
        ' The box is checked when the folder has tiles and cleared when it has none.
        'scene tile layer found.
        chkSceneTilesFound.Checked = (strList.Count > 0)
        Dim sources As String
        lsvSceneLayers.Items.Clear()
        ' The placeholders are replaced with the blob account's GoUID and the current folder name,
        ' and the result is shown for copying.
        sources = "https://maps.example/maps/<GOUID>-3d?id=<FOLDER>"
        sources = sources.Replace("<GOUID>", g_Blob.GoUID)
        sources = sources.Replace("<FOLDER>", m_FolderName)
        txtSceneMapLink.Text = sources
        Dim strFileList As List(Of String) = g_Blob.QueryBlobs3DList("3dviewer/xml/" & m_FolderName & "/sources")
        Dim strCurName As String = ""
        For Each strFile In strFileList
            ' The last path segment is the file name. It becomes the item text and also names the
            ' settings side file "<name>.txt" in the same sources folder.
            Dim splits() As String = strFile.Split("/")
            ' The suffix tests are separate Ifs, but no listed suffix ends with another, so each
            ' file adds at most one item.
            If strFile.ToLower.EndsWith("_p.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                ' Downloads the layer's settings file to the temp folder and loads its text as the
                ' Tag. Any download or read error is swallowed and leaves the Tag empty.
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                ' A missing or empty settings file falls back to ",18": no group and zoom 18.
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("_l.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("_f.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("_fp.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("_t.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("points.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("lines.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            If strFile.ToLower.EndsWith("fills.geojson") Then
                Dim li As ListViewItem
                li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                li.Name = strFile
                li.Tag = ""
                Try
                    g_Blob.Download3DTo("3dviewer/xml/" & m_FolderName & "/sources", splits(splits.Length - 1) & ".txt", strTempPath, "")
                    li.Tag = File.ReadAllText(strTempPath & "\" & splits(splits.Length - 1) & ".txt")
                Catch ex As Exception

                End Try
                If li.Tag = "" Then
                    li.Tag = ",18"
                End If
            End If
            ' Other .json files, except tiles.json and base.json, are listed with an empty Tag.
            ' That empty Tag takes the default branch in the second pass.
            If strFile.ToLower.EndsWith(".json") Then
                If strFile.ToLower.EndsWith("tiles.json") = False Then
                    If strFile.ToLower.EndsWith("base.json") = False Then
                        Dim li As ListViewItem
                        li = lsvSceneLayers.Items.Add(splits(splits.Length - 1))
                        li.Name = strFile
                        li.Tag = ""
                    End If
                End If
            End If
        Next

        'read in files form server, then seperate out name and group and zoom.. put in in tag and sub items
        Dim strTemp() As String
        Dim strSett As String
        ' Splits each Tag on commas into group and zoom subitems. For example, "Roads,16" gives
        ' "Roads" and "16", and only the first two parts are used.
        For Each lix As ListViewItem In lsvSceneLayers.Items
            strSett = lix.Tag
            strTemp = strSett.Split(",")
            If strTemp.Length > 1 Then
                lix.SubItems.Add(strTemp(0))
                lix.SubItems.Add(strTemp(1))
            Else
                lix.SubItems.Add("")
                lix.SubItems.Add("18")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes the viewer's web cache folder beside its executable, with all its contents. A
    ''' missing folder or a failed delete is ignored.
    ''' </summary>
    Private Sub butClearGsViewerCache_Click(sender As Object, e As EventArgs) Handles butClearGsViewerCache.Click
        Dim strPath As String
        Dim strName As String
        Dim strServerPath As String = g_GsViewerEXE

        ' No separator is added between the returned path and "webcache", so that value must
        ' already end in one.
        GetFileName(g_GsViewerEXE, strName, strPath)
        strServerPath = strPath & "webcache"
        Try
            My.Computer.FileSystem.DeleteDirectory(strServerPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument must be "folder|flag" because strItems(1) is read
    ''' unconditionally. A flag of "true" turns on compression, and "localwebserver" routes to the
    ''' local publish. An exception thrown here reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub m_worker3dpublishserverjob_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_worker3dpublishserverjob.DoWork
        Dim strList As List(Of String)
        Dim strDirList As List(Of String)
        Dim blobList As List(Of GoCloudBlob)
        Const ANDROID As String = ""
        Dim strFolder As String = e.Argument.ToString
        Dim strName As String
        Dim strItems() As String = strFolder.Split("|")
        Dim blnCompress As Boolean = False
        If strItems(1).ToLower = "true" Then blnCompress = True
        strFolder = strItems(0)
        'delete files first...
        If strItems(1) = "localwebserver" Then

            PotreetoLocalWebServer()

        Else
            ' Version 1 clears the remote copy three levels deep: the folder's own blobs, the
            ' blobs in data/r, then each data/r subfolder. An error stops further deletes
            ' silently, but the upload still runs. Version 2 deletes nothing.
            If g_Ver = 1 Then
                Try
                    'delete out any files Not needed on blob side.
                    blobList = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & strFolder)
                    For Each blb As GoCloudBlob In blobList
                        blb.Blob.Delete()
                    Next
                    blobList = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & strFolder & "/data/r")
                    For Each blb As GoCloudBlob In blobList
                        blb.Blob.Delete()
                    Next
                    'get subs...
                    strDirList = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds/" & strFolder & "/data/r")
                    For Each folder In strDirList
                        blobList = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & strFolder & "/data/r/" & folder)
                        For Each blb As GoCloudBlob In blobList
                            blb.Blob.Delete()
                        Next
                    Next
                Catch ex As Exception

                End Try
            ElseIf g_Ver = 2 Then

            End If


            ' The local source tree is read from txtLocalWebPath. Its full file list sets the
            ' progress total before any upload starts.
            Dim strServerPath As String = txtLocalWebPath.Text & "\pointclouds\" & strFolder
            Dim src As New clsSearchDirs
            src.SearchDirs(strServerPath)
            Dim blnIncludePointClouds = True
            Dim blnIncludeLib = False
            Dim blnIncludeShapes = False
            Dim blnIncFile = True
            Dim intLevel As Integer = 0
            Dim intLastPercent As Integer = 0
            Dim intCnt As Integer = 0
            ' These globals are shared with ProgressChanged, which shows the count of files still
            ' to go.
            g_FolderCnt = src.DirList.Count
            g_CurFolder = 0
            ' cloud.js is uploaded first, always compressed whatever the flag. It is skipped again
            ' in the loop below.
            If System.IO.File.Exists(strServerPath & "\cloud.js") Then
                g_Blob.UploadTo3dPnts("pointclouds/" & strFolder, strServerPath & "\cloud.js", ANDROID, "", True)
            End If
            For Each strFile In src.DirList
                intCnt = intCnt + 1
                ' Percent done is rounded by CInt. For example, file 3 of 8 gives 37.5, which
                ' rounds to 38. Progress is reported only when this value rises, so with more than
                ' 100 files several files share one report.
                intLevel = CInt((intCnt / src.DirList.Count) * 100)
                If intLevel > intLastPercent Then
                    g_CurFolder = intCnt
                    m_worker3dpublishserverjob.ReportProgress(intLevel)
                End If
                intLastPercent = intLevel
                blnIncFile = True
                ' The tests look for the text anywhere in the path. Files under shapes or lib are
                ' skipped. The pointclouds test never excludes, because that flag is True.
                If strFile.Contains("\shapes") And blnIncludeShapes = False Then blnIncFile = False
                If strFile.Contains("\pointclouds") And blnIncludePointClouds = False Then blnIncFile = False
                If strFile.Contains("\lib") And blnIncludeLib = False Then blnIncFile = False
                'skip certain folders
                If blnIncFile = True Then
                    AddtoJobLog("Publish", strFile)
                    Dim strPath As String
                    Dim strFN As String
                    ' The lowercased directory part has the lowercased server root removed. It is
                    ' then trimmed of both separators and converted to forward slashes, giving a
                    ' blob-style relative folder such as "data/r".
                    GetFileName(strFile.ToLower, strFN, strPath)
                    Dim strCmpPath As String
                    strCmpPath = strPath.Replace(strServerPath.ToLower, "")
                    strCmpPath = strCmpPath.Trim("\"c, "/"c)
                    strCmpPath = strCmpPath.Replace("\", "/")
                    ' Stylesheets, SVGs, HTML, XML, cloud.js and sources.json are not uploaded,
                    ' because these branches are empty. Every other file is uploaded.
                    If strFile.EndsWith(".css") Then
                    ElseIf strFile.EndsWith(".svg") Then
                    ElseIf strFile.EndsWith("-local.html") Then
                    ElseIf strFile.EndsWith(".html") Then
                    ElseIf strFile.EndsWith(".xml") Then
                    ElseIf strFile.EndsWith("cloud.js") Then
                    ElseIf strFile.EndsWith("sources.json") Then
                    Else
                        'upload the file...
                        strCmpPath = "pointclouds/" & strFolder & "/" & strCmpPath
                        ' The destination is "pointclouds/<folder>/<relative folder>", and the
                        ' compress flag comes from the job argument.
                        g_Blob.UploadTo3dPnts(strCmpPath, strFile, ANDROID, "", blnCompress)
                    End If
                End If
            Next
            src = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It shows the reported percent and the count of remaining files, taken
    ''' from the globals DoWork set. Any control error is ignored.
    ''' </summary>
    Private Sub m_worker3dpublishserverjob_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles m_worker3dpublishserverjob.ProgressChanged
        Try
            pbar.Value = e.ProgressPercentage
            labelCntDown.Text = (g_FolderCnt - g_CurFolder).ToString
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Finds the job row whose Name equals m_Job. It marks subitem 1 "Completed" or "Failed",
    ''' depending on whether DoWork threw, and stamps subitem 5 with the finish time.
    ''' </summary>
    Private Sub m_worker3dpublishserverjob_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_worker3dpublishserverjob.RunWorkerCompleted
        For Each item As ListViewItem In lsvJobs.Items()
            If item.Name = m_Job Then
                Dim strFolder As String = item.SubItems(2).Text
                Dim intCnt = GetCloudPoints(strFolder)
                item.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                item.SubItems(5).Text = Date.Now.ToLongTimeString
                Exit For
            End If
        Next
        ' Clearing m_JobRunning and restarting m_JobTimer lets the next queued job start. The
        ' progress controls are then hidden.
        statusJobs.Text = "Paused..."
        statusJobs.ForeColor = Color.Green
        m_JobRunning = False
        m_JobTimer.Start()
        pbar.Visible = False
        labelCntDown.Visible = False

    End Sub
    ''' <summary>
    ''' Rebuilds the distinct group names from the first table each time the list opens. It leaves
    ''' the list empty when there is no data or no folder. IndexOf drops repeated groups, and the
    ''' copied table is sorted so duplicates meet in order.
    ''' </summary>
    Private Sub cboGroup_DropDown(sender As Object, e As EventArgs) Handles cboGroup.DropDown
        'fill box with collection list...
        cboGroup.Items.Clear()
        If m_Data Is Nothing Then Exit Sub
        If m_FolderName = "" Then Exit Sub
        Dim dt As DataTable = m_Data.Tables(0).Copy
        dt.DefaultView.Sort = "group"
        dt = dt.DefaultView.ToTable
        For Each row In dt.Rows
            If cboGroup.Items.IndexOf(row("group")) < 0 Then
                cboGroup.Items.Add(row("group"))
            End If
        Next
        cboGroup.Sorted = True
    End Sub

    ''' <summary>
    ''' Opening or clearing the box can leave no selection, and then the list is not refilled.
    ''' </summary>
    Private Sub cboGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGroup.SelectedIndexChanged
        If cboGroup.SelectedIndex < 0 Then Exit Sub
        FillPointCloudList(cboGroup.Text)
    End Sub

    ''' <summary>
    ''' With all groups checked, an empty group name is passed to refill the list, and the combo box
    ''' is disabled until unchecked.
    ''' </summary>
    Private Sub chkAllGroups_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllGroups.CheckedChanged
        cboGroup.Enabled = Not chkAllGroups.Checked
        If chkAllGroups.Checked = True Then
            FillPointCloudList("")
        Else
            FillPointCloudList(cboGroup.Text)
        End If
    End Sub

    ''' <summary>
    ''' Saves the grid's table, with its schema, as "&lt;selected row
    ''' name&gt;-&lt;folder&gt;.anno.xml" under the local annotations folder. The table is copied
    ''' because a DataTable can belong to only one DataSet.
    ''' </summary>
    Private Sub butSaveAnnotations_Click(sender As Object, e As EventArgs) Handles butSaveAnnotations.Click
        Dim ds As New DataSet
        Dim dt As DataTable = DataGridView1.DataSource
        'write copy to file in proper location...
        ds.Tables.Add(dt.Copy)
        Dim strPath As String
        strPath = g_LocalSourcePath & "\" & "annotations"
        CreateFolder(strPath)
        ds.WriteXml(strPath & "\" & m_SelRow.Item("name") & "-" & m_FolderName & ".anno.xml", XmlWriteMode.WriteSchema)
    End Sub
End Class
