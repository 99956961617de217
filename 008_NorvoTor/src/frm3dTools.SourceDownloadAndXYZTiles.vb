' Handles the 3D tools form's source selection, queued download and XYZ tile jobs, publish
' completion, scene tab setup and a colour lookup. The download button and the tile drop panel add
' rows to lsvJobs with the status "Waiting...", the current m_FolderName and m_SelRow name, and a
' pipe-separated parameter column. Each row gets a fresh Guid as its Name, and the first one
' creates m_JobTimer (5 s) if it does not exist yet. When a publish run ends, the handler matches
' m_Job against those row names, marks the row done, clears m_JobRunning and starts m_JobTimer
' again.
Imports ExifLib
Imports SysSecurity = System.Security
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

#Region "Setup Local Source"

    Private Sub butBrowseNetSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseNetSource.Click
        Dim fbSource As FolderBrowserDialog = New FolderBrowserDialog

        fbSource.SelectedPath = txtLocalSourcePth.Text
        If fbSource.ShowDialog() = DialogResult.Cancel Then
        Else

            txtNetSource.Text = fbSource.SelectedPath
        End If

        fbSource.Dispose()
        fbSource = Nothing

        ' This also runs after Cancel, so it re-saves whatever txtNetSource already held and
        ' copies it into the shared g_NetSourcePath.
        SaveSetting("GeoSync GO", "3dPub", "NetSourcePath", txtNetSource.Text)
        g_NetSourcePath = txtNetSource.Text

    End Sub


#End Region


#Region "DOWNLOAD"

    ''' <summary>
    ''' Network mode empties the source list and keeps Download disabled before the refresh
    ''' repopulates it.
    ''' </summary>
    Private Sub radNetwork_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNetwork.CheckedChanged
        lsvSources.Items.Clear()
        If radNetwork.Checked Then
            butDownloadSources.Enabled = False
            butRefreshSources_Click(butRefreshSources, New System.EventArgs)

        End If
    End Sub

    ''' <summary>
    ''' Unlike the network and cloud handlers, the list is not cleared here and Download is disabled
    ''' only after the refresh.
    ''' </summary>
    Private Sub radLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLocal.CheckedChanged
        If radLocal.Checked Then

            butRefreshSources_Click(butRefreshSources, New System.EventArgs)
            butDownloadSources.Enabled = False

        End If
    End Sub

    Private Sub Panel12_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel12.Paint

    End Sub


    Private Sub radCloud_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radCloud.CheckedChanged

        ' Upload and republish stay off while cloud is the selected source; they come back as soon
        ' as another radio takes over.
        butUploadSources.Enabled = Not radCloud.Checked
        butRePublish.Enabled = Not radCloud.Checked

        lsvSources.Items.Clear()
        If radCloud.Checked Then
            butDownloadSources.Enabled = True
            butRefreshSources_Click(butRefreshSources, New System.EventArgs)

        End If

    End Sub


    ''' <summary>
    ''' Two dialogs run in turn: a location picker, then a file picker seeded from lsvSources. A
    ''' Download job is queued only when the picker's first option is chosen and at least one file
    ''' is checked.
    ''' </summary>
    Private Sub butDownloadSources_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDownloadSources.Click
        Dim frmLocal As New frmBackupLocation
        If radCloud.Checked Then
            frmLocal.RadioButton1.Text = "Local Source"

        End If

        frmLocal.ShowDialog()
        If Not frmLocal.Cancel Then

            Dim subItem As ListViewItem
            Dim strFiles As String = ""
            Dim mycnt As Integer = 0

            ' .valreren items do not count towards mycnt, but every item is still passed to the
            ' picker below.
            For Each subItem In lsvSources.Items
                ' If every listed source ends in .valreren, mycnt stays 0 and no file picker is
                ' shown.
                If Not subItem.Text.ToLower.EndsWith(".valreren") Then
                    strFiles += subItem.Name + ","
                    mycnt += 1
                End If
            Next
            strFiles = strFiles.TrimEnd(",")

            If mycnt > 0 Then
                Dim frmManageF As New frmManageFiles

                Dim arrFiles As String() = strFiles.Split(",")
                For Each subItem In lsvSources.Items
                    Dim myItem As ListViewItem

                    myItem = frmManageF.ListView1.Items.Add(subItem.Text)

                    myItem.Name = myItem.Name
                    ' Reads columns 2 and 3 of each source row, so every row in lsvSources needs
                    ' at least four columns or Item(3) throws.
                    myItem.SubItems.Add(subItem.SubItems.Item(2).Text)
                    myItem.SubItems.Add(subItem.SubItems.Item(3).Text)
                    myItem.SubItems.Add(subItem.Name)

                Next

                frmManageF.ListView1.Enabled = True
                frmManageF.ShowDialog()

                If Not frmManageF.Cancel Then
                    'Enum files to publish

                    strFiles = ""
                    If frmManageF.ListView1.CheckedItems.Count > 0 Then


                        If frmLocal.RadioButton1.Checked Then
                            For Each subItem In frmManageF.ListView1.CheckedItems
                                ' The job takes the display text of each checked row, joined by
                                ' commas, e.g. "a.laz,b.laz".
                                strFiles += subItem.Text + ","

                            Next
                            strFiles = strFiles.TrimEnd(",")

                            Dim myItem As ListViewItem
                            ' Job row columns: 0 type, 1 status, 2 folder, 3 selected row name, 4
                            ' and 5 blank, with 5 later set to the completion time, and 6
                            ' parameters.
                            myItem = lsvJobs.Items.Add("Download")
                            myItem.SubItems.Add("Waiting...")


                            myItem.SubItems.Add(m_FolderName)
                            myItem.SubItems.Add(m_SelRow("name"))

                            myItem.SubItems.Add("")
                            myItem.SubItems.Add("")

                            myItem.SubItems.Add(strFiles + "|local")

                            ' The Guid is the job's key; the completion handler finds the row by
                            ' comparing Name with m_Job.
                            myItem.Name = Guid.NewGuid.ToString

                            ' The timer is created once and reused; later jobs only add rows.
                            If m_JobTimer Is Nothing Then
                                m_JobTimer = New System.Windows.Forms.Timer()
                                m_JobTimer.Interval = 5000 ' 1000 = 1 second
                                m_JobTimer.Start()
                            End If
                        Else
                        End If
                    End If
                End If
                frmManageF.Dispose()
                frmManageF = Nothing
            End If


        End If

        frmLocal.Dispose()
        frmLocal = Nothing
    End Sub

#End Region

    Private Sub chkPreviewMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreviewMode.CheckedChanged
        m_preview = chkPreviewMode.Checked

    End Sub

    ''' <summary>
    ''' Walks a fixed tile tree of level folders, then column folders, then image files. It deletes
    ''' .kml files and renames each .png to its mirrored index within the level.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click

        Dim strFolder As String = "G:\_DroneSamples\EtownPark\etown_XYZ_tiles"
        Dim subDirs = System.IO.Directory.GetDirectories(strFolder)
        For Each layer As String In subDirs
            Dim myFolder As String
            Dim folder2 As String
            Dim layerNo As Integer
            Dim colNo As Integer
            Dim TotColNbr As Integer
            modFeaturestoPointCloud.GetFileName(layer, myFolder, folder2)
            ' CInt throws on any folder name that is not numeric, which stops the whole walk.
            layerNo = CInt(myFolder)
            Dim subDirs2 = System.IO.Directory.GetDirectories(layer)
            For Each col As String In subDirs2
                modFeaturestoPointCloud.GetFileName(layer, myFolder, folder2)
                colNo = CInt(myFolder)
                Dim ImgFiles = System.IO.Directory.GetFiles(col)
                For Each ImgFile In ImgFiles

                    If ImgFile.EndsWith(".kml") Then
                        modFeaturestoPointCloud.DeleteFile2(ImgFile)
                    End If
                    If ImgFile.EndsWith(".png") Then
                        modFeaturestoPointCloud.GetFileName(ImgFile, myFolder, folder2)
                        TotColNbr = CInt(myFolder.ToLower.Replace(".png", ""))
                        ' This mirrors the index within the 2^level rows, the usual flip between
                        ' TMS and XYZ row numbering. For example, level 3 and file 2.png give 8 -
                        ' 2 - 1 = 5, so the file becomes 5.png.
                        TotColNbr = (2 ^ layerNo) - TotColNbr - 1
                        myFolder = TotColNbr.ToString + ".png"
                        ' The copy overwrites any existing file with the new name, and then the
                        ' original is deleted.
                        System.IO.File.Copy(ImgFile, folder2 + myFolder, True)
                        modFeaturestoPointCloud.DeleteFile2(ImgFile)
                    End If


                Next
            Next
        Next

    End Sub

    Private Sub LinkLabel8_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel8.LinkClicked
        ' SetText rejects an empty string, so nothing is copied before a scene map link is built.
        If Not String.IsNullOrEmpty(txtSceneMapLink.Text) Then Clipboard.SetText(txtSceneMapLink.Text)
    End Sub

#Region " Drag and Drop files into XYZ "

    Private Sub panDropXYZ_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles panDropXYZ.DoubleClick

    End Sub


    Private Sub panDropXYZ_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles panDropXYZ.DragDrop

        ' Both checks exit before the wait cursor is set, so the cursor is left unchanged.
        If m_FolderName = "" Then
            Exit Sub
        End If
        If m_3dUser = "" Then
            Exit Sub
        End If

        Dim SkippedFilesCnt As Integer
        SkippedFilesCnt = 0

        Cursor = Cursors.WaitCursor


        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            Dim filepaths() As String

            filepaths = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' Only the first dropped path is used, and only when it is a folder; dropped files do
            ' nothing.
            If IO.Directory.Exists(filepaths(0)) Then


                Dim nodeFiles = System.IO.Directory.GetDirectories(filepaths(0))
                Dim frmPLevels As New frmPickLevels

                Dim sLvlNo As String = ""
                Dim sName As String = ""
                For Each newFolder In nodeFiles
                    modFeaturestoPointCloud.GetFileName(newFolder, sLvlNo, sName)
                    Dim iLevel As Integer

                    Try
                        ' Subfolders named 1 to 24 are offered as levels. A non-numeric name
                        ' throws here and is skipped silently, and level 0 is never offered.
                        iLevel = CInt(sLvlNo)

                        If iLevel > 0 And iLevel < 25 Then
                            frmPLevels.CheckedListBox1.Items.Add(iLevel.ToString)
                        End If
                    Catch ex As Exception

                    End Try

                Next


                frmPLevels.ShowDialog()
                If Not frmPLevels.Cancel Then
                    Dim strLevels As String = ""
                    For index As Integer = 0 To frmPLevels.CheckedListBox1.CheckedItems.Count - 1

                        ' The checked levels are joined in list order, e.g. "3,5,7".
                        strLevels = strLevels & frmPLevels.CheckedListBox1.CheckedItems(index) & ","
                    Next
                    strLevels = strLevels.TrimEnd(",")

                    ' If no level is checked, no row is added, but the timer below is still
                    ' created when it is missing.
                    If strLevels <> "" Then
                        Dim myItem As ListViewItem = lsvJobs.Items.Add("xyztiles")
                        myItem.SubItems.Add("Waiting...")

                        myItem.SubItems.Add(m_FolderName)
                        myItem.SubItems.Add(m_SelRow("name"))

                        myItem.SubItems.Add("")
                        myItem.SubItems.Add("")

                        Dim bPreview As Boolean = True
                        bPreview = frmPLevels.RadioButton1.Checked
                        ' Parameter layout is folder|levels|target|preview, e.g. "<dropped
                        ' folder>|3,5|parkA|True". The preview value comes from the dialog's first
                        ' radio button, not from m_preview.
                        myItem.SubItems.Add(filepaths(0) + "|" + strLevels + "|" + m_FolderName + "|" + bPreview.ToString)

                        myItem.Name = Guid.NewGuid.ToString

                    End If

                    If m_JobTimer Is Nothing Then
                        m_JobTimer = New System.Windows.Forms.Timer()
                        m_JobTimer.Interval = 5000 ' 1000 = 1 second
                        m_JobTimer.Start()
                    End If
                End If

                frmPLevels.Dispose()
                frmPLevels = Nothing
            End If

        End If
        ' A forced collection runs after each drop, whether or not a job was queued.
        GC.Collect()
        Cursor = Cursors.Default

    End Sub


    Private Sub panDropXYZ_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles panDropXYZ.DragEnter
        'once something non-null is dragged in
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without Copy the effect stays None, so a drag of anything other than files never
            ' reaches DragDrop.
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub panDropXYZ_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panDropXYZ.Paint

    End Sub


#End Region


#Region " Publish Files to tile "

    'XYZ PPublish to tile
    Private Sub m_PublishTiles_ProgressPCT(ByVal argPCT As Integer) Handles m_PublishTiles.ProgressPCT

    End Sub

    ''' <summary>
    ''' The publisher object is dropped first. Then the job row whose Name equals m_Job is marked
    ''' Completed, and its column 5 gets the end time.
    ''' </summary>
    Private Sub m_PublishTiles_PubProcessComplete(ByVal argCancelled As Boolean) Handles m_PublishTiles.PubProcessComplete
        m_PublishTiles = Nothing

        Dim subItem As ListViewItem
        For Each subItem In lsvJobs.Items
            If subItem.Name = m_Job Then
                Dim strFolder As String = subItem.SubItems(2).Text
                Dim xyzPts As Long = GetCloudPoints(strFolder)
                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Color.Green
                subItem.SubItems.Item(1).Text = "Completed"
                subItem.SubItems.Item(5).Text = Date.Now.ToShortTimeString
                m_JobRunning = False
            End If
        Next
        ' Storage is checked before the timer restarts, so the next queued job is only picked up
        ' afterwards.
        CheckOnStorage()
        m_JobTimer.Start()

    End Sub

    Private Sub m_PublishTiles_PubProgressPCT(ByVal argPCT As Integer) Handles m_PublishTiles.PubProgressPCT

    End Sub

    Private Sub TabControl4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl4.SelectedIndexChanged
        lsvSceneLayers.Items.Clear()

        ' Without a folder, the layer list is cleared but the buttons keep their previous state.
        If (m_FolderName = "") Then
            Exit Sub
        End If
        Button21.Enabled = True
        Button22.Enabled = True
        Button23.Enabled = True
        butPublishSceneMap.Enabled = True
        butViewSceneMap.Enabled = True

        Dim strFolder As String = g_RootData + "\_temp"

        Cursor = Cursors.WaitCursor
        chkSceneTilesFound.Checked = False
        ' Each tab change resets the base layer choice to its first entry and clears the
        ' found-tiles check.
        txtBaseXYZ.SelectedIndex = 0

        ' The URL follows the pattern GoUID-pub/tile/folder under the account's blob endpoint.
        txtXYZTilesURL.Text = g_Blob.cloudaccount.BlobEndpoint.ToString.TrimEnd("/"c) + "/" + g_Blob.GoUID + "-pub/tile/" + m_FolderName


        ' Only the fourth tab (index 3) enables layer editing and export and reloads the map.
        If TabControl4.SelectedIndex = 3 Then
            butEditSceneLayers.Enabled = True
            butSceneMapExport.Enabled = True
            butRefreshMap_Click(butRefreshMap, New System.EventArgs)

        End If


        Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Maps a count to a colour name in four numbered groups: 1 to 7, 101 to 107, 201 to 207 and
    ''' 301 to 307. Values ending in 5, 6 and 7 give red, brown and magenta in every group. Values
    ''' ending in 1 to 4 use a different order of blue, orange, cyan and yellow in each group, e.g.
    ''' 1 gives blue, 101 gives orange and 203 gives orange. Any other value, including 0 or 8,
    ''' gives darkgray.
    ''' </summary>
    Private Function GetColorbyCnt(ByVal argCnt As Integer) As String


        Select Case argCnt

            Case 1, 204, 104, 302
                Return "blue"
            Case 2, 203, 101, 304
                Return "orange"
            Case 3, 202, 103, 301
                Return "cyan"
            Case 4, 201, 102, 303
                Return "yellow"
            Case 5, 205, 105, 305
                Return "red"
            Case 6, 206, 106, 306
                Return "brown"
            Case 7, 207, 107, 307
                Return "magenta"
            Case Else
                Return "darkgray"
        End Select

    End Function


End Class
