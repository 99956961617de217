' Handles the upload-job worker's progress and completion, runs the LAStools programs kept in the
' potree folder to convert, scale, shift and compress point-cloud files, and fills the details
' panel when a folder is picked in the tree. Each converter call starts a hidden process and
' blocks the UI thread until that process exits, with a wait cursor shown meanwhile. Selecting a
' tree node first resets most controls. It then looks up the folder's DataRow in m_Data, makes
' sure the folder's 3dviewer and xml folders and XML files exist, and enables controls again
' according to g_IsGlobal and share state. When a cloud is first seen with points, SaveXMLEdits
' writes the row back to the folder's 3d_data.xml and may upload the whole database file.
Imports System.ComponentModel
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.JsonConvert
Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Zip


Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


    '-------------- Process Jobs Thread ---------------------------------

    Private Sub m_workeruploadjob_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles m_workeruploadjob.ProgressChanged

        ' Setting pbar.Value outside the bar's Minimum to Maximum range throws, and the empty
        ' Catch drops such a value instead of raising it on the UI thread.
        Try
            pbar.Value = e.ProgressPercentage

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once the worker ends. It finds the job row whose Name equals m_Job and
    ''' marks it Completed or Failed. It stamps the finish time in sub-item 5 and clears
    ''' m_JobRunning before restarting m_JobTimer, so the timer sees no job running when it next
    ''' fires.
    ''' </summary>
    Private Sub m_workeruploadjob_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workeruploadjob.RunWorkerCompleted
        'when done with a thread

        'get the uid of the point cloud
        For Each lsvI As ListViewItem In lsvJobs.Items
            If lsvI.Name = m_Job Then
                Dim wuid = lsvI.SubItems(2).Text
                Dim cnt = GetCloudPoints(wuid)
                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Color.Green
                ' e.Error holds any exception thrown by the worker's DoWork, so the status depends
                ' only on whether that code threw.
                lsvI.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                lsvI.SubItems(5).Text = Date.Now.ToShortTimeString
                m_JobRunning = False
            End If
        Next

        butMediaDownload.Enabled = True
        butUpdateDownloads.Enabled = True
        CheckOnStorage()
        'restart timer
        m_JobTimer.Start()
    End Sub

    ''' <summary>
    ''' Compares the container's UsedStorage with the allowance typed in txtFileStorage, read as
    ''' decimal megabytes. For example, "500" gives avail 500,000,000, and used 123,456,789 shows
    ''' "123.46 MB" and sets g_StorageAvailable to True.
    ''' </summary>
    Private Sub CheckOnStorage()

        Dim container = g_Blob.QueryGoUser(g_Blob.GoUser.WebID, g_Blob.GoUser.GoUID)
        ' Val returns 0 for empty or non-numeric text, so such an entry leaves avail at 0 and the
        ' flag False.
        Dim avail = Val(txtFileStorage.Text) * 1000000
        Dim used = container.UsedStorage
        txtStorageUsed.Text = Format((used / 1000000), "0.00 MB")
        ' Reset first so the flag is True only when the allowance strictly exceeds usage; equal
        ' values count as full.
        g_StorageAvailable = False
        If avail > used Then
            g_StorageAvailable = True
        End If

    End Sub


    ''' <summary>
    ''' Compresses a LAS file with the bundled laszip, writing beside the input, and returns the
    ''' output path after the process has exited.
    ''' </summary>
    Private Function LAStoLAZ(argFile As String) As String

        ' Every ".las" in the path is replaced, in any case, e.g. C:\Scans\A.LAS gives C:\Scans\A_1.laz.
        Dim lazfile As String = Replace(argFile, ".las", "_1.laz", Compare:=CompareMethod.Text)
        Dim nPID As New Process
        ' Both paths are wrapped in quotes so folders containing spaces reach laszip as single
        ' arguments.
        Dim arguments = "-i """ & argFile & """ -o """ & lazfile & """"
        nPID.StartInfo.Arguments = arguments
        nPID.StartInfo.FileName = Application.StartupPath & "\potree\laszip.exe"
        nPID.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        nPID.Start()
        nPID.WaitForExit()

        Return lazfile

    End Function

    ''' <summary>
    ''' Converts an ASCII .pts file to .laz with las2las, placing the output in g_RootData\_temp and
    ''' returning that path after the process exits.
    ''' </summary>
    Private Function ConvertPTStoLAS(argPTS As String) As String
        'convert .pts ascii file to a .laz file
        Me.Cursor = Cursors.WaitCursor
        Dim laspath As String = ""
        Dim ptspath, ptsfile As String
        GetFileName(argPTS, ptspath, ptsfile)


        ' The text is lowercased before the case-sensitive Replace, so an upper-case .PTS
        ' extension is matched too.
        laspath = ptspath.ToLower.Replace(".pts", "_pts.laz")
        laspath = g_RootData & "\_temp\" & laspath
        DeleteFile2(laspath)

        Dim nPID As New Process
        ' -iparse xyzRGB tells las2las that each text line holds x, y, z followed by red, green
        ' and blue.
        Dim arguments = "-i """ & argPTS & """ -iparse xyzRGB -o """ & laspath & """"
        nPID.StartInfo.Arguments = arguments
        nPID.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        nPID.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        nPID.Start()
        nPID.WaitForExit()
        Me.Cursor = Cursors.Default
        Return laspath

    End Function


    ''' <summary>
    ''' Rescales the file chosen in cboLAS2 with las2las and -olaz. The path handed to DeleteFile2
    ''' first is txtOutFile, which cboLAS2_TextChanged sets to the name_1.laz that las2las writes
    ''' here.
    ''' </summary>
    Private Sub butScaleLAS_Click(sender As System.Object, e As System.EventArgs) Handles butScaleLAS.Click
        Me.Cursor = Cursors.WaitCursor
        m_LASFile = txtLocalLASPath.Text & "\" & cboLAS2.Text
        DeleteFile2(txtLocalLASPath.Text & "\" & txtOutFile.Text)
        Dim nPID As New Process
        ' The scale texts are inserted exactly as typed, so each must be a number las2las accepts,
        ' for example 0.001.
        Dim arguments = "-i """ & m_LASFile & """ -scale_x " & txtScaleX.Text & " -scale_y " &
            txtScaleY.Text & " -scale_z " & txtScaleZ.Text & " -olaz"
        nPID.StartInfo.Arguments = arguments
        nPID.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        nPID.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        nPID.Start()
        nPID.WaitForExit()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refilled on every drop-down so files added since the last open appear. GetFiles does not
    ''' search subfolders, so only top-level .las, .laz and .ply files are listed, using the first
    ''' value GetFileName returns.
    ''' </summary>
    Private Sub cboLAS2_DropDown(sender As System.Object, e As System.EventArgs) Handles cboLAS2.DropDown
        'get las files
        cboLAS2.Items.Clear()
        Dim nPath = txtLocalLASPath.Text
        Dim folderFiles() = System.IO.Directory.GetFiles(nPath)

        For Each nfile In folderFiles
            If nfile.ToLower.EndsWith(".las") Or nfile.ToLower.EndsWith(".laz") Or nfile.ToLower.EndsWith(".ply") Then
                Dim nlocid, pid As String
                GetFileName(nfile, nlocid, pid)
                cboLAS2.Items.Add(nlocid)
            End If

        Next
    End Sub

    Private Sub cboLAS2_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboLAS2.TextChanged
        Dim nval = cboLAS2.Text
        Dim results() = nval.Split(".")
        ' Only names with exactly one dot update the output name, so scan.v2.las leaves it
        ' unchanged. Every input gets _1.laz, the name las2las -olaz writes.
        If results.Length = 2 Then
            ' For example, Site.laz gives Site_1.laz.
            txtOutFile.Text = results(0) & "_1.laz"
        End If
    End Sub



    ''' <summary>
    ''' Shifts every point of the chosen file by 100 in x, 100 in y and 1000 in z with las2las,
    ''' blocking until it exits.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Me.Cursor = Cursors.WaitCursor
        m_LASFile = txtLocalLASPath.Text & "\" & cboLAS2.Text
        Dim nPID As New Process
        Dim arguments = "-i """ & m_LASFile & """ -translate_xyz 100 100 1000"
        nPID.StartInfo.Arguments = arguments
        nPID.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        nPID.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        nPID.Start()
        nPID.WaitForExit()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub chkListPointclouds_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)

    End Sub

    ''' <summary>
    ''' Clears the panel, then loads details only when the clicked node sits at the level the view
    ''' uses: level 0 normally, or level 2 when cboView index 1 is selected. With that view,
    ''' clicking a root or level-1 node just leaves everything cleared and disabled.
    ''' </summary>
    Private Sub treeGroup_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeGroup.AfterSelect
        'treeGroup_AfterSelect
        Dim treeCols() As String
        radLocal.Checked = True
        g_IsSharedFrom = False
        chkArchiveFnd.Enabled = False

        chkUsePubFolder.Checked = False
        txtUploadedFileLink.Text = ""

        txtDeleteFolder.Text = ""
        Button2.Enabled = False
        butAddtoJobs.Enabled = False
        Button1.Enabled = False
        butSaveXML.Enabled = False
        butCloudUpload.Enabled = False
        butMediaDownload.Enabled = False
        butUpdateDownloads.Enabled = False
        TabControl3.Enabled = True
        TabControl6.Enabled = False
        lsvDownloads.Items.Clear()
        txtURL.Text = ""
        txtDownloadDesc.Text = ""
        lsvDownloads.Tag = Nothing

        g_IsGlobal = False
        butDeleteFromCloud.Enabled = False
        txtPackageFolder.Text = ""
        butPackageImport.Enabled = False
        ClearPackage()

        m_ConvertedPath = txtLocalPath.Text
        m_LocalPath = txtLocalPath.Text
        m_LocalWebServerPath = txtLocalWebPath.Text

        m_SelRow = Nothing
        butEdit.Enabled = False
        butDeleteFolder.Enabled = False
        ListView1.Items.Clear()
        m_FolderName = ""
        m_3dFolder = ""
        m_XMLFolder = ""
        labelStarted.Text = "Ready..."
        status3DFolder.Text = "3D Folder:"
        m_ConvertedPath = txtLocalPath.Text
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        chkPublishPointCloud.ForeColor = Color.Black

        Dim nLevel As Integer = 0


        If cboView.SelectedIndex = 1 Then
            nLevel = 2

        End If

        If e.Node.Level = nLevel Then
            Me.Cursor = Cursors.WaitCursor
            TabControl4.SelectedIndex = 0
            ' Node names are "|"-separated, and the folder key is field 2 for nested nodes and
            ' field 0 for roots. For example, a level-2 node named "a|b|scan01" looks up folder
            ' scan01.
            treeCols = e.Node.Name.Split("|")

            If e.Node.Level > 0 Then

                m_SelRow = GetRowbyFolder(treeCols(2))

            Else
                m_SelRow = GetRowbyFolder(treeCols(0))

            End If

            ' Builds txtLocalPath\folder\3dviewer\xml\folder, creating the xml level before the
            ' folder level beneath it.
            m_3dFolder = txtLocalPath.Text & "\" & m_SelRow("folder") & "\3dviewer"
            m_XMLFolder = m_3dFolder & "\xml"
            Dim xtemp As String = m_XMLFolder
            CreateFolder(m_XMLFolder)
            m_XMLFolder = m_XMLFolder & "\" & m_SelRow("folder")
            CreateFolder(m_XMLFolder)
            m_FolderName = m_SelRow("folder")


            Dim nCount = GetCloudPoints(m_FolderName)
            ' The point count is shown in millions with two decimals, for example 12,345,678
            ' becomes "12.35 M".
            m_SelRow("count") = Format((Val(nCount) / 1000000), "0.00 M")
            txtDeleteFolder.Text = m_FolderName

            'package
            txtPackageFolder.Text = m_FolderName
            txtPackagePasscode.Text = GenerateRandomNumber() & "3d"

            ' Spaces in the row's name become underscores and a random number is appended, so
            ' "North Site" becomes "North_Site_" followed by digits; the box is then locked.
            txtPackageName.Text = m_SelRow("name").ToString.Replace(" ", "_") & "_" & GenerateRandomNumber()
            txtPackageName.ReadOnly = True

            txtPackageDesc.Text = m_SelRow("description").ToString
            ' A folder counts as global when it is listed in g_GlobalCloudList, but the check just
            ' below forces False when the user's WebID equals that literal.
            If g_GlobalCloudList.IndexOf(m_FolderName) >= 0 Then
                g_IsGlobal = True
            Else
                g_IsGlobal = False
            End If
            If g_Blob.GoUser.WebID = "global3d" Then
                g_IsGlobal = False
            End If

            butEdit.Enabled = True
            status3DFolder.Text = "3D Folder: " & m_FolderName
            labelStarted.Text = m_SelRow("name")

            If Not IO.Directory.Exists(m_XMLFolder) Then
                CreateFolder(m_XMLFolder)
            End If

            ' The annotations file is recreated when it is missing or when reading it with its
            ' schema throws. The DataSet serves only as that parse check and is disposed straight
            ' after.
            If Not System.IO.File.Exists(m_XMLFolder & "\3d_annotations.xml") Then
                Create3d_Anno_XML()
            Else
                Dim nData As New DataSet
                Try
                    nData.ReadXml(m_XMLFolder & "\3d_annotations.xml", XmlReadMode.ReadSchema)
                Catch ex As Exception
                    Create3d_Anno_XML()
                End Try
                nData.Dispose()
                nData = Nothing

            End If

            If Not IO.Directory.Exists(m_3dFolder) Then
                CreateFolder(m_3dFolder)
            End If


            ' Unlike the annotations file, the settings file is created only when absent and is
            ' not test-read.
            If Not IO.File.Exists(m_XMLFolder & "\3d_settings.xml") Then
                Create3dXML()
            End If

            FillHTMLSettings()
            If g_IsGlobal Then
                If chkUseLocalWebServer.Checked = False Then
                    ' Global clouds are republished through PublishtoCloud with these flags each
                    ' time they are selected, unless the local web server box is ticked.
                    PublishtoCloud(True, True, False, False)
                End If


            End If

            Dim nURL As String = "https://viewer.example/go?/media?p=3d&s=<folder>&n=3DViewer&c=<gouid>"
            ' The lowercased folder name and the user's GoUID fill the two placeholders of the
            ' viewer link, which is copied to three boxes.
            txtBaseURL.Text = nURL.Replace("<folder>", m_FolderName.ToLower)
            txtBaseURL.Text = txtBaseURL.Text.Replace("<gouid>", g_Blob.GoUID)
            txtGo3DURL.Text = txtBaseURL.Text

            txtURL.Text = txtBaseURL.Text
            ListView1.Items.Clear()

            Dim lsvI As ListViewItem = ListView1.Items.Add("Folder Name:")
            lsvI.SubItems.Add(m_SelRow!folder)
            lsvI = ListView1.Items.Add("Count:")
            lsvI.SubItems.Add(m_SelRow!count)

            lsvI = ListView1.Items.Add("Description:")
            lsvI.SubItems.Add(m_SelRow!description)
            lsvI = ListView1.Items.Add("Created:")
            lsvI.SubItems.Add(m_SelRow!created)

            ' A folder holding points gets its publish box unchecked and shown in red. Delete is
            ' enabled here only for empty folders, although the share checks below enable it again
            ' for shared folders.
            If nCount > 0 Then
                chkPublishPointCloud.Checked = False
                chkPublishPointCloud.ForeColor = Color.Red
            Else
                butDeleteFolder.Enabled = True
            End If

            butPackageCreate.Enabled = True
            If IsSharedwithMe(m_FolderName) Then
                butDeleteFolder.Enabled = True
                lsvI = ListView1.Items.Add("Point Share:")
                lsvI.SubItems.Add("Shared...")
                lsvI.BackColor = Color.LightCoral
            End If

            If IsSharedbyMe(m_FolderName) Then
                butDeleteFolder.Enabled = True
                lsvI = ListView1.Items.Add("Point Share:")
                lsvI.SubItems.Add("Shared...")
                lsvI.BackColor = Color.LightCoral
            End If

            lsvI = ListView1.Items.Add("Projection:")

            lsvI.SubItems.Add(m_SelRow!projection.ToString)
            ' ImageIndex 1 marks a published cloud. The first time a node with points is selected,
            ' its icon is switched and the count is saved through SaveXMLEdits, so later
            ' selections skip the save.
            If e.Node.ImageIndex = 1 Then
                'point cloud published

            Else
                If nCount > 0 Then
                    'new point cloud
                    e.Node.ImageIndex = 1
                    m_SelRow("count") = Format((Val(nCount) / 1000000), "0.00 M")
                    SaveXMLEdits(m_SelRow)

                End If
            End If
            ' Calls the refresh handler directly to fill lsvDownloads, whose item count then
            ' decides the Linked Files entry.
            butDownloadRefresh_Click(butDownloadRefresh, New System.EventArgs)
            If lsvDownloads.Items.Count > 0 Then
                lsvI = ListView1.Items.Add("Linked Files:")
                lsvI.SubItems.Add("True")
                lsvI.BackColor = Color.Yellow
            Else
                lsvI = ListView1.Items.Add("Linked Files:")
                lsvI.SubItems.Add("False")
            End If

            FillLSVSource(m_FolderName)

            Try
                ' A missing pub3dmedia column or a value that cannot compare with True throws
                ' here, and that line is simply left out of the list.
                If m_SelRow("pub3dmedia") = True Then
                    lsvI = ListView1.Items.Add("Shareable Media:")
                    lsvI.SubItems.Add("True")
                    lsvI.BackColor = Color.LightBlue
                Else
                    lsvI = ListView1.Items.Add("Shareable Media:")
                    lsvI.SubItems.Add("False")
                End If
            Catch ex As Exception

            End Try

            Try
                If m_SelRow("pub3dviewer") = True Then
                    lsvI = ListView1.Items.Add("Shareable Viewer:")
                    lsvI.SubItems.Add("True")
                    lsvI.BackColor = Color.LightBlue
                Else
                    lsvI = ListView1.Items.Add("Shareable Viewer:")
                    lsvI.SubItems.Add("False")
                End If
            Catch ex As Exception

            End Try

            'if any 3d measures have been defined

            Dim nFolder() = {m_LocalPath, "\", m_FolderName, "\3dviewer\", m_FolderName, ".json"}
            ' Measures count as present when m_LocalPath\folder\3dviewer\folder.json exists.
            If System.IO.File.Exists(String.Concat(nFolder)) Then
                lsvI = ListView1.Items.Add("Has Measures:")
                lsvI.SubItems.Add("True")
                lsvI.BackColor = Color.LightGreen
            Else
                lsvI = ListView1.Items.Add("Has Measures:")
                lsvI.SubItems.Add("False")
            End If

            ' The label row is added before the Try, so if any min column cannot be read the row
            ' stays without a value.
            lsvI = ListView1.Items.Add("MinXYZ:")
            Try
                Dim nminXYZ = m_SelRow!minx.ToString & "," & m_SelRow!miny.ToString & "," & m_SelRow!minz.ToString
                lsvI.SubItems.Add(nminXYZ)
            Catch ex As Exception

            End Try

            lsvI = ListView1.Items.Add("MaxXYZ:")
            Try
                Dim nmaxXYZ = m_SelRow!maxx.ToString & "," & m_SelRow!maxy.ToString & "," & m_SelRow!maxz.ToString
                lsvI.SubItems.Add(nmaxXYZ)
            Catch ex As Exception

            End Try

            lsvI = ListView1.Items.Add("Latitude:")
            lsvI.SubItems.Add(m_SelRow!latitude)
            lsvI = ListView1.Items.Add("Longitude:")
            lsvI.SubItems.Add(m_SelRow!longitude)

            ' Creates the source path's folder and then its share subfolder, parent first, and
            ' leaves the share path in txtMediaDownload.
            txtMediaDownload.Text = GetLocalSourcPath()
            txtMediaDownload.Text = txtMediaDownload.Text & "\" & m_FolderName
            CreateFolder(txtMediaDownload.Text)
            txtMediaDownload.Text = txtMediaDownload.Text & "\share"
            CreateFolder(txtMediaDownload.Text)

            If g_IsGlobal Then
                lsvI = ListView1.Items.Add("Global Cloud:")
                lsvI.SubItems.Add("True")
                lsvI.BackColor = Color.LightGoldenrodYellow
            End If


            Try
                If m_SelRow("hasmap") Then
                    lsvI = ListView1.Items.Add("Has Map:")
                    lsvI.SubItems.Add("True")
                End If
            Catch ex As Exception
            End Try


            Try
                If m_SelRow("scenemap") Then
                    lsvI = ListView1.Items.Add("Show on Map:")
                    lsvI.SubItems.Add("True")
                End If
            Catch ex As Exception

            End Try


            ' Add-to-jobs is enabled only when cboCloudLocalServer index 0 is chosen. Button1,
            ' cloud upload, delete-from-cloud and edit stay off for global clouds.
            Button2.Enabled = True
            If cboCloudLocalServer.SelectedIndex = 0 Then
                butAddtoJobs.Enabled = True
            End If

            Button1.Enabled = Not g_IsGlobal
            If g_IsSharedFrom Then
                Button1.Enabled = False
            End If

            butSaveXML.Enabled = True
            butCloudUpload.Enabled = Not g_IsGlobal

            butMediaDownload.Enabled = True
            butUpdateDownloads.Enabled = True
            TabControl3.Enabled = True
            butDeleteFromCloud.Enabled = True AndAlso g_IsGlobal = False
            butEdit.Enabled = Not g_IsGlobal
            TabControl6.Enabled = True


        End If

        ' Runs after every enabling step, whether or not a node was loaded, so SetStandardMode
        ' acts last on the control states.
        If m_3dLicense.ToLower = "standard" Then
            SetStandardMode()

        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies each column of the selected row, matched by caption, into the first row of the
    ''' folder's 3d_data.xml and writes the file back with its schema. Columns the file lacks throw
    ''' and are skipped. It relies on m_XMLFolder having been set by treeGroup_AfterSelect.
    ''' </summary>
    Private Sub SaveXMLEdits(argSelXML As DataRow)
        'save updated data
        Dim nData As New DataSet
        nData.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
        Dim nSelData As DataRow = nData.Tables(0).Rows(0)
        For Each ccol As DataColumn In argSelXML.Table.Columns
            Try
                nSelData(ccol.Caption) = argSelXML(ccol.Caption)
            Catch ex As Exception

            End Try
        Next
        nData.WriteXml(m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)

        ' When the GOUID folder exists, the whole m_Data set is written to Cloud_3d_db.xml and
        ' uploaded to the 3dviewer area, not just the edited row.
        If IO.Directory.Exists(m_GOUIDPath) Then
            m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
            g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
        End If



    End Sub
    Private Function GetRowbyFolder(argFolder As String) As DataRow
        Dim result As DataRow
        ' Single quotes are doubled for the Select filter, so O'Brien is matched as 'O''Brien'.
        ' The first match is returned, or Nothing when no row matches.
        Dim dRows() As DataRow = m_Data.Tables(0).Select("folder = '" & argFolder.Replace("'", "''") & "'")
        If dRows.Length > 0 Then
            result = dRows(0)
        Else

        End If
        Return result
    End Function

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' RunWorkerAsync throws InvalidOperationException if m_workertools is still busy with an
        ' earlier run.
        m_workertools.RunWorkerAsync("colorize")
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If m_Started Then
        End If
        ' Keeps chkUseLocalWebServer in step with RadioButton1's checked state.
        chkUseLocalWebServer.Checked = RadioButton1.Checked
    End Sub

    Private Sub butZipLAS_Click(sender As System.Object, e As System.EventArgs) Handles butZipLAS.Click
        Me.Cursor = Cursors.WaitCursor

        Dim nPID As New Process

        nPID.StartInfo.FileName = Application.StartupPath & "\potree\laszip.exe"

        If chkFolder.Checked = True Then
            ' The quoted folder\*.las wildcard lets laszip compress every LAS file directly in the
            ' chosen folder in one run.
            nPID.StartInfo.Arguments = """" & txtLocalLASPath.Text & "\" & cboLasFiles.Text & "\*.las"""
        ElseIf cboLasFiles.Text.ToLower.EndsWith(".las") Then

        End If
        nPID.Start()
        nPID.WaitForExit()

        nPID = Nothing

        Me.Cursor = Cursors.Default

    End Sub

End Class
