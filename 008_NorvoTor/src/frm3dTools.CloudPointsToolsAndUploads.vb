' Scans and uploads 3D viewer data held in blob storage, driven by background workers on this
' form. The tools worker picks a job from a string argument. For a point scan it counts project
' folders and sums point counts from downloaded cloud.js files, then copies per-project XML files
' and HTML markers into a local temp folder. Its completion handler loads or builds the project
' DataSet, writes it and uploads it as Cloud_3d_db.xml, and unlocks the UI. Upload paths choose a
' content type from the file extension and convert .las to .laz first. The totals stored in
' m_TotalPC and m_TotalPTs feed the point-quota check that gates the upload buttons.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Collections.Generic
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Timers
Imports System.Threading
Imports System.Net.NetworkInformation
Imports NorvoTor.GalveRio

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts every project folder listed under 3dviewer/xml. For each project it looks for a
    ''' cloud.js blob and adds up its "points" values, working inside _temp\pointclouds under
    ''' g_RootData. Results go to m_TotalPC and m_TotalPTs only after the whole loop ends, so a run
    ''' that throws partway leaves the old totals in place.
    ''' </summary>
    Private Sub CountCloudPoints()
        Dim PntCnt As Integer
        Dim pc As List(Of String)
        Dim SumPts As Long
        ' These folder names drive both the local folder rebuild and PntCnt, so a project with no
        ' xml folder is never counted, even if it has point-cloud blobs.
        pc = g_Blob.QueryBlobsFolders3d("3dviewer/xml")

        Dim tempFolder As String = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(tempFolder)
        tempFolder = tempFolder & "\pointclouds"
        CreateFolder(tempFolder)
        ClearPointCloudFolder(tempFolder)

        ' Called before the loop, which reads g_GlobalCloudList when deciding whether a project's
        ' points are summed.
        GetGlobal3dList()

        For Each pp As String In pc
            ' An existing local folder is deleted recursively and then added again, so each scan
            ' calls AddLocalFolder on a fresh path. A failed delete is ignored, and AddLocalFolder
            ' still runs on the old folder.
            If Not Directory.Exists(m_LocalPath & "\" & pp) Then
                AddLocalFolder(pp)
            Else
                Try
                    Directory.Delete(m_LocalPath & "\" & pp, True)
                Catch ex As Exception

                End Try
                AddLocalFolder(pp)
            End If

            ' Counted for every xml folder, whether or not a cloud.js is found for it.
            PntCnt = PntCnt + 1

            ' Blobs are listed from the pointclouds tree, not the xml tree. A project with no
            ' blobs there adds nothing to SumPts but has already been counted in PntCnt.
            Dim projectblobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & pp)
            For Each hg As GoCloudBlob In projectblobs
                If hg.Blob.Name.EndsWith("cloud.js") Then
                    CreateFolder(tempFolder & "\" & pp)
                    g_Blob.Download3DTo("3dviewer/pointclouds/" & pp, "cloud.js", tempFolder & "\" & pp, "")
                    'open file and save info
                    Try
                        ' Splitting on commas gives loose tokens such as "points": 1500000 that
                        ' still carry quotes and spaces. Any token that merely contains the text
                        ' "points" is treated as a count.
                        Dim sText As String = File.ReadAllText(tempFolder & "\" & pp & "\cloud.js")
                        Dim tokens As String() = sText.Split(New [Char]() {","c})
                        For Each token As String In tokens
                            If token.Contains("points") Then
                                Dim parts As String() = token.Split(":")
                                ' Only projects absent from g_GlobalCloudList add to SumPts, but
                                ' every folder still counts in PntCnt. Each token containing
                                ' "points" adds its number after the colon. For example, "points":
                                ' 1500000 gives parts(1) = " 1500000", and CLng(Val(...)) turns that
                                ' into 1500000, ignoring any trailing characters. Each value has to
                                ' fit in Long range. A value that does not convert throws, and the
                                ' Catch skips the rest of that cloud.js.
                                If g_GlobalCloudList.IndexOf(pp) < 0 Then SumPts = SumPts + CLng(Val(parts(1)))
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                    ' Fetches <project>.json from the pointclouds path into the same temp folder.
                    ' A failure here is swallowed so the scan moves on to the next blob.
                    Try
                        g_Blob.Download3DPntsTo("pointclouds/" & pp, pp & ".json", tempFolder & "\" & pp, "")
                    Catch ex As Exception

                    End Try
                End If

            Next
        Next
        m_TotalPC = PntCnt
        m_TotalPTs = SumPts
    End Sub

    ''' <summary>
    ''' Writes no HTML content, only a marker text file for each .html blob found anywhere under
    ''' 3dviewer. The marker is named after the last path segment, so "3dviewer/site/index.html"
    ''' becomes index.html.txt. Two blobs with the same file name in different folders write the
    ''' same marker.
    ''' </summary>
    Private Sub DownloadHTMLFiles()
        Dim tempFolder As String = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(tempFolder)
        tempFolder = tempFolder & "\pointclouds"
        CreateFolder(tempFolder)

        Dim pc As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer")
        For Each hg As GoCloudBlob In pc
            If hg.Blob.Name.EndsWith(".html") Then
                Dim nameParts As String() = hg.Blob.Name.Split("/")
                Dim test As String = "HAS HTML"
                File.WriteAllText(tempFolder & "\" & nameParts(nameParts.Length - 1) & ".txt", test)
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each project folder under 3dviewer/xml, downloads 3d_annotations.xml, 3d_settings.xml
    ''' and 3d_data.xml into _temp\pointclouds\&lt;project&gt;. There is no Try here, so a failing
    ''' download stops the loop and surfaces in the worker's result.
    ''' </summary>
    Private Sub DownloadXMLFiles()
        'download the xml files
        Dim tempFolder As String = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(tempFolder)

        tempFolder = tempFolder & "\pointclouds"
        CreateFolder(tempFolder)

        Dim pc As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer/xml")
        For Each pp As String In pc
            CreateFolder(tempFolder & "\" & pp)
            g_Blob.Download3DTo("3dviewer/xml/" & pp, "3d_annotations.xml", tempFolder & "\" & pp, "")
            g_Blob.Download3DTo("3dviewer/xml/" & pp, "3d_settings.xml", tempFolder & "\" & pp, "")
            g_Blob.Download3DTo("3dviewer/xml/" & pp, "3d_data.xml", tempFolder & "\" & pp, "")
        Next
    End Sub
    ''' <summary>
    ''' Runs las2las from the potree folder beside the executable. It shifts the cloud's offset by
    ''' the given X and Y, with Z set to 0, and blocks the calling thread until the tool exits.
    ''' </summary>
    Private Sub OffsetCloud(ByVal inFIle As String, ByVal argXOffset As String, ByVal argYOffset As String)
        Dim oProcess As New Process()
        oProcess.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        oProcess.StartInfo.Arguments = "-i " & inFIle & " -reoffset " & argXOffset & " " & argYOffset & " 0"
        oProcess.Start()
        oProcess.WaitForExit()
    End Sub
    ''' <summary>
    ''' Colorizes each .laz file in the folder with lascolor, using a TIF image of the same base
    ''' name in the same folder. The -odix _rgb option writes a suffixed copy, so the input file is
    ''' left as it was. One Process object is reused, and because each run is waited on, the tool
    ''' runs one file at a time.
    ''' </summary>
    Private Sub ColorizeClouds(ByVal inFolder As String)
        Dim oProcess As New Process()

        oProcess.StartInfo.FileName = "c:\lastools\bin\lascolor.exe"
        Dim fe As String()
        Const filt = "*.laz"
        fe = Directory.GetFiles(inFolder, filt)
        Dim FileName, NewName As String
        Dim NewImage As String
        Dim FileNameNoPath, FileFolder As String
        For Each FileName In fe

            GetFileName(FileName, FileNameNoPath, FileFolder)
            NewName = FileName
            ' The whole file name is lowercased before the replace, so Tile1.LAZ looks for
            ' tile1.tif. An uppercase extension is matched only because of this lowercasing.
            NewImage = inFolder & "\" & FileNameNoPath.ToLower.Replace(".laz", ".tif")
            oProcess.StartInfo.Arguments = "-i " & FileName & " -image " & NewImage & " -odix _rgb -olaz"
            oProcess.Start()
            oProcess.WaitForExit()
        Next

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and chooses a job from the argument text, ignoring case. Only the
    ''' two count jobs set e.Result. For colorize and offsetcloud, Result stays Nothing, so the
    ''' completion handler skips its DataSet block but still refreshes the status and quota display.
    ''' </summary>
    Private Sub m_workertools_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workertools.DoWork
        Dim a As String = e.Argument
        Select Case a.ToLower
            Case "countpoints"
                ' In quick mode the scan is skipped, but Result is still set so the completion
                ' handler runs. m_TotalPTs then keeps whatever value it held before.
                If m_ScanOpt <> "quick" Then
                    CountCloudPoints()
                    ' Runs after the count, which has already rebuilt the temp pointclouds folder
                    ' these downloads write into.
                    DownloadXMLFiles()
                    DownloadHTMLFiles()
                End If
                e.Result = a.ToLower
            Case "countpointslocal"
                If m_ScanOpt <> "quick" Then
                    CountCloudPointsLocalWeb()
                End If
                e.Result = a.ToLower
            Case "colorize"
                ColorizeClouds("c:\potree_data\ukcampus\fsa")
            Case "offsetcloud"
                OffsetCloud("C:\Projects\CDPHome\cdp_building_ply_1.las", "5000000", "3000000")
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after the tools worker finishes. For the count jobs it prepares
    ''' m_Data, saves and uploads it, resets the start checklist and enables the controls allowed by
    ''' the license. It then always updates the point totals and the quota flag.
    ''' </summary>
    Private Sub m_workertools_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workertools.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        Select Case e.Result
            Case "countpoints", "countpointslocal"
                LabelStart2.ForeColor = Color.Black
                chkStart2.Checked = True

                LabelStart3.ForeColor = Color.Green
                Application.DoEvents()
                If m_ScanOpt <> "quick" Then
                    ' In a full scan, m_Data is built from a fresh schema only when RefreshLocal
                    ' leaves it Nothing. In quick mode it is always reloaded, with its schema,
                    ' from Cloud_3d_db.xml in m_GOUIDPath.
                    RefreshLocal()
                    If m_Data Is Nothing Then
                        If m_Data Is Nothing Then
                            Dim ds As New Data.DataSet
                            ds.Tables.Add()
                            Dim table As Data.DataTable = ds.Tables(0)
                            'set table properties
                            table.Columns.Add("folder")
                            table.Columns.Add("group")
                            table.Columns.Add("reference")
                            table.Columns.Add("name")
                            table.Columns.Add("description")
                            table.Columns.Add("source")


                            table.Columns.Add("count")
                            table.Columns.Add("projection")
                            table.Columns.Add("user1")
                            table.Columns.Add("user2")
                            table.Columns.Add("created")
                            table.Columns.Add("createdby")
                            table.Columns.Add("latitude")
                            table.Columns.Add("longitude")
                            table.Columns.Add("minx")
                            table.Columns.Add("miny")
                            table.Columns.Add("maxx")
                            table.Columns.Add("maxy")
                            table.Columns.Add("maxz")
                            table.Columns.Add("minz")
                            table.Columns.Add("pub3dviewer", GetType(Boolean))
                            table.Columns.Add("pub3dmedia", GetType(Boolean))
                            table.Columns.Add("scenemap", GetType(Boolean))
                            table.Columns.Add("hasmap", GetType(Boolean))
                            table.Columns.Add("meta_date", GetType(DateTime))
                            table.Columns.Add("meta_by", GetType(String))
                            table.Columns.Add("meta_method", GetType(String))
                            table.Columns.Add("meta_details", GetType(String))
                            table.Columns.Add("meta_name", GetType(String))
                            table.Columns.Add("meta_id", GetType(String))
                            table.Columns.Add("meta_client", GetType(String))
                            table.Columns.Add("meta_hor", GetType(String))
                            table.Columns.Add("meta_vert", GetType(String))
                            table.Columns.Add("meta_notes", GetType(String))
                            m_Data = ds
                        End If
                    End If
                Else
                    m_Data = Nothing
                    m_Data = New Data.DataSet
                    m_Data.ReadXml(m_GOUIDPath & "\Cloud_3d_db.xml", Data.XmlReadMode.ReadSchema)
                End If

                'fix older data sets missing columns
                If Not DataTableColumnExists(m_Data.Tables(0), "latitude") Then
                    m_Data.Tables(0).Columns.Add("latitude")
                    m_Data.Tables(0).Columns.Add("longitude")
                End If
                If Not DataTableColumnExists(m_Data.Tables(0), "minx") Then
                    m_Data.Tables(0).Columns.Add("minx")
                    m_Data.Tables(0).Columns.Add("miny")
                    m_Data.Tables(0).Columns.Add("maxx")
                    m_Data.Tables(0).Columns.Add("maxy")
                    m_Data.Tables(0).Columns.Add("minz")
                    m_Data.Tables(0).Columns.Add("maxz")
                End If
                If Not DataTableColumnExists(m_Data.Tables(0), "pub3dviewer") Then
                    m_Data.Tables(0).Columns.Add("pub3dviewer", GetType(Boolean))
                    m_Data.Tables(0).Columns.Add("pub3dmedia", GetType(Boolean))
                End If
                'send a new XML for Project to our Cloud Storage

                If Directory.Exists(m_GOUIDPath) Then
                    ' Saved with its schema so the quick-mode ReadXml above can restore the typed
                    ' Boolean and DateTime columns. Nothing is written or uploaded when
                    ' m_GOUIDPath does not exist.
                    m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", Data.XmlWriteMode.WriteSchema)
                    g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
                End If
                chkStart2.Checked = True
                butAddFolder.Enabled = True
                tlView3DDoc.Enabled = True
                tlButtonMap.Enabled = True
                RadioButton1.Enabled = True
                RadioButton2.Enabled = True
                Button1.Enabled = False

                m_Started = True
                chkStart3.Checked = True
                Application.DoEvents()

                ' The checklist shown during start-up is reset to its idle look once the start has
                ' finished.
                LabelStart1.ForeColor = Color.Black
                LabelStart2.ForeColor = Color.Black
                LabelStart3.ForeColor = Color.Black
                chkStart1.Checked = False
                chkStart2.Checked = False
                chkStart3.Checked = False
                GroupBox7.Visible = False
                Me.Enabled = True
                If m_frmStartProgress IsNot Nothing Then m_frmStartProgress.Close()

                ' An empty user disables the view selector and filter. A user of Nothing takes the
                ' other branch, because comparing Nothing with "" in Visual Basic gives equality.
                If m_3dUser = "" Then
                    Dim msg As String = "User license not available. "
                    ShowMessage(msg)
                    cboView.Enabled = False
                    butSetFilter.Enabled = False
                Else

                    cboView.Enabled = True
                    butSetFilter.Enabled = True
                    ' Index 0 of the view selector fills the tree by group list, and any other
                    ' index fills the grouped tree.
                    If cboView.SelectedIndex = 0 Then
                        FillTreeGroupList()
                    Else
                        FillTreeGroup()
                    End If
                    tlStart3DTools.Enabled = True
                    '3d List tab
                    DataGridView2.DataSource = m_Data.Tables(0)
                    chkFilterWeb.Enabled = True
                    ' A Pro selection under a standard license is switched to Standard, with a
                    ' message shown to the user.
                    If radPro.Checked And m_3dLicense.ToLower = "standard" Then
                        radStandard.Checked = True
                        Dim msg As String = "Pro Publisher User license not available. Using Standard Publisher. "
                        ShowMessage(msg)
                    End If
                End If
        End Select

        statusRunning.Text = "Paused"
        statusRunning.ForeColor = Color.Black
        ' Shown in billions with two decimals. For example, 2,500,000,000 points shows as "2.50
        ' B".
        StatusPoints.Text = "Tot Pnts: " & Format(Val(m_TotalPTs) / 1000000000, "0.00 B")
        txtAcctPointsUsed.Text = Format(Val(m_TotalPTs) / 1000000000, "0.00 Billion")
        lblPointsUsed.ForeColor = Color.Black

        ' Points are available only while usage stays strictly under m_MaxPoints, counted in
        ' billions. With a limit of 5, exactly 5.00 billion used counts as exceeded.
        If m_MaxPoints > Val(m_TotalPTs / 1000000000) Then
            m_3dPointsAvailable = True
        Else
            m_3dPointsAvailable = False
            lblPointsUsed.ForeColor = Color.Red
            If m_3dUser <> "" Then
                ShowMessage("You have exceeded your authorized point storage. " & vbNewLine & "You will not be able to publish additional points.")
            End If
        End If

        chkPublisherActive.Checked = False
        ' When m_3dUser is Nothing, the checkbox stays cleared and labelStarted keeps its current
        ' text.
        If Not m_3dUser Is Nothing Then
            If m_3dUser <> "" Then
                chkPublisherActive.Checked = True
                labelStarted.Text = "Ready..."
                TabControl3.Enabled = True
            Else
                labelStarted.Text = "Not Started"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows frmMessage modally and returns True unless the form's Cancel is set. With argYesNo the
    ''' two buttons are relabelled Yes and No. The form is disposed only after Cancel has been read.
    ''' </summary>
    Friend Function ShowMessage(ByVal argMsg As String, Optional argYesNo As Boolean = False) As Boolean
        Dim bRes As Boolean = False
        Dim msgFrmTmp As New frmMessage
        msgFrmTmp.label1.Text = argMsg
        If argYesNo Then
            msgFrmTmp.Button2.Text = "Yes"
            msgFrmTmp.Button1.Text = "No"
        End If

        msgFrmTmp.ShowDialog()
        If msgFrmTmp.Cancel Then
            bRes = False
        Else
            bRes = True
        End If
        msgFrmTmp.Dispose()
        msgFrmTmp = Nothing
        Return bRes
    End Function
    ''' <summary>
    ''' Refuses to start when either the point quota or the linked-file quota is flagged as used up.
    ''' Otherwise it queues the chosen files as one row in lsvJobs. The columns are action, status,
    ''' folder, selected row name, two blank columns, and the comma-joined file list, and the row is
    ''' keyed by a new GUID.
    ''' </summary>
    Private Sub butCloudUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCloudUpload.Click
        If m_3dPointsAvailable = False Then
            ShowMessage("You have exceeded your authorized point storage. " & vbNewLine & "You will not be able to publish additional points.")
            Return
        End If
        If g_StorageAvailable = False Then
            ShowMessage("You have exceeded your authorized linked file storage. " & vbNewLine & "You will not be able to publish additional linked files.")
            Return
        End If
        OpenFileDialog1.InitialDirectory = GetLocalSourcPath() & "\" & m_FolderName
        OpenFileDialog1.Filter = ""
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            Dim temp As String() = OpenFileDialog1.FileNames
            Dim tempTo As String = ""
            Dim FileName As String
            For Each FileName In temp
                Dim FileNameNoPath As String
                Dim FileFolder As String
                GetFileName(FileName, FileNameNoPath, FileFolder)
                tempTo = tempTo & FileName & ","
            Next
            ' Joined paths look like "C:\a.pdf,C:\b.png". A comma inside a file name would split
            ' that file into two entries wherever the list is later split on commas.
            tempTo = tempTo.TrimEnd(",")
            Dim item As ListViewItem
            If chkUsePubFolder.Checked Then
                ' The action text records whether the upload goes to the publish folder, which is
                ' why the row carries it.
                item = lsvJobs.Items.Add("Upload Pub")
            Else
                item = lsvJobs.Items.Add("Upload")
            End If

            item.SubItems.Add("Waiting...")
            item.SubItems.Add(m_FolderName)
            item.SubItems.Add(m_SelRow("name"))
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add(tempTo)
            item.Name = System.Guid.NewGuid().ToString()
        End If
        ' Created only once and started even when the dialog is cancelled. Later clicks reuse the
        ' running timer.
        If m_JobTimer Is Nothing Then
            m_JobTimer = New System.Windows.Forms.Timer
            m_JobTimer.Interval = 5000
            m_JobTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Lists either the publish folder for the current project or its 3dviewer source folder. Each
    ''' entry shows the file name, size, the gsgodesc metadata value and the blob path.
    ''' </summary>
    Private Sub butDownloadRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDownloadRefresh.Click
        Dim blobs As List(Of GoCloudBlob)
        lsvDownloads.Items.Clear()
        If chkUsePubFolder.Checked Then
            blobs = g_Blob.QueryBlobsPub("3dshare/" & m_FolderName)
        Else
            blobs = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/source")
        End If
        For Each hg As GoCloudBlob In blobs
            Dim nameParts As String() = hg.Blob.Name.Split("/")
            Dim lvi As ListViewItem = lsvDownloads.Items.Add(nameParts(nameParts.Length - 1))
            lvi.SubItems.Add(hg.Blob.Properties.Length.ToString)
            ' Metadata is only filled in after FetchAttributes, which makes one storage call per
            ' blob. The size shown above was read earlier, from the listing.
            hg.Blob.FetchAttributes()
            If hg.Blob.Metadata.Count > 0 Then
                ' A blob that has metadata but no gsgodesc key throws here, and it gets a blank
                ' description instead.
                Try
                    lvi.SubItems.Add(hg.Blob.Metadata("gsgodesc").ToString)
                Catch ex As Exception
                    lvi.SubItems.Add("")
                End Try

            Else
                lvi.SubItems.Add("")
            End If
            lvi.SubItems.Add(hg.Blob.Uri.AbsolutePath)
            lvi.ImageIndex = 2
            Debug.WriteLine(hg.Blob.Properties.ContentType)
        Next
    End Sub
    ''' <summary>
    ''' Uploads every path in m_UploadFiles to the current project's source folder. Extensions are
    ''' matched without regard to case and choose the content type; unknown types are sent with a
    ''' blank type. For .las files, LAStoLAZ runs first and its returned path is uploaded in place
    ''' of the original.
    ''' </summary>
    Private Sub m_workeruploads_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workeruploads.DoWork
        Dim FileNameNoPath, FileFolder As String
        For Each FileName As String In m_UploadFiles
            GetFileName(FileName, FileNameNoPath, FileFolder)
            If FileName.ToLower.EndsWith(".pdf") Then
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "application/pdf", "")
            ElseIf FileName.ToLower.EndsWith(".png") Then
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "image/png", "")
            ElseIf FileName.ToLower.EndsWith(".mp4") Then
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "video/mp4", "")
            ElseIf FileName.ToLower.EndsWith(".jpg") Then
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "image/jpeg", "")
            ElseIf FileName.ToLower.EndsWith(".html") Then
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "text/html", "")
            ElseIf FileName.ToLower.EndsWith(".las") Then
                Dim NewLAZ As String = LAStoLAZ(FileName)
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", NewLAZ, "", "", "")
            Else
                g_Blob.UploadTo3d("3dviewer/pointclouds/" & m_FolderName & "/source", FileName, "", "", "")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Re-enables the controls and resets the cursor and status that the upload leaves changed.
    ''' </summary>
    Private Sub m_workeruploads_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workeruploads.RunWorkerCompleted
        butCloudUpload.Enabled = True
        butMediaDownload.Enabled = True
        Me.Cursor = Cursors.Default
        statusRunning.Text = "Paused"
        statusRunning.ForeColor = Color.Black
        Button2.Enabled = True
        Button1.Enabled = True
        treeGroup.Enabled = True
        panGridTools.Enabled = True
        butMakeActive.Enabled = True

        chkFilterWeb.Enabled = True

    End Sub

    ''' <summary>
    ''' Handles one queued upload job on the worker thread. Each file is sent either to the 3dviewer
    ''' source folder or, in 2D mode, to the 3dshare publish folder. Progress is reported per file,
    ''' and files that are missing or too large are skipped without notice.
    ''' </summary>
    Private Sub m_workeruploadjob_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workeruploadjob.DoWork
        Dim arg As String() = e.Argument.split("|")
        Dim fName As String = ""
        Dim fFolder As String = ""
        Dim fileList As String()
        fileList = Nothing
        Dim used2d As Boolean = False
        ' The argument takes the form "folder|file1,file2[|flag]". For example,
        ' "Site1|C:\a.pdf,C:\b.jpg" gives folder Site1 and two files. A lone path with no bar
        ' uploads that one file to m_FolderName.
        If arg.Length >= 2 Then
            fFolder = arg(0)
            fName = arg(1)
            fileList = fName.Split(",")
        Else
            fFolder = m_FolderName
            fName = arg(0)
            fileList = New String(0) {}
            fileList(0) = fName
        End If
        ' Any third segment, whatever its text, switches uploads to the 3dshare publish folder.
        If arg.Length = 3 Then used2d = True
        Dim newname As String = ""
        Dim filect As Integer = 0
        For Each FileName As String In fileList
            filect = filect + 1
            ' Reported before each upload, so with two files the values are 50 and then 100 while
            ' the last file is still being sent.
            Dim percentage As Integer = CInt((filect / fileList.Length) * 100)
            m_workeruploadjob.ReportProgress(percentage)
            ' A missing path is skipped but still counts toward the percentage.
            If File.Exists(FileName) Then
                Dim fi As New IO.FileInfo(FileName)

                ' Files of 2,000,000,000 bytes or more are skipped without any message.
                If fi.Length < 2000000000 Then
                    Dim FileNameNoPath, FileFolder As String
                    GetFileName(FileName, FileNameNoPath, FileFolder)
                    If FileName.ToLower.EndsWith(".pdf") Then
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "application/pdf", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "application/pdf", "")
                        End If
                    ElseIf FileName.ToLower.EndsWith(".png") Then
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "image/png", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "image/png", "")
                        End If
                    ElseIf FileName.ToLower.EndsWith(".mp4") Then
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "video/mp4", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "video/mp4", "")
                        End If
                    ElseIf FileName.ToLower.EndsWith(".360.jpg") Then
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "image/jpeg", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "image/jpeg", "")
                        End If
                    ElseIf FileName.ToLower.EndsWith(".jpg") Then
                        ' Any other JPEG is opened to check its shape. A width-to-height ratio
                        ' between 1.9 and 2.5 renames it, for example 4000x2000 gives 2.0 and
                        ' "Pano.JPG" becomes "pano.360.jpg", while 4000x3000 gives 1.33 and keeps
                        ' its name. If the image cannot be loaded, newname stays blank.
                        newname = ""
                        Try
                            Dim img As Image = Image.FromFile(FileName)
                            Dim ratio As Double = img.Width / img.Height
                            newname = FileNameNoPath
                            If Not FileNameNoPath.ToLower.Contains(".360.jpg") Then
                                If ratio > 1.9 And ratio < 2.5 Then
                                    'it is probably a 360 photo that user forgot to label as such. go ahead and convert it to a 360 named photo
                                    newname = FileNameNoPath.ToLower.Replace(".jpg", ".360.jpg")
                                End If
                            End If
                            img.Dispose()
                            img = Nothing
                        Catch ex As Exception

                        End Try
                        ' The last argument passes the computed name to the uploader: the original
                        ' file name without its path, the renamed 360 name, or blank if the image
                        ' failed to load.
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "image/jpeg", newname)
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "image/jpeg", newname)
                        End If
                    ElseIf FileName.ToLower.EndsWith(".html") Then
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "text/html", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "text/html", "")
                        End If
                    ElseIf FileName.ToLower.EndsWith(".las") Then
                        ' LAS input is converted first, and the path returned by LAStoLAZ is
                        ' uploaded with a blank content type.
                        Dim NewLAZ As String = LAStoLAZ(FileName)
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, NewLAZ, "", "", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", NewLAZ, "", "", "")
                        End If
                    Else
                        If used2d Then
                            g_Blob.UploadToPub("3dshare/" & fFolder, FileName, "", "", "")
                        Else
                            g_Blob.UploadTo3d("3dviewer/pointclouds/" & fFolder & "/source", FileName, "", "", "")
                        End If
                    End If
                End If
            End If
        Next
    End Sub
End Class
