Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.IO
Imports System.Net
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports Newtonsoft.Json
Imports DotSpatial.Projections
Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    Private Function CheckonPackageUpdates(ByVal argPackage As String)


        ' The version file name comes from the lowered argument, so "GSViewer" asks for
        ' "gsviewer.2.txt"; the Select below also lowers it, so either case of the name works.
        Dim m_tempFile2 As String = (argPackage + ".2.txt").ToLower

        Dim m_web2File As String = ""
        Dim m_tempPackage As String
        Dim m_webPackage As String
        Dim webClient As System.Net.WebClient
        Dim downLoadwebGO3DUrl As String
        Dim downloadwebPackageUrl As String
        Dim m_checkver As String = ""
        Dim lastestVersion As String
        ' Each recognised name picks the server archive name and the version to compare against;
        ' the m_...Version fields are only read here, never updated by this method.
        Select Case argPackage.ToLower
            Case "cloudcompare"
                m_web2File = "CloudCompare.zip.2"
                m_checkver = m_CloudCompareVersion
            Case "gsviewer"
                m_web2File = "gsviewer.zip.2"
                m_checkver = m_gsviewerVersion
            Case "gscli"
                m_web2File = "gscli.zip.2"
                m_checkver = m_gscliVersion
            Case "server"
                m_web2File = "server.zip.2"
                m_checkver = m_serverVersion
        End Select

        downLoadwebGO3DUrl = My.Settings.UpdatesBaseUrl & m_tempFile2
        downloadwebPackageUrl = My.Settings.UpdatesBaseUrl & m_web2File

        m_tempPackage = CheckforSlash(g_RootData) + "_temp\" + m_tempFile2
        ' The archive is served as ".zip.2" but saved locally as ".zip", e.g. "server.zip.2"
        ' becomes _temp\server.zip.
        m_webPackage = CheckforSlash(g_RootData) + "_temp\" + m_web2File.Replace(".zip.2", ".zip")

        CreateFolder(CheckforSlash(g_RootData) + "_temp\packages")
        Dim downloadUrl As String = Nothing


        webClient = New WebClient()

        downloadUrl = downLoadwebGO3DUrl
        ' The version file is overwritten on each call, so the ReadAllText below always sees the
        ' latest download. A failed download is not caught here and reaches the caller.
        webClient.DownloadFile(downloadUrl, m_tempPackage)

        'check the version
        'check to see if .go3d file is upto date
        lastestVersion = System.IO.File.ReadAllText(m_tempPackage)
        ' Both sides are strings, so this is a character-by-character comparison: "1.3" > "1.2" is
        ' True, and an equal value skips the whole update.
        If lastestVersion > m_checkver Then

            DeleteFile2(m_webPackage)


            Try
                ' The extracted folder name is the archive name minus ".zip.2", e.g. "gscli.zip.2"
                ' gives _temp\packages\gscli. Any failure here, such as the folder not existing on
                ' a first install, is ignored so the download still runs.
                My.Computer.FileSystem.DeleteDirectory(CheckforSlash(g_RootData) + "_temp\packages\" + m_web2File.Replace(".zip.2", ""), FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try


            downloadUrl = downloadwebPackageUrl
            ' The same WebClient is reused for the second download, which replaces the zip deleted
            ' above.
            webClient.DownloadFile(downloadUrl, m_webPackage)

            ExtractZipFile(m_webPackage, "", CheckforSlash(g_RootData) + "_temp\packages")

            'update version
            Select Case argPackage.ToLower
                ' The stored version is what later comparisons start from, and it is written only
                ' after the archive was extracted without an exception.
                Case "cloudcompare"
                    SaveSetting("GeoSync GO", "AM Tools", "CloudCompareVersion", lastestVersion)
                Case "gsviewer"
                    SaveSetting("GeoSync GO", "AM Tools", "gsviewerVersion", lastestVersion)
                Case "gscli"
                    SaveSetting("GeoSync GO", "AM Tools", "gscliVersion", lastestVersion)
                Case "server"
                    SaveSetting("GeoSync GO", "AM Tools", "serverVersion", lastestVersion)
            End Select

        End If


    End Function
    ''' <summary>
    ''' Checks whether a newer installer is published and, if so, shows the update label and link.
    ''' Every failure, including no network or a malformed file, is swallowed and leaves the labels
    ''' as they were.
    ''' </summary>
    Private Sub GetUpdates()
        Try
            Dim downLoadwebGO3DUrl As String
            Dim downloadwebPackageUrl As String

            Dim webVersion As String

            Dim m_tempPackage As String
            Dim m_tempSetup As String

            downLoadwebGO3DUrl = My.Settings.UpdatesBaseUrl & "SetupGsGOAM.msi.2.txt"
            downloadwebPackageUrl = My.Settings.UpdatesBaseUrl + "SetupGsGOAM.msi.2"

            m_tempPackage = CheckforSlash(g_RootData) + "_temp\SetupAM.msi.2.txt"
            m_tempSetup = CheckforSlash(g_RootData) + "_temp\SetupAM.msi"

            CreateFolder(CheckforSlash(g_RootData) + "_temp")
            Dim downloadUrl As String = Nothing


            Dim webClient As System.Net.WebClient
            webClient = New WebClient()

            downloadUrl = downLoadwebGO3DUrl
            webClient.DownloadFile(downloadUrl, m_tempPackage)

            Dim serverTextFile As String = System.IO.File.ReadAllText(m_tempPackage)

            ' The server text is pipe-separated with the version first; only that field is used.
            Dim splitText() As String = serverTextFile.Split("|")
            ' Removing "1.0." from both sides compares only the rest, e.g. "1.0.57|..." gives "57"
            ' and a product version of "1.0.55" gives "55".
            webVersion = splitText(0).Replace("1.0.", "")

            Dim m_appversion As String = Application.ProductVersion.Replace("1.0.", "")

            ' This is a string comparison again: "57" > "55" is True. Nothing hides the labels
            ' when the versions match.
            If webVersion > m_appversion Then
                labelUpdateisAvailable.Visible = True
                linkAMTools.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DArticlesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DArticlesToolStripMenuItem.Click
        Dim myProcess As New Process()
        ' UseShellExecute lets the shell open the address in the default browser. Disposing the
        ' Process object right after Start does not close the browser.
        myProcess.StartInfo.FileName = "https://docs.example/3d-articles"
        myProcess.StartInfo.UseShellExecute = True
        myProcess.Start()
        myProcess.Dispose()
        myProcess = Nothing
    End Sub

    Private Sub butgalverio_Click(sender As System.Object, e As System.EventArgs) Handles butgalverio.Click
        Dim myProcess As New Process()
        myProcess.StartInfo.FileName = "https://www.product.example"
        myProcess.StartInfo.UseShellExecute = True
        myProcess.Start()
        myProcess.Dispose()
        myProcess = Nothing
    End Sub

    ''' <summary>
    ''' Reads the GPS latitude from one image's EXIF data and shows its three parts, which EXIF
    ''' stores as degrees, minutes and seconds. It then shows another image's width-to-height ratio,
    ''' e.g. 4032 by 3024 gives 1.3333. Any error, such as a missing file or an image without the
    ''' GPS tag, is shown in a message instead.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        Try
        Dim reader As New ExifLib.ExifReader("C:\Users\demo\Pictures\gpsimage.JPG")

        Dim longitude As System.Double()
        Dim latitude() As System.Double

        ' Obtain the latitude tag value
        reader.GetTagValue(ExifLib.ExifTags.GPSLatitude, latitude)

        ' Obtain the longitude tag value
        reader.GetTagValue(ExifLib.ExifTags.GPSLongitude, longitude)

        ' Longitude is read but not shown. Latitude must hold at least three values, or the
        ' indexing throws into the Catch.
        MsgBox(latitude(0).ToString & "," & latitude(1).ToString & "," & latitude(2).ToString)

        reader.Dispose()

        Dim img As Image
        img = Image.FromFile("C:\Users\demo\Pictures\FullSizeRender.jpg")
        ' Width and Height are integers, but / in VB yields a Double, so the ratio keeps its
        ' fraction.
        MsgBox((img.Width / img.Height).ToString)
        Catch ex As Exception
            ShowMessage(ex.Message)
        End Try
    End Sub

    Private Sub butBrowseLocal_Click(sender As System.Object, e As System.EventArgs) Handles butBrowseLocal.Click
        Dim myFolderDialog As New FolderBrowserDialog
        myFolderDialog.SelectedPath = txtLocalLASPath.Text
        If Not myFolderDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            txtLocalLASPath.Text = myFolderDialog.SelectedPath
        End If
        myFolderDialog.Dispose()
        myFolderDialog = Nothing

        ' The path is saved after both outcomes, so cancelling saves the unchanged text again.
        SaveSetting("GeoSync GO", "3dPub", "DataPath", txtLocalLASPath.Text)
    End Sub

    Private Sub chkOverwrite_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOverwrite.CheckedChanged

    End Sub

    ''' <summary>
    ''' Takes dropped files whose names contain the current folder name and copies each over
    ''' &lt;m_3dFolder&gt;\&lt;m_FolderName&gt;.json, the same measure file FillHTMLSettings checks.
    ''' When several files match, the last one copied wins. The name test is case-sensitive.
    ''' </summary>
    Private Sub Panel13_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filename As String
            Dim fpath As String
            Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
            For Each f As String In files
                'f is path to file
                GetFileName(f, filename, fpath)
                'strip file name

                If filename.Contains(m_FolderName) = True Then
                    ' Copy errors, such as a locked source file, are ignored; the checkbox below
                    ' reports the result instead.
                    Try
                        File.Copy(f, m_3dFolder & "\" & m_FolderName & ".json", True)
                    Catch ex As Exception

                    End Try
                End If

            Next

            ' The box shows whether the measure file exists after the drop, whether or not any
            ' copy succeeded.
            chkMeasureFound.Checked = File.Exists(m_3dFolder & "\" & m_FolderName & ".json")


        End If
    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect. Other data leaves the effect at None, so Windows Forms
    ''' raises no DragDrop for it.
    ''' </summary>
    Private Sub Panel13_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy

        End If
    End Sub

    Private Sub Panel13_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel13.Paint

    End Sub

    ''' <summary>
    ''' Deletes the measure file for the current folder and then sets chkMeasureFound from the disk,
    ''' so the box stays checked if the file is still there.
    ''' </summary>
    Private Sub butClearMeasure_Click(sender As System.Object, e As System.EventArgs) Handles butClearMeasure.Click
        If File.Exists(m_3dFolder & "\" & m_FolderName & ".json") Then
            'delete file and clear check
            DeleteFile2(m_3dFolder & "\" & m_FolderName & ".json")
        End If


        chkMeasureFound.Checked = File.Exists(m_3dFolder & "\" & m_FolderName & ".json")
    End Sub

    ''' <summary>
    ''' Opens the 3DPackages folder built from the path in txtLocalPath, the same folder
    ''' butPackageCreate writes into. The folder is created even when no 3D folder is selected, but
    ''' it is opened only when m_FolderName is set.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim m_Path As String = txtLocalPath.Text
        Dim fileName As String
        Dim filePath As String
        GetFileName(m_Path, fileName, filePath)
        m_Path = filePath & "3DPackages"
        CreateFolder(m_Path)
        Dim startInfo As New ProcessStartInfo()
        If Not m_FolderName = "" Then
            'now that we have the GOUID folder, check to see if folderName exists
            startInfo.UseShellExecute = True
            startInfo.FileName = m_Path
            System.Diagnostics.Process.Start(startInfo)
        End If

    End Sub

    ''' <summary>
    ''' Builds a share package in this order: it writes the encrypted .go3d file, marks the row and
    ''' its saved 3d_data.xml as shared, publishes, then creates and fills the share record. The
    ''' recipient code appears in txtPackageEmail only when every step succeeds.
    ''' </summary>
    Private Sub butPackageCreate_Click(sender As System.Object, e As System.EventArgs) Handles butPackageCreate.Click
        'first create the export file.
        Dim m_Path As String = txtLocalPath.Text
        Dim fileName As String
        Dim filePath As String
        GetFileName(m_Path, fileName, filePath)
        m_Path = filePath & "3DPackages"
        CreateFolder(m_Path)
        Dim expDate As DateTime
        ' The expiry is three days after the current UTC time, while the leading timestamp on the
        ' next line uses local time.
        expDate = DateAdd(DateInterval.Day, 3, System.DateTime.Now.ToUniversalTime)
        ' Fields are pipe-separated in this order: creation time, web ID, GoUID, folder, package
        ' name, description, expiry. A pipe typed into any of the text boxes would shift the later
        ' fields for anything that splits on "|".
        Dim m_PackageString As String = DateTime.Now.ToString & "|" & g_Blob.GoUser.WebID & "|" & g_Blob.GoUser.GoUID & "|" & txtPackageFolder.Text & "|" & txtPackageName.Text & "|" & txtPackageDesc.Text & "|" & expDate.ToString
        'encrypt with password
        m_PackageString = Encrypt(m_PackageString, txtPackagePasscode.Text)
        ' Each package gets its own subfolder named after the package, holding <name>.go3d.
        m_Path = m_Path & "\" & txtPackageName.Text
        CreateFolder(m_Path)
        File.WriteAllText(m_Path & "\" & txtPackageName.Text & ".go3d", m_PackageString)

        Dim m_Message As String = m_PackageString
        ' The message wraps the encrypted package text between START MESSAGE and END MESSAGE
        ' lines, with the passcode encrypted under a fixed key on the code= line. This whole block
        ' becomes the share record's ShareKey below.
        m_PackageString = "START MESSAGE" & vbCrLf & txtPackageName.Text & " - " & txtPackageFolder.Text & vbCrLf & "code=" & Encrypt(txtPackagePasscode.Text, "<encryption-key>") &
                vbCrLf & m_Message & "" & vbCrLf & "Expires=" & expDate.ToString & vbCrLf & "END MESSAGE"

        ' The recipient code is the folder and GoUID encrypted with the passcode, with the
        ' passcode itself appended after the cipher text.
        Dim m_packageStringcode As String = Encrypt(txtPackageFolder.Text & "|" & g_Blob.GoUser.GoUID, txtPackagePasscode.Text)
        m_packageStringcode = m_packageStringcode + txtPackagePasscode.Text
        ' AcceptChanges marks the in-memory row as unchanged, so this edit is not left pending in
        ' the row's change state.
        m_SelRow("user2") = "shared"
        m_SelRow.AcceptChanges

        'copy to checked file
        Try
            Dim dsShared = New DataSet
            dsShared.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
            ' Only the first row of the saved file is marked shared.
            dsShared.Tables(0).Rows(0).Item("user2") = "shared"
            dsShared.WriteXml(m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
            PublishtoCloud(False, False, False, False) ' quick save? , background check

            ' Add runs first so that the Query below finds a record to fill. UpdateGo3DShare must
            ' then return True, or the method throws into the Catch.
            g_Blob.AddGo3DShare(txtPackageFolder.Text, g_Blob.GoUID)
            Dim go3d = g_Blob.QueryGo3DShare(txtPackageFolder.Text, g_Blob.GoUID)
            With go3d
                .Owner = g_Blob.GoUID
                .OwnerName = g_Blob.GoUser.LastName
                .FolderName = m_FolderName
                .ShareKey = m_PackageString
                .DateExpires = expDate
                .ActivateDate = System.DateTime.Now.ToUniversalTime
                ' A new random transfer code is made on each share and shown in txtOwnershipCode.
                .TransferCode = GenerateRandomNumber().ToString
                txtOwnershipCode.Text = .TransferCode
            End With
            If Not g_Blob.UpdateGo3DShare(go3d) Then Throw New Exception("the share record was not saved")
        Catch ex As Exception
            ' A failure here leaves the .go3d file and the shared flag already written, but
            ' txtPackageEmail is not filled.
            ShowMessage("Sharing the package failed: " & ex.Message)
            Exit Sub
        End Try

        txtPackageEmail.Text = " " & m_packageStringcode & " "
    End Sub

    ''' <summary>
    ''' Picks one .go3d file. Cancel keeps the earlier selection and its fields. A new pick clears
    ''' the name, description and folder boxes of any earlier package before storing the path.
    ''' </summary>
    Private Sub butPackageBrowse_Click(sender As System.Object, e As System.EventArgs) Handles butPackageBrowse.Click
        Dim myFileDialog As New OpenFileDialog
        myFileDialog.Multiselect = False
        myFileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        myFileDialog.Filter = "3D Package|*.go3d"


        If myFileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        txtPackageDesc2.Text = ""
        txtPackageName2.Text = ""
        txtPackageFolder2.Text = ""

        txtPackageFile.Text = myFileDialog.FileName


    End Sub

    ''' <summary>
    ''' Imports a share whose files are already in _temp\packages\share\&lt;folder&gt;. It runs only
    ''' when m_3dUser and the folder text are both set, and it does nothing when the local folder
    ''' already exists. It then adds a catalogue row, copies and rewrites the package XML, adds a
    ''' tree node, records the share, publishes, and queues a DownloadShare job.
    ''' </summary>
    Private Sub butPackageImport_Click(sender As System.Object, e As System.EventArgs) Handles butPackageImport.Click
        If m_3dUser = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim drNew As System.Data.DataRow
        Dim m_Path As String 'source
        Dim m_3dFolderName As String
        m_3dFolderName = txtPackageFolder2.Text
        m_Path = g_RootData + "\_temp\packages\share\" + m_3dFolderName
        If Not m_3dFolderName = "" Then
            If Directory.Exists(txtLocalPath.Text & "\" & m_3dFolderName) Then
                'already exists
            Else
                'create the folder
                CreateFolder(txtLocalPath.Text & "\" & m_3dFolderName)
                CreateFolder(txtLocalPath.Text & "\" & m_3dFolderName & "\3dviewer")
                CreateFolder(txtLocalPath.Text & "\" & m_3dFolderName & "\3dviewer\xml")
                CreateFolder(txtLocalPath.Text & "\" & m_3dFolderName & "\3dviewer\pointclouds")

                Dim ds = New DataSet
                ds.ReadXml(m_Path & "\3d_data.xml")

                'convert to 3d table
                Dim m_dr As DataRow = ds.Tables(0).Rows(0)

                Dim m_groupList As List(Of String) = New List(Of String)()

                Dim r As TreeNode = Nothing

                ' The catalogue row is added before its values are copied, so an exception while
                ' copying leaves a partly filled row in m_Data.
                drNew = m_Data.Tables(0).Rows.Add()
                drNew("folder") = m_3dFolderName
                drNew("name") = m_dr("name")
                txtDocDesc.Text = m_dr("name").ToString
                drNew("group") = m_dr("group").ToString
                ' An empty group or reference becomes "Default", which decides the tree branch the
                ' row lands in when viewing by group.
                If drNew("group") = "" Then drNew("group") = "Default"
                drNew("reference") = m_dr("reference").ToString
                If drNew("reference") = "" Then drNew("reference") = "Default"
                drNew("description") = m_dr("description").ToString
                drNew("created") = Date.Now
                drNew("createdby") = "shared"
                ' A non-empty count is what makes FillPointCloudList show this folder in
                ' lsvPointClouds, and it also sets the tree icon below.
                drNew("count") = "0.01 M"
                drNew("source") = m_dr("source").ToString


                drNew("latitude") = m_dr("latitude").ToString
                drNew("longitude") = m_dr("longitude").ToString
                ' user2 is left empty rather than copied, so the new row is not marked shared.
                drNew("user2") = ""
                drNew("projection") = m_dr("projection").ToString
                drNew("pub3dviewer") = False
                drNew("pub3dmedia") = False

                CreateFolder(m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName)

                ' File.Copy without the overwrite flag throws if these files already exist in the
                ' converted folder, even though the local folder check above passed.
                File.Copy(m_Path & "\3d_data.xml", m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName & "\3d_data.xml")
                File.Copy(m_Path & "\3d_settings.xml", m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName & "\3d_settings.xml")

                'create 3d node, and attache to doc node in tree
                Dim ds3d As New DataSet
                ds3d.ReadXml(m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName & "\3d_data.xml", XmlReadMode.ReadSchema)
                ' m_dr now refers to the same row as dr3d, so the assignments below that read m_dr
                ' copy fields onto themselves. Only the fixed values and the "Default" fallbacks
                ' change anything.
                m_dr = ds3d.Tables(0).Rows(0)

                Dim dr3d As DataRow = ds3d.Tables(0).Rows(0)

                dr3d("folder") = m_3dFolderName
                dr3d("name") = m_dr("name")
                txtDocDesc.Text = m_dr("name").ToString
                dr3d("group") = m_dr("group").ToString
                If dr3d("group") = "" Then dr3d("group") = "Default"
                dr3d("reference") = m_dr("reference").ToString
                If dr3d("reference") = "" Then dr3d("reference") = "Default"
                dr3d("description") = m_dr("description").ToString
                dr3d("created") = Date.Now
                dr3d("createdby") = "shared"
                dr3d("count") = "0.01 M"
                dr3d("source") = m_dr("source").ToString


                dr3d("latitude") = m_dr("latitude").ToString
                dr3d("longitude") = m_dr("longitude").ToString
                dr3d("user2") = ""
                dr3d("projection") = m_dr("projection").ToString
                dr3d("pub3dviewer") = False
                dr3d("pub3dmedia") = False
                ' The file is written with its schema, so later ReadXml calls with ReadSchema get
                ' the column types back.
                ds3d.WriteXml(m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName & "\3d_data.xml", XmlWriteMode.WriteSchema)

                If Directory.Exists(m_GOUIDPath) Then
                    ' The whole catalogue, now including the new row, is written and uploaded only
                    ' when the user's cloud folder exists locally.
                    m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                    g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")

                End If

                ' Index 0 shows a flat list keyed by the lowered folder name. Other views nest the
                ' name under the reference under the group.
                If cboView.SelectedIndex = 0 Then
                    Dim fileKey = m_dr("name").ToString.ToLower
                    r = treeGroup.Nodes.Add(m_dr("folder").ToString.ToLower, m_dr("name").ToString)
                    r.Tag = m_dr
                    ' m_SelRow, m_XMLFolder and m_FolderName are set here, before
                    ' Create3d_Anno_XML and the publish calls below run.
                    m_SelRow = m_dr
                    m_XMLFolder = m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName
                    m_FolderName = m_SelRow("folder").ToString

                Else
                    'oherwise by group/reference
                    Dim fileKey As String = m_dr("group").ToString.ToLower & "|" & m_dr("reference").ToString.ToLower & "|" & m_dr("name").ToString.ToLower
                    ' m_groupList was created empty in this call, so this test always passes. Keys
                    ' look like "default|default|site a".
                    If m_groupList.IndexOf(fileKey) < 0 Then
                        m_groupList.Add(fileKey)

                        'check if the parent node already exist
                        r = treeGroup.Nodes(m_dr("group").ToString.ToLower)
                        ' Nodes(key) returns Nothing when no child has that key, so each tree
                        ' level is created only once.
                        If r Is Nothing Then
                            r = treeGroup.Nodes.Add(m_dr("group").ToString.ToLower, m_dr("group"))
                        End If

                        Dim r2 = r.Nodes(m_dr("group").ToString.ToLower & "|" & m_dr("reference").ToString.ToLower)
                        If r2 Is Nothing Then
                            r2 = r.Nodes.Add(m_dr("group").ToString.ToLower & "|" & m_dr("reference").ToString.ToLower, m_dr("reference").ToString)
                        End If

                        Dim r3 = r2.Nodes(fileKey)
                        If r3 Is Nothing Then
                            r3 = r2.Nodes.Add(fileKey, m_dr("name").ToString)
                            ' count was set to "0.01 M" above, so imported nodes always get image
                            ' 1.
                            If Not m_dr("count") = "" Then
                                r3.ImageIndex = 1
                            End If
                        End If
                        r3.Tag = m_dr
                        m_SelRow = m_dr
                        m_XMLFolder = m_ConvertedPath & "\" & m_3dFolderName & "\3dviewer\xml\" & m_3dFolderName
                        m_FolderName = m_SelRow("folder").ToString

                    End If
                End If

                Create3d_Anno_XML()

                'create share file for TOI use
                g_Blob.AddGo3DShare(m_3dFolderName, g_Blob.GoUser.GoUID)
                ' The share record is made under the importer's GoUID, but its Owner is set to
                ' m_PackageGOUID. The result of UpdateGo3DShare is not checked here, unlike in
                ' butPackageCreate.
                Dim go3d = g_Blob.QueryGo3DShare(m_3dFolderName, g_Blob.GoUser.GoUID)
                With go3d
                    .Owner = m_PackageGOUID
                End With
                g_Blob.UpdateGo3DShare(go3d)


                ' The checkbox picks either the local web server or the cloud as the publish
                ' target.
                If chkUseLocalWebServer.Checked Then
                    PublishtoWebServer(False, False, False) ' quick save?

                Else
                    PublishtoCloud(False, False, False, False) ' quick save? , background check
                End If

                ' Only cloud.js from the package folder is uploaded here.
                g_Blob.UploadTo3d("3dviewer\pointclouds\" & m_3dFolderName, m_Path & "\cloud.js", "", "", "")
                txtPackageFile.Text = ""

                'add to the transfer section
                Dim m_GOUIDString As String = m_PackageWebID & "|" & m_PackageGOUID
                ' The package's web ID and GoUID are joined with a pipe, encrypted, and stored in
                ' the job's last column.
                m_GOUIDString = Encrypt(m_GOUIDString, "<encryption-key>")

                ' The job row has seven columns in this order: type, status, folder, name, two
                ' blanks, then the encrypted IDs.
                Dim lvItem As ListViewItem = lsvJobs.Items.Add("DownloadShare")
                lvItem.SubItems.Add("Waiting...")
                lvItem.SubItems.Add(m_FolderName)
                lvItem.SubItems.Add(m_SelRow("name"))
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add(m_GOUIDString)
                ' A new GUID as the item name gives each job a unique key.
                lvItem.Name = System.Guid.NewGuid.ToString()

                For Each x In lsvDownloads.Items
                    x.checked = False
                Next

                ' The timer is created and started only once. Later imports reuse the running
                ' timer with its 5000 ms interval.
                If m_JobTimer Is Nothing Then
                    m_JobTimer = New Timer()
                    m_JobTimer.Interval = 5000 '5 sec interval check
                    m_JobTimer.Start()
                End If

            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
