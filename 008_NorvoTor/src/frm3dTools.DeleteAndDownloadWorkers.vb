' Deletes point-cloud data from blob storage and the local web server, downloads chosen source
' files from the cloud into local or network project folders, runs an external LAS translation
' tool, and bulk-clears cloud point data. The delete and download workers take a pipe-separated
' argument string. Their completion handlers find the lsvJobs item whose Name equals m_Job, write
' its status and finish time, clear m_JobRunning and restart m_JobTimer. butMediaDownload_Click
' starts no worker itself: it appends a "Waiting..." item to lsvJobs and makes sure m_JobTimer
' exists. The delete completion handler also adjusts the running total m_TotalPTs and rewrites
' both the local 3d_data.xml and the cloud database XML.
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports Microsoft.WindowsAzure.StorageClient
Imports GalbeVel
Imports System.ComponentModel
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports DotSpatial.Projections
Imports System.Globalization
Imports NorvoTor.GalveRio
Imports ExifLib

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

#Region "Tab Local"
#Region "Delete"
    Private Sub m_workerdelete_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerdelete.DoWork
        ' The argument is "folder|mode". Without a "|" arArg(1) throws, and the exception reaches
        ' RunWorkerCompleted as e.Error, so the job shows "Failed".
        Dim sArgument As String = e.Argument.ToString()
        Dim arArg() As String = sArgument.Split("|")
        Dim folder As String = arArg(0)
        Dim doCloud As Boolean = False
        Dim doLocal As Boolean = False
        ' "entire cloud folder" sets both flags and "point cloud only" sets only doCloud. Any
        ' other mode leaves both False, so the worker deletes nothing.
        Select Case arArg(1).ToLower()
            Case "entire cloud folder"
                doCloud = True
                doLocal = True
            Case "point cloud only"
                doCloud = True
                doLocal = False
        End Select

        If doCloud Then
            ' One Try covers every cloud deletion. The first failing query or delete skips all
            ' remaining cloud blobs, but the local web server cleanup below still runs.
            Try
                ' Deletion order: blobs directly under the point-cloud folder, the viewer copy
                ' under 3dviewer/pointclouds, the files in data/r, then each level folder under
                ' data/r together with its subfolders.
                Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobsPnts("pointclouds/" + folder)
                For Each blob In coll
                    blob.Blob.Delete()
                Next
                coll = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" + folder)
                For Each blob In coll
                    blob.Blob.Delete()
                Next

                coll = g_Blob.QueryBlobsPnts("pointclouds/" + folder + "/data/r")
                For Each blob In coll
                    blob.Blob.Delete()
                Next
                Dim nCount As Integer = 0
                Dim nCounter As Integer = 0
                Dim colLev As List(Of String) = g_Blob.QueryBlobsFolders3dPnts("pointclouds/" + folder + "/data/r")
                For Each levels In colLev
                    nCounter += 1
                    ' VB "/" divides as floating point, so level 3 of 4 gives 0.75 * 100 = 75. An
                    ' empty level list skips the loop, so no division by zero occurs. Progress is
                    ' reported before the level is deleted, so 100 appears as the last level
                    ' starts.
                    nCount = ((nCounter / colLev.Count) * 100)
                    m_workerdelete.ReportProgress(nCount)
                    coll = g_Blob.QueryBlobsPnts("pointclouds/" + folder + "/data/r/" + levels)
                    For Each blob In coll
                        blob.Blob.Delete()
                    Next
                    Dim colFold As List(Of String) = g_Blob.QueryBlobsFolders3dPnts("pointclouds/" + folder + "/data/r/" + levels)
                    For Each subFolder In colFold
                        coll = g_Blob.QueryBlobsPnts("pointclouds/" + folder + "/data/r/" + levels + "/" + subFolder)
                        For Each data As GoCloudBlob In coll
                            data.Blob.Delete()
                        Next
                    Next

                Next
            Catch ex As Exception
                'If we get error, most likely don't have folder in cloud
            End Try
            Try
                ' Removes the folder's -local.html page and its pointclouds and xml directories
                ' from the local web server. Each item is checked for existence first, so a
                ' missing item is not an error.
                If IO.File.Exists(m_LocalWebServerPath + "\" + folder + "-local.html") Then DeleteFile2(m_LocalWebServerPath + "\" + folder + "-local.html")
                If IO.Directory.Exists(m_LocalWebServerPath + "\pointclouds\" + folder) Then My.Computer.FileSystem.DeleteDirectory(m_LocalWebServerPath + "\pointclouds\" + folder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                If IO.Directory.Exists(m_LocalWebServerPath + "\xml\" + folder) Then My.Computer.FileSystem.DeleteDirectory(m_LocalWebServerPath + "\xml\" + folder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
                'If we get error, most likely don't have folder on local server
            End Try
        End If
        ' This branch removes the folder's viewer XML blobs, its uploaded source blobs and the
        ' 3dviewer pages that match the folder. Each step has its own Try, so one failure does not
        ' stop the next.
        If doLocal Then
            Try
                Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/xml/" + folder)
                For Each blob In coll
                    blob.Blob.Delete()
                Next
            Catch ex As Exception
                'If we get an error, most likely don't have folder in the xml cloud
            End Try

            Try
                Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" + folder + "/source/")
                For Each blob In coll
                    blob.Blob.Delete()
                Next
            Catch ex As Exception
                'If we get error, most likely don't have folder in the cloud
            End Try
            Try
                ' Lists every blob in the 3dviewer container and filters on the client side. The
                ' cost grows with all viewer content, not just this folder.
                Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer")
                For Each blob In coll
                    ' Only the folder's own viewer pages are deleted.
                    If NameHasFolder(blob.Name, folder) Then
                        blob.Blob.Delete()
                    End If
                Next
            Catch ex As Exception
                'If we get error, most likely don't have files in the cloud
            End Try

        End If
    End Sub

    Private Sub m_workerdeletelocal_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerdeletelocal.RunWorkerCompleted
        ' Clears the flag that the DoWork handler set at its start, so the busy state covers the
        ' whole cleanup run.
        m_DeleteIsBusy = False
    End Sub

    Private Sub m_workerdeletelocal_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerdeletelocal.DoWork
        m_DeleteIsBusy = True
        ' Only the top-level directories of m_LocalPath are scanned. A directory is removed with
        ' all its contents when its name, as returned by GetFileName, starts with "del-" in any
        ' letter case.
        Dim arrDirs As String() = System.IO.Directory.GetDirectories(m_LocalPath)
        Dim Path As String
        Dim sFolderName, sPathName As String
        For Each Path In arrDirs
            GetFileName(Path, sFolderName, sPathName)
            If sFolderName.ToLower().StartsWith("del-") Then
                Try
                    ' Failures are ignored, so a locked folder keeps its "del-" name and is tried
                    ' again on a later run.
                    My.Computer.FileSystem.DeleteDirectory(Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private Sub m_workerdelete_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles m_workerdelete.ProgressChanged
        Try
            ' Runs on the UI thread. Any failure to set the value, such as a percentage outside
            ' the bar's range, is swallowed.
            pbar.Value = e.ProgressPercentage
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the finished job, reads its point-cloud folder from column 2 and gets the fresh
    ''' total from GetCloudPoints. It then updates the matching m_Data row, the local viewer XML and
    ''' the uploaded database copy.
    ''' </summary>
    Private Sub m_workerdelete_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerdelete.RunWorkerCompleted

        For Each LstItem As ListViewItem In lsvJobs.Items
            If LstItem.Name = m_Job Then
                Dim PC_Name As String = LstItem.SubItems(2).Text
                Dim nTotalPoints As Long = GetCloudPoints(PC_Name)
                For Each row As DataRow In m_Data.Tables(0).Rows
                    If row("folder") = PC_Name Then
                        Dim nCount As Double = 0
                        If Not IsDBNull(row("count")) Then
                            ' Stored counts look like "12.34 M". Val reads 12.34, so 12,340,000
                            ' is subtracted.
                            nCount = Val(row("count"))
                            nCount = (nCount * 1000000)
                            ' The old stored count is taken off the running total. For example, a
                            ' total of 2,500,000,000 minus "0.50 M" (500,000) gives 2,499,500,000,
                            ' shown as "2.50 B".
                            m_TotalPTs = m_TotalPTs - nCount
                            StatusPoints.Text = "Tot Pnts: " & Format(((Val(m_TotalPTs)) / 1000000000), "0.00 B")
                            txtAcctPointsUsed.Text = Format(((Val(m_TotalPTs)) / 1000000000), "0.00 Billion")
                            lblPointsUsed.ForeColor = Color.Black
                            ' m_MaxPoints is compared in billions. Points stay available only
                            ' while the total is strictly below the limit; reaching it turns the
                            ' label red.
                            If m_MaxPoints > Val(m_TotalPTs / 1000000000) Then
                                m_3dPointsAvailable = True
                            Else
                                m_3dPointsAvailable = False
                                lblPointsUsed.ForeColor = Color.Red
                            End If
                        End If
                        ' The new count is stored in the same "0.00 M" form that Val reads back
                        ' above. For example, 12,345,678 points become "12.35 M".
                        row("count") = Format(((Val(nTotalPoints)) / 1000000), "0.00 M")

                        'Updated XML file
                        Dim dtsxml As New DataSet

                        ' The path is <txtLocalPath>\<folder>\3dviewer\xml\<folder>\3d_data.xml.
                        ' The file must exist and hold at least one row in its first table,
                        ' because only that row's count is changed.
                        Dim sPath As String = txtLocalPath.Text + "\" + PC_Name + "\3dviewer"
                        sPath = sPath + "\xml\" + PC_Name
                        dtsxml.ReadXml(sPath + "\3d_data.xml", XmlReadMode.ReadSchema)
                        dtsxml.Tables(0).Rows(0).Item("count") = Format(((Val(nTotalPoints)) / 1000000), "0.00 M")
                        dtsxml.WriteXml(sPath + "\3d_data.xml", XmlWriteMode.WriteSchema)

                        'Write file for cloud source
                        If Directory.Exists(m_GOUIDPath) Then
                            ' The whole m_Data set, with schema, is written out and uploaded to
                            ' the 3dviewer container. This happens only when the m_GOUIDPath
                            ' directory exists.
                            m_Data.WriteXml(m_GOUIDPath + "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                            g_Blob.UploadTo3d("3dviewer", m_GOUIDPath + "\Cloud_3d_db.xml", "", "", "")
                        End If

                        LstItem.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                        LstItem.SubItems(5).Text = Date.Now.ToLongTimeString
                        Debug.WriteLine(m_TotalPTs.ToString())
                        ' Stops at the first m_Data row whose folder matches, so duplicate rows
                        ' are not updated.
                        Exit For
                    End If
                Next
                ' The status text is set whenever the job item is found, even if no data row
                ' matched.
                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Color.Green

            End If
        Next

        ' Runs whether or not a job item matched, so the timer always resumes and the progress bar
        ' is reset.
        m_JobRunning = False
        m_JobTimer.Start()
        pbar.Value = 0
        pbar.Visible = False

    End Sub
#End Region

    Private Sub LinkLabelDataFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDataFolder.LinkClicked
        ' Opens the LAS folder through the shell, which shows it in the system file browser.
        ' Errors are logged through AddGsGOErr.
        Try
            Dim proc As New ProcessStartInfo()

            proc.UseShellExecute = True
            proc.FileName = txtLocalLASPath.Text

            Process.Start(proc)
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try
    End Sub

#End Region

#Region "Tab Downloads"

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' The folder is created first so that the shell has a target to open.
        CreateFolder(txtMediaDownload.Text)
        Try
            Dim proc As New ProcessStartInfo()

            proc.UseShellExecute = True
            proc.FileName = txtMediaDownload.Text

            Process.Start(proc)
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try
    End Sub
    Private Sub butMediaDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMediaDownload.Click
        If lsvDownloads.CheckedItems.Count = 0 Then Exit Sub
        Dim sFiles As String = ""
        Dim itm2 As ListViewItem
        Dim n As Integer = 0
        ' Every name gets a trailing comma, including the last, giving for example "a.las,b.txt,".
        ' The download worker relies on that comma when it matches names.
        For Each itm2 In lsvDownloads.CheckedItems
            sFiles = sFiles + itm2.Text + ","
        Next
        Dim sItem As ListViewItem

        If chkUsePubFolder.Checked Then
            ' Column layout of a job item: 0 job type, 1 status, 2 m_FolderName, 3 the selected
            ' row's name, 4 blank, 5 finish time (filled in on completion), 6 the file list.
            sItem = lsvJobs.Items.Add("Download Pub")
        Else
            sItem = lsvJobs.Items.Add("Download")
        End If

        sItem.SubItems.Add("Waiting...")
        sItem.SubItems.Add(m_FolderName)
        sItem.SubItems.Add(m_SelRow("name"))
        sItem.SubItems.Add("")
        sItem.SubItems.Add("")
        sItem.SubItems.Add(sFiles)
        ' A new GUID identifies the job. The completion handlers match this Name against m_Job.
        sItem.Name = Guid.NewGuid().ToString()

        For Each itm As Object In lsvDownloads.Items
            itm.checked = False
        Next

        'If timer not created, create and start it
        If m_JobTimer Is Nothing Then
            m_JobTimer = New System.Windows.Forms.Timer()
            m_JobTimer.Interval = 5000
            m_JobTimer.Start()
        End If
    End Sub
#End Region

#Region "Download Files"


    Private Sub m_workerdownload_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerdownload.DoWork
        Dim sArgument As String = e.Argument.ToString()
        Dim arArg() As String = sArgument.Split("|")
        ' Builds <local source>\<folder>\share for the two-part argument case. Local project
        ' folders are suffixed with the folder name, but the network source path is not.
        Dim sLSource = GetLocalSourcPath() + "\" + arArg(0)

        'Local Project Folder
        Dim sLProject As String = GetLocalSourcPath()
        sLProject = sLProject + "\" + arArg(0)
        CreateFolder(sLProject)
        Dim sLLAS As String = sLProject + "\points"
        CreateFolder(sLLAS)

        CreateFolder(sLSource)

        sLSource = sLSource + "\share"
        CreateFolder(sLSource)

        'Network Projects Folder
        Dim sNSource As String = GetNetSourcPath()
        CreateFolder(sNSource)
        Dim sNLAS As String = sNSource + "\points"
        CreateFolder(sNLAS)

        ' Every downloaded file goes first to g_RootData\_temp and is then copied with overwrite
        ' to its target folder.
        Dim sNTemp As String = g_RootData + "\_temp"
        CreateFolder(sNTemp)


        'If CopySource then copy source from cloud.
        Dim sFiles As String = arArg(1)
        ' A two-part argument "folder|files" copies from pointclouds/<folder>/source into the
        ' local share folder. A longer argument "folder|files|target" copies from
        ' archive/<folder>/source. In that case arArg(2) equal to "local" chooses the local
        ' folders; any other value chooses the network folders.
        If arArg.Length = 2 Then
            Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" + arArg(0) + "/source")
            For Each blob In coll
                ' This is a substring test on name + ",", which works because every listed name
                ' carries a trailing comma.
                If sFiles.ToLower().Contains(blob.Name.ToLower() + ",") Then
                    g_Blob.Download3DTo("3dviewer/pointclouds/" + arArg(0) + "/source", blob.Name, sNTemp, "")
                    Try
                        ' Copy failures are ignored, so a file may then exist only in the temp
                        ' folder.
                        System.IO.File.Copy(sNTemp + "\" + blob.Name, sLSource + "\" + blob.Name, True)
                    Catch ex As Exception

                    End Try
                End If
            Next
        Else
            Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/archive/" + arArg(0) + "/source")
            For Each blob In coll
                ' Here the list is split on commas and each name is compared exactly. The empty
                ' entry after the trailing comma matches no blob.
                If arArg(1).ToLower.Split(",").Contains(blob.Name.ToLower) Then
                    g_Blob.Download3DTo("3dviewer/archive/" + arArg(0) + "/source", blob.Name, sNTemp, "")
                    'Local or network folder?
                    If arArg(2).ToLower = "local" Then
                        ' .las and .laz files go to the points subfolder; all other files go to
                        ' the project or source folder itself.
                        If blob.Name.ToLower.EndsWith(".las") Or blob.Name.ToLower.EndsWith(".laz") Then
                            Try
                                System.IO.File.Copy(sNTemp + "\" + blob.Name, sLLAS + "\" + blob.Name, True)
                            Catch ex As Exception

                            End Try

                        Else
                            Try
                                System.IO.File.Copy(sNTemp + "\" + blob.Name, sLProject + "\" + blob.Name, True)
                            Catch ex As Exception

                            End Try

                        End If
                    Else
                        If blob.Name.ToLower.EndsWith(".las") Or blob.Name.ToLower.EndsWith(".laz") Then
                            Try
                                System.IO.File.Copy(sNTemp + "\" + blob.Name, sNLAS + "\" + blob.Name, True)
                            Catch ex As Exception
                            End Try

                        Else
                            Try
                                System.IO.File.Copy(sNTemp + "\" + blob.Name, sNSource + "\" + blob.Name, True)
                            Catch ex As Exception

                            End Try

                        End If

                    End If
                End If
            Next
        End If
    End Sub


    Private Sub m_workerdownload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerdownload.RunWorkerCompleted
        pbar.Visible = False
        Dim LasPc As String
        Dim LstItem As ListViewItem
        For Each LstItem In lsvJobs.Items
            ' m_JobRunning is cleared only when the job item is found. The buttons are re-enabled
            ' and the timer restarted either way.
            If LstItem.Name = m_Job Then
                LasPc = LstItem.SubItems(2).Text
                statusJobs.Text = "Paused..."
                statusJobs.ForeColor = Color.Green

                LstItem.SubItems(1).Text = If(e.Error Is Nothing, "Completed", "Failed")
                LstItem.SubItems(5).Text = Date.Now.ToShortTimeString
                m_JobRunning = False
            End If
        Next

        butMediaDownload.Enabled = True
        butUpdateDownloads.Enabled = True
        m_JobTimer.Start()
    End Sub


#End Region

    Private Sub chkConvertLASFirst_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertLASFirst.CheckedChanged
        ' chkConvertOnly can be used only while chkConvertLASFirst is checked. Unchecking the
        ' first also clears the second.
        If chkConvertLASFirst.Checked Then
            chkConvertOnly.Enabled = True
        Else
            chkConvertOnly.Checked = False
            chkConvertOnly.Enabled = False
        End If
    End Sub

#Region "Translate LAS"

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Cursor = Cursors.WaitCursor
        m_LASFile = txtLocalLASPath.Text + "\" + cboLAS2.Text
        'Only numeric offsets are passed to the converter
        Dim dValue As Double
        ' dValue serves only for validation; its parsed value is thrown away.
        If Not Double.TryParse(txtTranslateX.Text, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) OrElse
           Not Double.TryParse(txtTranslateY.Text, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) OrElse
           Not Double.TryParse(txtTranslateZ.Text, NumberStyles.Float, CultureInfo.InvariantCulture, dValue) Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim myProcess As New Process()
        Dim sProject As String
        ' The raw text boxes are passed to the tool, not the parsed values, so an entry such as
        ' "1e3" reaches las2las exactly as typed.
        sProject = "-i " & Chr(34) & m_LASFile & Chr(34) & " -translate_xyz " & txtTranslateX.Text & " " & txtTranslateY.Text & " " & txtTranslateZ.Text
        myProcess.StartInfo.Arguments = sProject
        myProcess.StartInfo.FileName = Application.StartupPath + "\potree\las2las.exe"
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        myProcess.Start()
        ' WaitForExit blocks the UI thread until the tool ends, so the form stays unresponsive and
        ' keeps the wait cursor meanwhile.
        myProcess.WaitForExit()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Delete Cloud other data"
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Runs on the UI thread and clears cloud point data for every top-level project folder
        ' under pointclouds/ whose name starts with "sollenor".
        Dim colProjects As List(Of String) = g_Blob.QueryBlobsFolders3dPnts("pointclouds/")
        For Each project In colProjects
            ' StartsWith is case-sensitive here, so a folder starting with "Sollenor" is skipped.
            If Not project.StartsWith("sollenor") Then
                Continue For
            End If
            'delete files in pointclouds path
            Dim coll As List(Of GoCloudBlob) = g_Blob.QueryBlobsPnts("pointclouds/" & project)
            For Each blob In coll
                blob.Blob.Delete()
            Next
            'delete files in pointclouds/data/r path
            coll = g_Blob.QueryBlobsPnts("pointclouds/" & project & "/data/r")
            For Each blob In coll
                blob.Blob.Delete()
            Next
            'go through each level folder and delete files, but keep folder.
            Dim colLevels As List(Of String) = g_Blob.QueryBlobsFolders3dPnts("pointclouds/" & project & "/data/r")
            'get files for each level folder
            For Each level In colLevels
                ' Only the blobs directly inside each level folder are deleted. Subfolders below a
                ' level are not visited, unlike in the delete worker.
                coll = g_Blob.QueryBlobsPnts("pointclouds/" & project & "/data/r/" & level)
                For Each blob In coll
                    blob.Blob.Delete()
                Next
            Next
        Next
    End Sub
#End Region

End Class
