' Event handlers of the 3D tools form. They move source files to the other source folder or queue
' them for cloud archiving, read camera coordinates and annotations, and open maps, reports and
' links. The upload button filters the source list and lets the user pick files. It then copies
' them to the opposite source folder at once, or adds an "Archive" row to lsvJobs whose last
' column holds a comma-joined path list. A timer with a five-second interval is created the first
' time a job is queued. The archive worker splits its argument on "|" and uploads each file under
' 3dviewer/archive/<folder>/source. On completion it marks the lsvJobs row whose Name equals
' m_Job, refreshes storage and the source list, and restarts the timer.
Imports Microsoft.WindowsAzure.StorageClient
Imports System
Imports System.IO
Imports System.Linq
Imports System.Data
Imports System.Drawing
Imports System.IO.Compression
Imports System.Text.ASCIIEncoding
Imports System.Security.Cryptography

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads "label: position camera target: target" text from the clipboard. For "Camera Position:
    ''' 1, 2, 3 Camera Target: 4, 5, 6", splitting on ":" gives three parts. Part 1 becomes "1, 2, 3
    ''' " once the label is removed, and part 2 becomes "4, 5, 6". Each is written back as "1,2,3"
    ''' and "4,5,6". Any exception is ignored, and txtPaste keeps the raw clipboard text.
    ''' </summary>
    Private Sub Button18_Click_1(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        txtPaste.Text = ""
        Try
            Dim x As String = Clipboard.GetText
            txtPaste.Text = x
            Dim array As String() = x.Split(":")
            If array.Length >= 3 Then
                Dim camerPosition As String = array(1).Trim
                ' ToLower is applied to the whole position text, so the label is removed whatever
                ' its case; the digits are unaffected.
                camerPosition = camerPosition.ToLower.Replace("camera target", "")
                Dim cameratarget As String = array(2).Trim
                Dim arrayPt() As String
                'array= camera position
                arrayPt = camerPosition.Split(",")
                ' A box is updated only when its part has exactly three comma-separated values;
                ' otherwise the box keeps its old text.
                If arrayPt.Length = 3 Then
                    ' Val skips spaces and stops at the first character it cannot read as a
                    ' number, so " 3 " gives 3 and text that doesn't start with a number gives 0;
                    ' it always takes "." as the decimal point.
                    Dim x1 As Double = Val(arrayPt(0))
                    Dim y1 As Double = Val(arrayPt(1))
                    Dim z1 As Double = Val(arrayPt(2))
                    ' The invariant culture writes "." decimals with no group separators, so 1.5
                    ' becomes "1.5" on any locale.
                    camerPosition = x1.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & y1.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & z1.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    camerPosition = camerPosition.Replace(" ", "")
                    txtCameraPosition.Text = camerPosition
                End If
                'array = camera target
                arrayPt = cameratarget.Split(",")
                ' The target part follows the same rules: exactly three values, read with Val and
                ' written in the invariant culture.
                If arrayPt.Length = 3 Then
                    Dim x1 As Double = Val(arrayPt(0))
                    Dim y1 As Double = Val(arrayPt(1))
                    Dim z1 As Double = Val(arrayPt(2))
                    cameratarget = x1.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & y1.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & z1.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    cameratarget = cameratarget.Replace(" ", "")
                    txtCameraTarget.Text = cameratarget
                End If

            End If

        Catch ex As Exception
        End Try

    End Sub


    Private Sub treeSources_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeSources.AfterSelect
        ' Only root nodes get image 2 when selected; child nodes keep their own selected image.
        If e.Node.Level = 0 Then
            e.Node.SelectedImageIndex = 2
        End If
    End Sub

    Private Sub treeSources_NodeMouseDoubleClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeSources.NodeMouseDoubleClick

        ' Double-clicking a child node opens the file of that name from the local source folder
        ' with its shell default program, even when the network source is active. Failures to
        ' start are ignored.
        If e.Node.Level <> 0 Then
            Dim objProcStartInfo As New ProcessStartInfo
            Dim fileName As String = GetLocalSourcPath() & "\" + m_FolderName + "\" & e.Node.Text
            objProcStartInfo.UseShellExecute = True
            objProcStartInfo.FileName = fileName
            Try
                Process.Start(objProcStartInfo)
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub butUploadSources_Click(sender As System.Object, e As System.EventArgs) Handles butUploadSources.Click

        ' The backup dialog picks what to do with the chosen files. RadioButton1 queues a cloud
        ' archive job; otherwise the files are copied to the other source folder.
        Dim frmBackup As New frmBackupLocation
        If radNetwork.Checked = True Then
            ' When the network is the active source, the copy option is relabelled, because the
            ' copy then goes to the local folder.
            frmBackup.RadioButton2.Text = "Local Source"
        End If

        frmBackup.ShowDialog()
        If frmBackup.Cancel = False Then
            ' Both storage checks run after the dialog and stop the whole action, copy included,
            ' with a message.
            If m_3dPointsAvailable = False Then
                Dim msg As String = "You have exceeded your authorized point storage. " & vbCrLf & "You will not be able to publish additional points."
                ShowMessage(msg, False)

                Exit Sub
            End If
            If g_StorageAvailable = False Then
                Dim msg As String = "You have exceeded your authorized file storage. " & vbCrLf & "You will not be able to publish additional linked files."
                ShowMessage(msg, False)

                Exit Sub
            End If

            Dim sTooBig As String = ""
            Dim cQty As Integer = 0
            ' Every source file except .valreren marker files is offered for selection. The list is
            ' built as a comma-joined string and split again below.
            For Each lvi As ListViewItem In lsvSources.Items
                Dim fileName As String
                Dim filePath As String
                ' GetFileName is passed the full path in lvi.Name, and the extension test reads
                ' the fileName it yields.
                GetFileName(lvi.Name, fileName, filePath)
                If Not fileName.ToLower.EndsWith(".valreren") Then
                    sTooBig = sTooBig & lvi.Name & ","
                    cQty = cQty + 1
                End If
            Next
            sTooBig = sTooBig.TrimEnd(",")
            ' With no selectable files nothing is shown and only the backup dialog is disposed.
            If cQty > 0 Then
                Dim frmManageFile As New frmManageFiles
                Dim arFilesTooBig() As String = sTooBig.Split(",")
                For Each fileToSend As String In arFilesTooBig
                    Dim fileName As String
                    Dim filePath As String
                    GetFileName(fileToSend, fileName, filePath)
                    ' lvi.Name held the full path, so FileInfo reads the size and date of the real
                    ' file.
                    Dim fi As New IO.FileInfo(fileToSend)
                    With frmManageFile
                        Dim lvi As ListViewItem = .ListView1.Items.Add(fileName)
                        lvi.Name = fileToSend
                        ' Size is shown in megabytes of 1,000,000 bytes, e.g. 2,500,000 bytes
                        ' shows as "2.50".
                        lvi.SubItems.Add(Format((fi.Length / 1000000), "0.00"))
                        lvi.SubItems.Add(fi.LastWriteTime.ToString)
                        lvi.SubItems.Add(fileToSend)
                    End With

                Next
                frmManageFile.ListView1.Enabled = True
                frmManageFile.ShowDialog()
                If frmManageFile.Cancel = False Then
                    sTooBig = ""
                    ' If nothing is checked, the choice made in the dialog does nothing.
                    If frmManageFile.ListView1.CheckedItems.Count > 0 Then
                        'Only upload selected
                        If frmBackup.RadioButton1.Checked = True Then
                            For Each lvi As ListViewItem In frmManageFile.ListView1.CheckedItems
                                sTooBig = sTooBig & lvi.Name & ","
                            Next
                            ' The do_not_delete.valreren marker was left out of the selection list.
                            ' It is added back here whenever it exists in the active source
                            ' folder, so every archive includes it.
                            If radNetwork.Checked Then
                                If System.IO.File.Exists(GetNetSourcPath & "\" & m_FolderName & "\do_not_delete.valreren") Then
                                    ' The loop left a trailing comma, so the marker path lands as
                                    ' the last list entry. When the marker is absent, the TrimEnd
                                    ' below removes that comma.
                                    sTooBig = sTooBig & GetNetSourcPath & "\" & m_FolderName & "\do_not_delete.valreren"
                                End If
                            Else
                                If System.IO.File.Exists(GetLocalSourcPath & "\" & m_FolderName & "\do_not_delete.valreren") Then
                                    sTooBig = sTooBig & GetLocalSourcPath & "\" & m_FolderName & "\do_not_delete.valreren"
                                End If
                            End If
                            sTooBig = sTooBig.TrimEnd(",")
                            ' Job row columns are: 0 job type, 1 status, 2 folder, 3 the selected
                            ' row's name, 4 blank, 5 completion time (set later) and 6 the file
                            ' list.
                            Dim jobItem As ListViewItem = lsvJobs.Items.Add("Archive")
                            jobItem.SubItems.Add("Waiting...")
                            jobItem.SubItems.Add(m_FolderName)
                            jobItem.SubItems.Add(m_SelRow("name"))
                            jobItem.SubItems.Add("")
                            jobItem.SubItems.Add("")
                            jobItem.SubItems.Add(sTooBig)
                            ' A new GUID is the row's key; the completion handler finds the
                            ' finished row by comparing it with m_Job.
                            jobItem.Name = System.Guid.NewGuid.ToString
                            ' The timer is created and started only once; later jobs join the same
                            ' lsvJobs queue.
                            If m_JobTimer Is Nothing Then
                                m_JobTimer = New Timer
                                m_JobTimer.Interval = 5000
                                m_JobTimer.Start()
                            End If
                        Else
                            Me.Cursor = Cursors.WaitCursor
                            Dim LocalFolder As String = ""

                            ' The destination is the opposite of the active source. If the path
                            ' lookup fails (it then gives ""), nothing is copied.
                            If radNetwork.Checked = True Then
                                LocalFolder = GetLocalSourcPath()
                            Else
                                Try
                                    LocalFolder = GetNetSourcPath()
                                Catch ex As Exception

                                End Try
                            End If
                            If LocalFolder = "" Then
                                Me.Cursor = Cursors.Default
                                ShowMessage("Unable to process.", False)
                                frmManageFile.Dispose()
                                frmBackup.Dispose()
                                Exit Sub
                            End If
                            LocalFolder = LocalFolder & "\" & m_FolderName
                            ' The folder under the destination root is named after m_FolderName,
                            ' matching the source layout.
                            CreateFolder(LocalFolder)

                            For Each lvi As ListViewItem In frmManageFile.ListView1.CheckedItems
                                Try
                                    Dim destfile As String = LocalFolder
                                    ' .las, .laz and .pts files go to a "points" subfolder; every
                                    ' other file goes to the folder itself.
                                    If lvi.Text.ToLower.EndsWith(".las") Or lvi.Text.ToLower.EndsWith(".laz") Or lvi.Text.ToLower.EndsWith(".pts") Then
                                        destfile = LocalFolder & "\points"
                                        CreateFolder(destfile)
                                    End If

                                    ' The source is the full path kept in lvi.Name and the target
                                    ' name is the display text. Existing files are overwritten. A
                                    ' failing copy is skipped and the loop moves on.
                                    File.Copy(lvi.Name, destfile & "\" & lvi.Text, True)
                                Catch ex As Exception

                                End Try

                            Next
                            Me.Cursor = Cursors.Default
                        End If

                    End If
                End If
                frmManageFile.Dispose()
                frmManageFile = Nothing
            End If
        End If
        frmBackup.Dispose()
        frmBackup = Nothing

    End Sub

    Private Sub m_workerarchivejob_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerarchivejob.DoWork

        Dim argArg As Object = e.Argument
        ' Two "|" parts mean "folder|path,path,...". Any other count, including more than one "|",
        ' takes only the text before the first "|" as a single path and uses m_FolderName as the
        ' folder. For example, "P1|C:\a.jpg,C:\b.las" gives folder P1 and two files.
        Dim argString() As String = argArg.split("|")
        Dim FileListStr As String = ""
        Dim folderstr As String = ""
        Dim filelist() As String = Nothing
        If argString.Length = 2 Then
            folderstr = argString(0)
            FileListStr = argString(1)
            filelist = FileListStr.Split(",")

        Else
            folderstr = m_FolderName
            FileListStr = argString(0)
            ReDim filelist(0)
            filelist(0) = FileListStr
        End If
        Dim recent As String = ""
        Dim cQty As Integer = 0
        Dim pct As Integer

        For Each fileToSend As String In filelist
            cQty = cQty + 1
            ' The division is floating point, and the result is rounded into an Integer. The
            ' second of three files gives 66.67, shown as 67. Progress is reported before the file
            ' is handled, so 100 appears as the last file starts.
            pct = (cQty / filelist.Length) * 100
            m_workerarchivejob.ReportProgress(pct)
            ' Missing files are skipped but still count toward progress.
            If File.Exists(fileToSend) Then
                Dim fi As New IO.FileInfo(fileToSend)
                ' Files of 2,000,000,000 bytes or more are skipped.
                If fi.Length < 2000000000 Then
                    Dim fileName As String
                    Dim ext As String
                    GetFileName(fileToSend, fileName, ext)
                    ' The content type comes from the lowercased extension. ".360.jpg" is tested
                    ' before ".jpg", because every ".360.jpg" name also ends with ".jpg".
                    If fileToSend.ToLower.EndsWith(".pdf") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "application/pdf", "") Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".png") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "image/png", "") Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".mp4") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "video/mp4", "") Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".360.jpg") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "image/jpeg", "") Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".jpg") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "image/jpeg", recent) Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".html") Then
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "text/html", "") Then
                        End If
                    ElseIf fileToSend.ToLower.EndsWith(".las") Then
                        ' A .las file is passed to LAStoLAZ, and the path it returns is uploaded
                        ' in its place with no content type.
                        Dim lazfile As String = LAStoLAZ(fileToSend)
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", lazfile, "", "", "") Then
                        End If
                    Else
                        ' Every other extension, .laz and .pts included, is uploaded with an empty
                        ' content type.
                        If g_Blob.UploadTo3d("3dviewer/archive/" & folderstr & "/source", fileToSend, "", "", "") Then
                        End If
                    End If
                End If
            End If

        Next

    End Sub


    Private Sub m_workerarchivejob_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles m_workerarchivejob.ProgressChanged
        Try
            ' Any exception from setting the bar, such as a value outside its range, is ignored.
            pbar.Value = e.ProgressPercentage
        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_workerarchivejob_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerarchivejob.RunWorkerCompleted
        For Each lvi As ListViewItem In lsvJobs.Items
            ' Only the row whose key matches the running job is marked completed (or failed), and
            ' the running flag is cleared there.
            If lvi.Name = m_Job Then
                Dim groupFolder As String = lvi.SubItems(2).Text
                Dim numpoitns As Long = GetCloudPoints(groupFolder)
                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Color.Green
                lvi.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                lvi.SubItems(5).Text = DateTime.Now.ToShortTimeString
                m_JobRunning = False
            End If

        Next
        ' Storage is checked again and the source list is reloaded, so uploaded or converted files
        ' show up.
        CheckOnStorage()
        If m_FolderName <> "" Then
            FillLSVSource(m_FolderName)
        End If
        ' Restarts the job timer, which is created whenever a job row is queued.
        m_JobTimer.Start()

    End Sub

    Private Sub butSetFilter_Click(sender As System.Object, e As System.EventArgs) Handles butSetFilter.Click
        ' Shows the group filter dialog, then copies g_GroupFilter into txtFilter. It also clears
        ' the active folder, disables the folder-dependent buttons and rebuilds treeGroup.
        If m_Data Is Nothing Then Exit Sub
        Dim frm As New frmGroupFilter
        frm.cboGroup.Sorted = True
        frm.Database = m_Data
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
        txtFilter.Text = g_GroupFilter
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
        ' View 0 selects the first root node. The other view selects the first node three levels
        ' down, which requires the first root to have a child that itself has a child.
        If cboView.SelectedIndex = 0 Then
            FillTreeGroupList()
            If treeGroup.Nodes.Count > 0 Then
                treeGroup.SelectedNode = treeGroup.Nodes.Item(0)
            End If
        Else
            FillTreeGroup()
            If treeGroup.Nodes.Count > 0 Then
                Dim thenode As TreeNode = treeGroup.Nodes(0)
                thenode = thenode.Nodes(0)
                treeGroup.SelectedNode = thenode.Nodes(0)
            End If
        End If
    End Sub



    Private Sub butCloudManage_Click(sender As System.Object, e As System.EventArgs) Handles butCloudManage.Click


    End Sub

    Private Sub chkArchiveFnd_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkArchiveFnd.CheckedChanged
        ' The cloud manage button is only usable while the archive checkbox is ticked.
        butCloudManage.Enabled = chkArchiveFnd.Checked
    End Sub

    Private Sub butRePublish_Click(sender As System.Object, e As System.EventArgs) Handles butRePublish.Click
        If m_Data Is Nothing Then Exit Sub
        Dim frm As New frmRePublish
        frm.Source = GetLocalSourcPath() & "\" & m_FolderName & "\points"
        frm.ShowDialog()
        If frm.Cancel = False Then
            ' The projection chosen in the dialog is copied back before any publish path runs.
            cboProj4.Text = frm.cboProj4.Text
            ' RadioButton1 publishes the whole points folder, and RadioButton3 queues a "Publish
            ' Server" job. Otherwise only the named file is published, and nothing happens when no
            ' name was entered.
            If frm.RadioButton1.Checked Then
                Dim folderpath As String = GetLocalSourcPath() & "\" & m_FolderName & "\points"
                Publish_Button(folderpath)

            ElseIf frm.RadioButton3.Checked Then
                Dim lvi As ListViewItem = lsvJobs.Items.Add("Publish Server")
                lvi.SubItems.Add("Waiting...")
                lvi.SubItems.Add(m_FolderName)
                lvi.SubItems.Add(m_SelRow("name"))
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
                ' For this job type, the last column holds the overwrite flag as "True" or "False"
                ' instead of a file list.
                lvi.SubItems.Add(chkOverwritePnts.Checked.ToString)

                lvi.Name = System.Guid.NewGuid.ToString

                If m_JobTimer Is Nothing Then
                    m_JobTimer = New Timer
                    m_JobTimer.Interval = 5000
                    m_JobTimer.Start()
                End If
            Else
                If frm.txtSelected.Text <> "" Then
                    Dim filepath As String = GetLocalSourcPath() & "\" & m_FolderName & "\points\" & frm.txtSelected.Text
                    Publish_Button(filepath)
                End If
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub lsvJobs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvJobs.SelectedIndexChanged

    End Sub

    Private Sub Label4_Click(sender As System.Object, e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub linkStorageReport_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkStorageReport.LinkClicked
        ' One storage report window is reused. It is built on first use, then moved to this form's
        ' top-left corner and given current data each time.
        If m_frmStorage Is Nothing Then
            m_frmStorage = New frmStorageReport
            m_frmStorage.StartPosition = FormStartPosition.Manual
            m_frmStorage.FormBorderStyle = FormBorderStyle.Sizable
            m_frmStorage.Icon = Me.Icon
        End If
        m_frmStorage.Left = Me.Left
        m_frmStorage.Top = Me.Top
        m_frmStorage.SetData(m_Data)
        m_frmStorage.Show()
        m_frmStorage.WindowState = FormWindowState.Normal
        m_frmStorage.Focus()
    End Sub

    Private Sub m_frmStorage_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmStorage.FormClosed
        Try
            ' Disposing and clearing the field makes the next link click build a new window.
            m_frmStorage.Dispose()
            m_frmStorage = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm3dTools_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        If Not String.IsNullOrEmpty(txtUploadedFileLink.Text) Then Clipboard.SetText(txtUploadedFileLink.Text)
    End Sub

    Private Sub butOpenUploadFileURL_Click(sender As System.Object, e As System.EventArgs) Handles butOpenUploadFileURL.Click
        If txtUploadedFileLink.Text = "" Then Exit Sub
        Try
            Dim startinf As New ProcessStartInfo
            ' The link is opened only while a folder is active; errors are logged with the labels
            ' shown.
            If m_FolderName <> "" Then
                startinf.UseShellExecute = True
                startinf.FileName = txtUploadedFileLink.Text
                System.Diagnostics.Process.Start(startinf)
            End If
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try

    End Sub

    Private Sub linkGenerateLinkList_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkGenerateLinkList.LinkClicked
        'Cloud ID, FileLocation, FileType
        Me.Cursor = Cursors.WaitCursor
        ' Builds a tab-separated list with a header line, then one "file TAB URL" line per checked
        ' download.
        Dim strlist As String = "FILE" & vbTab & "LinkURL" & vbCrLf
        For Each downloadlvi As ListViewItem In lsvDownloads.CheckedItems
            ' For example, folder "P1", file "a.jpg" and GoUID "G" give ...s=P1&n=a.jpg&c=G.
            ' Folder and file values are URL-encoded.
            Dim urlstr As String = "https://media.example/view?/media?p=3d&s=<FOLDER>&n=<FILE>&c=<GOUID>"
            urlstr = urlstr.Replace("<FILE>", Uri.EscapeDataString(downloadlvi.Text))
            urlstr = urlstr.Replace("<FOLDER>", Uri.EscapeDataString(m_FolderName))
            ' GoUID is inserted as it is, without URL encoding.
            urlstr = urlstr.Replace("<GOUID>", g_Blob.GoUID)
            strlist = strlist & downloadlvi.Text & vbTab & urlstr & vbCrLf
        Next
        Me.Cursor = Cursors.Default

        ' The list is shown unwrapped with both scrollbars and no selection so it can be copied.
        Dim frm As New frmShowTextFile
        frm.TextBox1.WordWrap = False
        frm.TextBox1.ScrollBars = ScrollBars.Both
        frm.TextBox1.Text = strlist
        frm.TextBox1.SelectionStart = 0
        frm.TextBox1.SelectionLength = 0
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub Button19_Click(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        Dim fileName As String = "G:\ProjectData\GoPro Fusion\360_Photos_annotations.csv"
        Dim fileContents As String = System.IO.File.ReadAllText(fileName)
        Dim lines() As String = fileContents.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        Dim cnt As Integer = 0
        For Each line As String In lines
            If cnt > 0 And line.Trim <> "" Then
                Dim vals() As String = line.Split(",")
                ' Rows need a title in column 3. Columns 0 to 2 give xyz, which is also the camera
                ' target.
                If vals(3) <> "" Then
                    Dim xyz As String = vals(0) & "," & vals(1) & "," & vals(2)
                    Dim cameratarget As String = xyz
                    ' The camera sits one unit above the point on the second axis, e.g. "10,20,5"
                    ' gives position "10,21,5". The new value is written in the current culture.
                    Dim camerapositionStr As String = vals(0) & "," & (Val(vals(1)) + 1).ToString & "," & vals(2)
                    ' The grid's DataSource must be a DataTable with title, xyz, description,
                    ' cameratarget, cameraposition and hyperlink columns.
                    Dim dt As DataTable = DataGridView1.DataSource
                    Dim drow As DataRow = dt.Rows.Add
                    drow("title") = vals(3)
                    drow("xyz") = xyz
                    drow("description") = ""
                    drow("cameratarget") = cameratarget
                    drow("cameraposition") = camerapositionStr
                    ' Keeps the field from its second character and drops the last two characters,
                    ' so a 10-character field yields 7 characters.
                    vals(4) = vals(4).Substring(1, vals(4).Length - 3)
                    drow("hyperlink") = vals(4)

                End If

            End If
            cnt += 1
            If cnt = 50 Then Exit For
        Next
    End Sub


    Private Sub frm3dTools_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
    End Sub


    Private Sub butMap_Click(sender As System.Object, e As System.EventArgs) Handles butMap.Click

        ' Any open map is closed and disposed, and a new one is always created, so each click
        ' gives a fresh map.
        If m_Map Is Nothing Then
            m_Map = New frmZMap

        Else
            ' Close raises FormClosed, whose handler may already dispose m_Map and set it to
            ' Nothing; the Try absorbs what the following Dispose then raises.
            m_Map.Close()
            Try
                m_Map.Dispose()
                m_Map = Nothing
            Catch ex As Exception

            End Try
            m_Map = New frmZMap
        End If
        m_Map.Icon = Me.Icon
        m_Map.SetData(m_Data)
        m_Map.Show()
        ' The new map is also published through g_Map.
        g_Map = m_Map

    End Sub

    Private Sub m_Map_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_Map.FormClosed
        Try
            If m_Map Is Nothing = False Then
                m_Map.Dispose()
                m_Map = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_Map_MakeFolderActive(argFolder As String) Handles m_Map.MakeFolderActive
        If treeGroup.Enabled = True Then
            ' Find matches node keys, not text, and searches all levels; the first match is
            ' selected, and only while the tree is enabled.
            Dim nodes() As TreeNode = treeGroup.Nodes.Find(argFolder, True)
            If nodes.Length > 0 Then
                treeGroup.SelectedNode = nodes(0)
            End If
        End If
    End Sub

    Private Sub tlButtonMap_Click(sender As System.Object, e As System.EventArgs) Handles tlButtonMap.Click
        If m_FolderName = "" Then
            Exit Sub
        End If
        ' The map address carries GoUID. It opens in the default browser when the checkbox is
        ' ticked, otherwise in OpenGSViewer.
        Dim url As String = "https://maps.example/maps/<GOUID>-3d"
        url = url.Replace("<GOUID>", g_Blob.GoUID)

        If chkUseDefaultBrowser.Checked = True Then
            If m_FolderName <> "" Then
                Dim startinf As New ProcessStartInfo
                startinf.UseShellExecute = True
                startinf.FileName = url
                System.Diagnostics.Process.Start(startinf)
            End If
        Else

            OpenGSViewer(url)
        End If
    End Sub


End Class
