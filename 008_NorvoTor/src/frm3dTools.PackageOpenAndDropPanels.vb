Imports System.IO

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Opens a share package from the pasted message. The message ends with an 8-character salt,
    ''' and the rest decrypts to pipe-separated values that locate a share record. That record's
    ''' ShareKey is split on vbCrLf: its third part, minus a 5-character prefix, holds the encrypted
    ''' password, and its fourth part holds the encrypted package terms. The import button is
    ''' enabled only once the package's folder has actually been downloaded.
    ''' </summary>
    Private Sub butPackageOpen_Click(sender As Object, e As EventArgs) Handles butPackageOpen.Click
        ' Clears the import button and result fields first, so a failed open never leaves an
        ' earlier package looking importable.
        butPackageImport.Enabled = False
        txtPackageDesc2.Text = ""
        txtPackageName2.Text = ""
        txtPackageFolder2.Text = ""

        ' Default reason shown at the end when nothing was copied; later checks overwrite it with
        ' a more specific reason.
        Dim strMsg As String = "Unable to process package."

        Dim strDalneRexID As String = ""
        Dim strPassword As String = ""

        Try
            ' Every space is removed, so a message pasted with spacing or wrapping still yields
            ' one contiguous ciphertext plus salt.
            strDalneRexID = txtPackageMessage.Text.Trim(" ")
            strDalneRexID = strDalneRexID.Replace(" ", "")

            ' The last 8 characters are the salt. A 40-character message gives 32 characters of
            ' ciphertext and an 8-character salt; under 8 characters, Substring throws and the
            ' Catch below handles it.
            Dim strSalt As String = strDalneRexID.Substring(strDalneRexID.Length - 8)

            strDalneRexID = strDalneRexID.Substring(0, strDalneRexID.Length - 8)
            strDalneRexID = modFeaturestoPointCloud.Decrypt(strDalneRexID, strSalt)

            ' The decrypted text needs at least two "|"-separated tokens for the share lookup;
            ' fewer throws an index error, which the Catch reports.
            Dim tokens As String() = strDalneRexID.Split("|")
            Dim PackageBlob As NorvoTor.GalveRio.Go3DShare = modGsGOAM.g_Blob.QueryGo3DShare(tokens(0), tokens(1))

            ' If no share matches, reading ShareKey from Nothing throws, which also ends in the
            ' generic message below.
            strDalneRexID = PackageBlob.ShareKey

            Dim strParts As String() = strDalneRexID.Split(vbCrLf)

            ' The third part is trimmed, its first 5 characters are dropped, and the remainder is
            ' decrypted with the fixed key to give the password for the package terms.
            strPassword = strParts(2).Trim
            strPassword = strPassword.Substring(5)
            strPassword = modFeaturestoPointCloud.Decrypt(strPassword.Trim, "<encryption-key>")

            ' The fourth part stays encrypted until the temp folders exist; it is decrypted with
            ' the password just recovered.
            strDalneRexID = strParts(3)

        Catch ex As Exception
            ' Every parse failure exits here before the wait cursor is set, so there is no cursor
            ' to restore.
            ShowMessage("Unable to process.", False)
            Exit Sub
        End Try


        Me.Cursor = Cursors.WaitCursor

        ' Builds g_RootData\_temp\packages\share one level at a time, creating each level in turn.
        Dim Folder As String = modFeaturestoPointCloud.g_RootData & "\_temp"
        modFeaturestoPointCloud.CreateFolder(Folder)
        Folder = Folder & "\packages"
        modFeaturestoPointCloud.CreateFolder(Folder)
        Folder = Folder & "\share"
        modFeaturestoPointCloud.CreateFolder(Folder)

        Dim FilesCopied As Boolean = False

        ' The decrypted terms are used by index: 1 web ID, 2 GO UID, 3 share folder name, 4
        ' package name, 5 description, 6 expiry date.
        strDalneRexID = modFeaturestoPointCloud.Decrypt(strDalneRexID, strPassword)
        Dim terms As String() = strDalneRexID.Split("|")

        ' With five terms or fewer, every check is skipped and the default message is shown.
        If terms.Length > 5 Then
            ' Kept in form fields so the later import step knows whose storage the package came
            ' from.
            m_PackageGOUID = terms(2)
            m_PackageWebID = terms(1)
            Dim ExpireDate As Date = "1/1/2000"
            ' The placeholder date is replaced by terms(6) through VB's implicit String-to-Date
            ' conversion, which follows the current culture.
            ExpireDate = terms(6)
            Dim CanImportPackage As Boolean = True


            ' Rejects the package if its folder name already appears in the "folder" column of the
            ' first table in m_Data.
            For Each r As DataRow In m_Data.Tables(0).Rows
                If r.Item("folder") = terms(3) Then
                    CanImportPackage = False
                    strMsg = "Folder already exists"
                    Exit For
                End If
            Next


            ' A date with no time part means midnight, so a package that expires on a given day is
            ' refused from the start of that day. When both checks fail, the expiry message wins
            ' because it is set later.
            Dim curtime As Date = DateTime.Now
            If curtime > ExpireDate Then
                strMsg = "Package is expired."
                CanImportPackage = False
            End If

            If CanImportPackage = True Then


                ' A new blob service instance, separate from modGsGOAM.g_Blob, connects as the
                ' package's user so that listing and downloads come from that user's storage.
                Dim GoBlob As New NorvoTor.GalveRio.GsGoBlobService
                If GoBlob.ConnecttoAzure = True Then
                    GoBlob.QueryGoUser(m_PackageWebID, m_PackageGOUID)

                    If GoBlob.GoUser IsNot Nothing Then

                        GoBlob.Create3dContainer()


                        ' Each folder name under 3dviewer/xml is a candidate share folder.
                        Dim files As List(Of String) = GoBlob.QueryBlobsFolders3d("3dviewer/xml")
                        For Each shareFolder In files
                            ' Needs an exact name match, and IsPathInside rejects any name that
                            ' would resolve outside the local share folder, for example "..\x".
                            If shareFolder = terms(3) AndAlso IsPathInside(Folder, Folder & "\" & shareFolder) Then
                                modFeaturestoPointCloud.CreateFolder(Folder & "\" & shareFolder)
                                ' Fetches cloud.js from the point-cloud area and the three viewer
                                ' XML files into the local folder of the same name.
                                GoBlob.Download3DTo("3dviewer/pointclouds/" & shareFolder, "cloud.js", Folder & "\" & shareFolder, "")
                                GoBlob.Download3DTo("3dviewer/xml/" & shareFolder, "3d_annotations.xml", Folder & "\" & shareFolder, "")
                                GoBlob.Download3DTo("3dviewer/xml/" & shareFolder, "3d_settings.xml", Folder & "\" & shareFolder, "")
                                GoBlob.Download3DTo("3dviewer/xml/" & shareFolder, "3d_data.xml", Folder & "\" & shareFolder, "")

                                ' This flag alone decides, further down, whether import is enabled
                                ' and whether an error is shown.
                                FilesCopied = True

                                txtPackageDesc2.Text = terms(5)
                                txtPackageName2.Text = terms(4)
                                txtPackageFolder2.Text = terms(3)

                                ' Lists the source blobs for display; each name is followed by a
                                ' comma, so the list ends with one, as in "a.laz,b.jpg,".
                                Dim blobs As List(Of GoCloudBlob) = GoBlob.QueryBlobs3d("3dviewer/pointclouds/" & shareFolder & "/source")
                                Dim strList As String = ""
                                For Each blob In blobs
                                    strList = strList & blob.Name & ","
                                Next
                                txtPackageLinkedFiles.Text = strList
                                ' Only the first matching folder is handled.
                                Exit For
                            End If
                        Next

                    End If
                End If
                GoBlob = Nothing
            End If

        End If

        ' If the user lookup or folder match failed, strMsg still holds a reason from earlier, or
        ' the default text.
        butPackageImport.Enabled = FilesCopied
        If FilesCopied = False Then ShowMessage(strMsg, False)
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Runs on the worker thread. The argument is "folder|encrypted user", and the user part
    ''' decrypts to "id|uid" for QueryGoUser. The folder's source blobs are staged in _temp and then
    ''' copied into the media map folder and the local source folder.
    ''' </summary>
    Private Sub m_workerdownloadshare_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerdownloadshare.DoWork


        Dim Args As String = e.Argument.ToString

        Dim s As String = Args
        Dim term As String() = s.Split("|")
        s = term(1)
        s = modFeaturestoPointCloud.Decrypt(s, "<encryption-key>")
        Dim user As String() = s.Split("|")


        ' Both destinations are built from term(0). If either resolves outside its root, for
        ' example with "..\other", the worker exits before any download.
        Dim MapFolder As String = modGsGOAM.g_RootMediaMapFolder & "\" & term(0)
        Dim sourcePath As String = modGsGOAM.GetLocalSourcPath & "\" & term(0)
        If Not IsPathInside(modGsGOAM.g_RootMediaMapFolder, MapFolder) OrElse Not IsPathInside(modGsGOAM.GetLocalSourcPath, sourcePath) Then Exit Sub


        modFeaturestoPointCloud.CreateFolder(MapFolder)

        ' LAS and LAZ files from the archive go into this points subfolder; other files go to the
        ' source folder itself.
        Dim pointsPath As String = sourcePath & "\points"


        modFeaturestoPointCloud.CreateFolder(MapFolder)
        modFeaturestoPointCloud.CreateFolder(pointsPath)


        ' Downloads land here first and are then copied; the staged copies are not deleted in this
        ' method.
        Dim tmpDownloadPath As String = modFeaturestoPointCloud.g_RootData & "\_temp"


        modFeaturestoPointCloud.CreateFolder(tmpDownloadPath)

        Dim GoBlob As New NorvoTor.GalveRio.GsGoBlobService
        If GoBlob.ConnecttoAzure = True Then
            GoBlob.QueryGoUser(user(0), user(1))
            GoBlob.Create3dContainer()

            Dim blobs As List(Of GoCloudBlob) = GoBlob.QueryBlobs3d("3dviewer/pointclouds/" & term(0) & "/source")
            For Each blob In blobs
                ' A blob name must resolve inside both the staging folder and the map folder, or
                ' that blob is skipped.
                If Not IsPathInside(tmpDownloadPath, tmpDownloadPath & "\" & blob.Name) OrElse Not IsPathInside(MapFolder, MapFolder & "\" & blob.Name) Then Continue For

                GoBlob.Download3DTo("3dviewer/pointclouds/" & term(0) & "/source", blob.Name, tmpDownloadPath, "")
                Try
                    ' Overwrites existing files. A failed copy is ignored so the remaining blobs
                    ' still come through.
                    File.Copy(tmpDownloadPath & "\" & blob.Name, MapFolder & "\" & blob.Name, True)
                Catch ex As Exception

                End Try
            Next
            ' Second pass, over the archived sources for the same folder.
            blobs = GoBlob.QueryBlobs3d("3dviewer/archive/" & term(0) & "/source")
            For Each blob In blobs
                ' The name is checked against all three folders because the destination is only
                ' chosen by extension after this check.
                If Not IsPathInside(tmpDownloadPath, tmpDownloadPath & "\" & blob.Name) OrElse Not IsPathInside(sourcePath, sourcePath & "\" & blob.Name) OrElse Not IsPathInside(pointsPath, pointsPath & "\" & blob.Name) Then Continue For

                GoBlob.Download3DTo("3dviewer/archive/" & term(0) & "/source", blob.Name, tmpDownloadPath, "")
                Try
                    ' The extension test is case-insensitive: "SCAN.LAZ" goes to points,
                    ' "photo.jpg" to the source folder.
                    If blob.Name.ToLower.EndsWith(".las") Or blob.Name.ToLower.EndsWith(".laz") Then
                        File.Copy(tmpDownloadPath & "\" & blob.Name, pointsPath & "\" & blob.Name, True)
                    Else
                        File.Copy(tmpDownloadPath & "\" & blob.Name, sourcePath & "\" & blob.Name, True)
                    End If
                Catch ex As Exception

                End Try
            Next
            GoBlob = Nothing

        End If


    End Sub


    ''' <summary>
    ''' Resolves both paths to absolute form and tests whether the candidate lies strictly below the
    ''' base, ignoring case. The root gets exactly one trailing separator, so "C:\d\share2\x" does
    ''' not match the base "C:\d\share", and the base itself does not count as inside. Any exception
    ''' from GetFullPath, such as invalid characters, yields False.
    ''' </summary>
    Private Shared Function IsPathInside(baseFolder As String, candidate As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim full As String = Path.GetFullPath(candidate)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs on the UI thread after the worker finishes. It finds the job row named m_Job, marks it
    ''' Completed or Failed, and queues an Upload row listing the files now in the group's media
    ''' folder.
    ''' </summary>
    Private Sub m_workerdownloadshare_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerdownloadshare.RunWorkerCompleted
        pbar.Visible = False

        Dim Group As String = ""
        Dim Src As String = ""
        Dim lvi As ListViewItem

        For Each lvi In lsvJobs.Items
            If lvi.Name = m_Job Then
                ' Sub-items 2 and 3 of a job row hold the group and the source, and both are
                ' carried into the new Upload row.
                Group = lvi.SubItems(2).Text
                Src = lvi.SubItems(3).Text

                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Drawing.Color.Green
                ' e.Error is set only when DoWork throws; a worker that exits early through Exit
                ' Sub still shows Completed.
                lvi.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                lvi.SubItems(5).Text = DateTime.Now.ToShortTimeString
                m_JobRunning = False

                Dim media As String = modGsGOAM.g_RootMediaMapFolder & "\" & Group
                ' Lists only files directly in the media folder, not those in subfolders.
                Dim lst As String() = Directory.GetFiles(media)
                Dim files As String = ""
                Dim folder As String
                Dim fileName As String

                For Each s As String In lst
                    GetFileName(s, fileName, folder)
                    ' Full paths are joined with commas and the trailing comma is trimmed, giving
                    ' for example "C:\m\g\a.laz,C:\m\g\b.jpg".
                    files = files & s & ","
                Next
                files = files.TrimEnd(",")

                ' The new row's columns are: job type, status, group, source, two blanks, then the
                ' file list. A fresh GUID name keeps it distinct from m_Job.
                lvi = lsvJobs.Items.Add("Upload")
                lvi.SubItems.Add("Waiting...")
                lvi.SubItems.Add(Group)
                lvi.SubItems.Add(Src)
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                lvi.SubItems.Add(files)
                lvi.Name = Guid.NewGuid.ToString
            End If
        Next
        ' Runs whether or not a matching row was found, so the UI is always released and the job
        ' timer restarts.
        butMediaDownload.Enabled = True
        butUpdateDownloads.Enabled = True
        m_JobTimer.Start()
    End Sub


    ''' <summary>
    ''' Renames the "user2" column header each time the grid is rebound; if that column is absent,
    ''' the resulting exception is swallowed.
    ''' </summary>
    Private Sub DataGridView2_DataSourceChanged(sender As Object, e As System.EventArgs) Handles DataGridView2.DataSourceChanged
        Try
            Dim dataGridViewColumn As DataGridViewColumn
            dataGridViewColumn = Me.DataGridView2.Columns("user2")
            dataGridViewColumn.HeaderText = "sharing"
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills the package message box for butPackageOpen from the clipboard.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        txtPackageMessage.Text = Clipboard.GetText
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        ' Guarded because Clipboard.SetText throws on an empty string.
        If Not String.IsNullOrEmpty(txtPackageEmail.Text) Then Clipboard.SetText(txtPackageEmail.Text)
    End Sub


    Private Sub butZTools_Click(sender As Object, e As EventArgs) Handles butZTools.Click
        ' The availability check runs only when no ZTools user is cached; a cached user is treated
        ' as available.
        If m_ZTUser = "" Then
            chkZToolsAvailable.Checked = CheckUserZTAvailability2()
        Else
            chkZToolsAvailable.Checked = True
        End If
        If chkZToolsAvailable.Checked = True Then

            Dim strV As String = Application.StartupPath
            strV = strV & "\GalbeVel.exe"

            Dim proc = New System.Diagnostics.Process()
            proc.StartInfo.FileName = strV
            ' The external tool receives a key and the 3D license as one "|"-separated argument.
            proc.StartInfo.Arguments = "YOUR_ZTOOLS_KEY" & "|" & m_3dLicense
            proc.Start()

        Else
            ShowMessage("ZTools user is not available.", False)
        End If
    End Sub

    ''' <summary>
    ''' Simulates dropping a fixed .laz file: it sets the drag-drop fields and calls
    ''' butAddFolder_Click directly.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        m_IsDragDropLas = True
        m_DragDropLASFile = "c:\projects\garvitor_conf_room.laz"
        Dim folder As String = ""
        Dim fileName As String = ""
        modFeaturestoPointCloud.GetFileName(m_DragDropLASFile, fileName, folder)
        butAddFolder_Click(butAddFolder, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Accepts one dropped point cloud: a .las or .laz file, a .pts file converted to LAS, or a
    ''' folder of LAS 1.2 files. On success it sets m_IsDragDropLas and calls AddNewFolder. Both
    ''' fields are reset first, so a rejected drop cannot reuse an earlier file.
    ''' </summary>
    Private Sub panlasdrop_DragDrop(sender As Object, e As DragEventArgs) Handles panlasdrop.DragDrop
        m_IsDragDropLas = False
        m_DragDropLASFile = ""
        Dim result As Boolean = False
        ' Drops are ignored while no 3D user is signed in or while adding a folder is disabled.
        If m_3dUser = "" Then
            Exit Sub
        Else
            If butAddFolder.Enabled = False Then Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim total As Double = 0

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
            If files.Length > 1 Then
                ShowMessage("Only 1 point cloud can be dropped at a time.", False)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Dim b1, b2 As String
            For Each s As String In files

                ' b1 receives the file name and b2 its folder.
                modFeaturestoPointCloud.GetFileName(s, b1, b2)
                If b1.ToLower.EndsWith(".las") Then
                    result = True
                    m_DragDropLASFile = s
                    ' Only Standard licenses count points, with a cap of 20,000,000: a
                    ' 25,000,000-point file is refused.
                    If m_3dLicense.ToLower = "standard" Then
                        total = CountLASPoints(s)
                        If total > 20000000 Then
                            result = False
                            ShowMessage("Standard Publisher limited to 20 Million Points", False)
                        End If

                    End If
                ElseIf b1.ToLower.EndsWith(".laz") Then
                    result = True
                    m_DragDropLASFile = s
                    If m_3dLicense.ToLower = "standard" Then
                        total = CountLASPoints(s)
                        If total > 20000000 Then
                            result = False
                            ShowMessage("Standard Publisher limited to 20 Million Points", False)
                        End If
                    End If
                ElseIf b1.ToLower.EndsWith(".pts") Then
                    ' The conversion runs before the license check. Outside Standard, the drop
                    ' succeeds only if the converted file exists.
                    m_DragDropLASFile = ConvertPTStoLAS(s)
                    If m_3dLicense.ToLower = "standard" Then
                        result = False
                        ShowMessage("PTS file are not supported with Standard Publisher", False)
                    Else
                        result = File.Exists(m_DragDropLASFile)
                    End If
                Else
                    ' Handles a dropped folder. Each file in it must be .las or .laz and LAS 1.2,
                    ' and Standard sums points across files, so 12M plus 9M reaches 21M and stops
                    ' the loop. An empty folder passes.
                    Dim promptlimit As Boolean = False
                    If Directory.Exists(s) Then
                        Dim subs As String() = Directory.GetFiles(s)
                        result = True
                        For Each S2 As String In subs
                            If S2.ToLower.EndsWith(".laz") Or S2.ToLower.EndsWith(".las") Then
                                ' Inside the loop, result only ever moves to False, so one bad
                                ' file fails the whole folder even though checking continues.
                                If Not modFeaturestoPointCloud.IsLAS12(S2) Then result = False

                                If m_3dLicense.ToLower = "standard" Then
                                    total = total + CountLASPoints(S2)
                                    If total > 20000000 Then
                                        result = False
                                        promptlimit = True
                                        Exit For
                                    End If
                                End If
                            Else
                                result = False
                            End If
                        Next
                        If result = False Then
                            If promptlimit = True Then
                                ShowMessage("Standard Publisher Limited to 20 Million points per scene", False)
                            Else
                                ShowMessage("Folder contains files with extensions other than *.las or *.laz or folder contains versions other than 1.2", False)
                            End If
                        End If
                        ' The folder path is stored even when rejected; result False is what
                        ' prevents AddNewFolder.
                        m_DragDropLASFile = s
                    Else
                        ' Anything that is neither a known extension nor an existing folder is
                        ' dropped silently.
                        m_DragDropLASFile = ""
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If

                End If

            Next
        End If
        Me.Cursor = Cursors.Default

        If result = True Then
            m_IsDragDropLas = True
            AddNewFolder()
        End If
    End Sub

    Private Sub panlasdrop_DragEnter(sender As Object, e As DragEventArgs) Handles panlasdrop.DragEnter
        ' Copy is offered only for file drops; other data keeps the default effect of None, so no
        ' drop occurs.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        If Not String.IsNullOrEmpty(txtOwnershipCode.Text) Then Clipboard.SetText(txtOwnershipCode.Text)
    End Sub

    Private Sub butTransferOwner_Click(sender As Object, e As EventArgs) Handles butTransferOwner.Click
        Dim share As NorvoTor.GalveRio.Go3DShare
        ' The first lookup finds the signed-in user's share of this folder. The second fetches the
        ' owner's own share record, whose TransferCode must equal the typed code exactly,
        ' including case.
        share = modGsGOAM.g_Blob.QueryGo3DShare(m_FolderName, modGsGOAM.g_Blob.GoUser.GoUID)
        If share IsNot Nothing Then share = modGsGOAM.g_Blob.QueryGo3DShare(m_FolderName, share.Owner)

        If share IsNot Nothing Then
            If share.TransferCode = txtTransferCode.Text Then
                Dim msg As String = ""
                ' Every share of the folder gets the signed-in user as owner, with OwnerName set
                ' to that user's last name, and each one is then written back.
                Dim sharelist As List(Of NorvoTor.GalveRio.Go3DShare) = modGsGOAM.g_Blob.QueryGo3dShares(m_FolderName)
                For Each sh As NorvoTor.GalveRio.Go3DShare In sharelist
                    Dim newshare As NorvoTor.GalveRio.Go3DShare
                    newshare = sh
                    newshare.Owner = modGsGOAM.g_Blob.GoUser.GoUID
                    newshare.OwnerName = modGsGOAM.g_Blob.GoUser.LastName
                    modGsGOAM.g_Blob.UpdateGo3DShare(sh)
                    newshare = Nothing
                Next
                ShowMessage("Folder ownership has been transferred. You may will need to deselect and reselect the folder to see the changes.", False)
                Exit Sub
            End If
        End If
        ShowMessage("Unable to transfer ownership", False)
    End Sub


    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles butBrowseSource.Click
        Dim Browser As New FolderBrowserDialog
        ' The dialog starts at the current path, and Cancel keeps the old text.
        Browser.SelectedPath = txtLocalSourcePth.Text
        If Browser.ShowDialog <> DialogResult.Cancel Then txtLocalSourcePth.Text = Browser.SelectedPath
        Browser.Dispose()
        Browser = Nothing

        ' Saved to the VB registry settings and to g_LocalSourcePath even after Cancel, so both
        ' always match the text box.
        SaveSetting("GeoSync GO", "3dPub", "SourcePath", txtLocalSourcePth.Text)
        g_LocalSourcePath = txtLocalSourcePth.Text


    End Sub

    Private Sub butDeleteSources_Click(sender As Object, e As EventArgs) Handles butDeleteSources.Click
        If m_FolderName = "" Then Exit Sub
        If lsvSources.SelectedItems.Count = 0 Then Exit Sub
        ' Only the first selected item is deleted, by its item Name, and the list entry is removed
        ' without reloading the list.
        Dim sel As String = lsvSources.SelectedItems(0).Name
        If ShowMessage("Are you sure you want to delete the selected file?", True) = True Then
            DeleteFile2(sel)
            lsvSources.Items.Remove(lsvSources.SelectedItems(0))
        End If
    End Sub

    Private Sub butRefreshSources_Click(sender As Object, e As EventArgs) Handles butRefreshSources.Click
        If m_FolderName = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The cloud listing is used when radCloud is checked; otherwise the local listing is used.
        If radCloud.Checked = True Then
            FillLSVSourceCloud(m_FolderName)
        Else
            FillLSVSource(m_FolderName)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub panlasdrop_Paint(sender As Object, e As PaintEventArgs) Handles panlasdrop.Paint

    End Sub

    ''' <summary>
    ''' Copies dropped files into the local source folder of the selected folder. LAS and LAZ files
    ''' go to its points subfolder, JPEG images are re-saved with an "mb_" prefix, and every other
    ''' file is copied unchanged. Existing files are overwritten.
    ''' </summary>
    Private Sub panSrcDrop_DragDrop(sender As Object, e As DragEventArgs) Handles panSrcDrop.DragDrop
        If m_FolderName = "" Then Exit Sub
        If m_3dUser = "" Then
            Exit Sub
        End If

        Dim i As Integer = 0
        Me.Cursor = Cursors.WaitCursor

        Dim Path As String = modGsGOAM.GetLocalSourcPath()
        Dim pth As String = Path & "\" & m_FolderName
        modFeaturestoPointCloud.CreateFolder(pth)
        Dim lasFolder As String = pth & "\points"
        modFeaturestoPointCloud.CreateFolder(lasFolder)


        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
            Dim b1, b2 As String

            For Each s As String In files
                modFeaturestoPointCloud.GetFileName(s, b1, b2)
                If b1.ToLower.EndsWith(".laz") Or b1.ToLower.EndsWith(".las") Then
                    System.IO.File.Copy(s, lasFolder & "\" & b1, True)
                ElseIf b1.ToLower.EndsWith(".jpg") Then
                    Try
                        Dim img As Drawing.Image = Drawing.Image.FromFile(s)

                        If chkResizeJPG.Checked = True Then
                            ' When the resize box is checked, the image is first resized to fit
                            ' 1600 by 1200.
                            img = ResizeImage(img, New Size(1600, 1200), True)
                        End If

                        ' A width-to-height ratio between 1.9 and 2.5 marks a 360 panorama. A 4000
                        ' by 2000 "Pic.jpg" has ratio 2.0 and is saved as "mb_pic.360.jpg",
                        ' lowercased; other images keep their case, as in "mb_Pic.jpg".
                        Dim res As Double = img.Width / img.Height
                        Dim b As String = "mb_" & b1
                        If b1.ToLower.Contains(".360.jpg") = False Then
                            If res > 1.9 And res < 2.5 Then b = "mb_" & b1.ToLower.Replace(".jpg", ".360.jpg")
                        End If

                        If img IsNot Nothing Then
                            ' Backslashes are swapped for the platform separator before saving
                            ' beside the other sources.
                            img.Save((pth & "\" & b).Replace("\", IO.Path.DirectorySeparatorChar))
                            img.Dispose()
                            img = Nothing
                            ' Forcing a collection and pumping messages between large images keeps
                            ' memory down and the form responsive.
                            System.GC.Collect()
                            Application.DoEvents()
                            ' Counts saved .jpg images only; the count is written to the console
                            ' after each file.
                            i = i + 1
                        End If

                    Catch ex As Exception

                    End Try

                ElseIf b1.ToLower.EndsWith(".jpeg") Then
                    Try
                        Dim img As Drawing.Image = Drawing.Image.FromFile(s)
                        If chkResizeJPG.Checked = True Then
                            img = ResizeImage(img, New Size(1600, 1200), True)
                        End If

                        Dim res As Double = img.Width / img.Height
                        Dim b As String = "mb_" & b1
                        If b1.ToLower.Contains(".360.jpeg") = False Then
                            If res > 1.9 And res < 2.5 Then b = "mb_" & b1.ToLower.Replace(".jpeg", ".360.jpeg")
                        End If

                        If img IsNot Nothing Then
                            img.Save((pth & "\" & b).Replace("\", IO.Path.DirectorySeparatorChar))
                            img.Dispose()
                            img = Nothing
                            System.GC.Collect()
                        End If

                    Catch ex As Exception

                    End Try

                Else
                    ' Files of any other type go to the folder root rather than the points
                    ' subfolder.
                    System.IO.File.Copy(s, pth & "\" & b1, True)
                End If
                Console.WriteLine(i.ToString)
            Next

        End If
        ' The local listing is reloaded whichever source option is selected.
        FillLSVSource(m_FolderName)
        GC.Collect()
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub panSrcDrop_DragEnter(sender As Object, e As DragEventArgs) Handles panSrcDrop.DragEnter


        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub panSrcDrop_MouseDown(sender As Object, e As MouseEventArgs) Handles panSrcDrop.MouseDown

    End Sub

    Private Sub panSrcDrop_Paint(sender As Object, e As PaintEventArgs) Handles panSrcDrop.Paint

    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        If m_FolderName = "" Then Exit Sub
        If treeGroup.Nodes.Count = 0 Then Exit Sub
        Dim s As String = modGsGOAM.GetLocalSourcPath & "\" & m_FolderName
        If radNetwork.Checked = True Then s = modGsGOAM.GetNetSourcPath & "\" & m_FolderName
        ' The folder is created first so the shell always has a path to open; radNetwork switches
        ' to the network source root.
        modFeaturestoPointCloud.CreateFolder(s)
        Dim psi As New System.Diagnostics.ProcessStartInfo
        psi.UseShellExecute = True
        psi.FileName = s
        System.Diagnostics.Process.Start(psi)
    End Sub


End Class
