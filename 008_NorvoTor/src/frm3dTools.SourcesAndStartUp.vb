' Prepares and lists a project's source files and starts the 3D tools for a signed-in account.
' StartUp3d builds the local folder tree under the user's documents and then calls
' CheckAuthorization, which reads an encrypted activation file, connects the blob service held in
' g_Blob and sets the account globals and per-account folders. FillLSVSource and FillSourceTree
' both move point-cloud files into a points subfolder, ask g_Blob which source blobs are archived,
' and show each file with an archived or not-archived icon. The start click relies on g_Blob and
' its GoUser being set by CheckAuthorization, resets the form's state and hands the scan to the
' m_workertools background worker.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Partial Public Class frm3dTools

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Progress form for the start sequence; its labels are recoloured step by step, green for the
    ''' running step and black once done.
    ''' </summary>
    Private WithEvents m_frmStartProgress As frmStarting3dTools
    ''' <summary>
    ''' Created only on the first successful user availability check and then reused, so later
    ''' starts never stack a second timer.
    ''' </summary>
    Private WithEvents m_HeartBeatTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Fills lsvSources for one project subfolder. Each item's Name holds the full file path and
    ''' its Text the bare name. Icon 1 marks a file found in the archive and icon 3 one that is not.
    ''' </summary>
    Private Sub FillLSVSource(ByVal argFolder As String)

        Dim node As ListViewItem

        ' Both boxes are reset first, so a missing project folder leaves them unchecked and the
        ' list empty.
        chkArchiveFnd.Checked = False
        chkHasShareData.Checked = False

        Dim folder As String = GetLocalSourcPath()
        ' radNetwork picks the network source root; otherwise the local root is used.
        If radNetwork.Checked Then
            folder = GetNetSourcPath()
        End If


        Dim sFolder As String = ""
        Dim shareFolder As String = ""
        folder = folder & "\" & argFolder
        sFolder = folder & "\points"
        shareFolder = folder & "\share"

        If Directory.Exists(shareFolder) Then
            Dim shareFiles() As String = Directory.GetFiles(shareFolder)
            ' Only top-level files count, so a share folder with only subfolders leaves the box
            ' unchecked.
            If shareFiles.Length > 0 Then
                chkHasShareData.Checked = True
            End If

        End If

        lsvSources.Items.Clear()

        If Directory.Exists(folder) Then
            ' The points folder must exist before files are copied into it below.
            CreateFolder(sFolder)


            'copy las to Point folder if .las exists in parent folder
            Try
                ' Moves .las, .laz and .pts files from the project folder into points: copy with
                ' overwrite, then delete the original. A failed copy skips the delete, so the file
                ' stays in place and the loop goes on.
                Dim fs As String() = Directory.GetFiles(folder)
                For Each file As String In fs

                    Dim bLasCopy As Boolean = True
                    If file.ToLower.EndsWith(".las") Then
                    ElseIf file.ToLower.EndsWith(".laz") Then
                    ElseIf file.ToLower.EndsWith(".pts") Then

                    Else
                        bLasCopy = False
                    End If

                    If bLasCopy Then
                        Dim nm As String
                        Dim extNm As String
                        GetFileName(file, nm, extNm)
                        Try
                            System.IO.File.Copy(file, sFolder & "\" & nm, True)
                            DeleteFile2(file)

                        Catch ex As Exception

                        End Try

                    End If
                Next
            Catch ex As Exception
            End Try


            'mp4 queryblobs (2d source)
            Dim lista2d As List(Of String) = g_Blob.QueryBlobs3DList("3dviewer/archive/" & argFolder & "/source")
            ' Any blob under the project's archive source prefix marks the project as having an
            ' archive.
            If lista2d.Count > 0 Then
                chkArchiveFnd.Checked = True
            End If


            Dim files() As String = Directory.GetFiles(sFolder)
            For Each file As String In files

                ' .gsgo files are never listed, and of the moved point files only .las and .laz
                ' are shown; .pts files end up in points but get no row.
                If file.ToLower.EndsWith(".gsgo") = False Then
                    Dim fiPt As New FileInfo(file)
                    Dim nm As String
                    Dim extNm As String

                    GetFileName(file, nm, extNm)

                    If nm.ToLower.EndsWith(".las") Or nm.ToLower.EndsWith(".laz") Then
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("point")
                        ' Size is shown in decimal megabytes: 2,500,000 bytes gives 2500000 /
                        ' 1000000 = 2.5, formatted as "2.50".
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)
                        node.ImageIndex = 3
                        ' Matching is case-insensitive on the last path segment, so only a
                        ' blob whose name ends in "/" plus the file name marks it as archived.
                        For Each q As String In lista2d
                            If q.ToLower.EndsWith("/" & nm.ToLower) Then
                                node.ImageIndex = 1
                            End If
                        Next
                    End If
                End If
            Next


            ' Second pass over the project folder itself, which by now no longer holds the point
            ' files moved above.
            files = Directory.GetFiles(folder)
            For Each file As String In files

                If file.ToLower.EndsWith(".gsgo") = False Then

                    Dim fiPt As New FileInfo(file)
                    Dim nm As String
                    Dim extNm As String

                    GetFileName(file, nm, extNm)



                    If nm.ToLower.EndsWith(".pdf") Then
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("pdf")
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)

                    ElseIf nm.ToLower.EndsWith(".mp4") Then
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("mp4")
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)
                    ElseIf nm.ToLower.EndsWith(".tif") Then
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("tif")
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)
                    ElseIf nm.ToLower.EndsWith(".jpg") Or nm.ToLower.EndsWith(".png") Or nm.ToLower.EndsWith(".bmp") Then
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("jpg")
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)
                    Else
                        node = lsvSources.Items.Add(nm)
                        node.Name = file
                        node.SubItems.Add("other")
                        node.SubItems.Add(Format(fiPt.Length / 1000000, "0.00"))
                        node.SubItems.Add(fiPt.LastWriteTime.ToString)
                    End If



                    node.ImageIndex = 3


                    ' Unlike point files, these match any blob path that contains the name
                    ' anywhere, so "map.pdf" also matches a blob ending in "sitemap.pdf".
                    For Each q As String In lista2d
                        If q.ToLower.Contains(nm.ToLower) Then
                            node.ImageIndex = 1
                        End If
                    Next
                End If
            Next

        End If
    End Sub



    ''' <summary>
    ''' Returns the shared media DataSet as it stands; the start click sets it to Nothing, so
    ''' callers can receive Nothing after a new start.
    ''' </summary>
    Friend Function GetMData() As DataSet
        'get dataset of media
        Return m_Data
    End Function

    ''' <summary>
    ''' Tree version of FillLSVSource that always uses the local source root. treeSources must
    ''' already hold top-level nodes keyed "las", "pdf", "mp4", "tif", "jpg" and "other"; a missing
    ''' key gives Nothing and the Add call then fails.
    ''' </summary>
    Private Sub FillSourceTree(ByVal argFolder As String)
        'argFolder = Guid of galverio project

        Dim node As TreeNode
        chkArchiveFnd.Checked = False


        Dim folder As String = GetLocalSourcPath()
        Dim sFolder As String = ""

        folder = folder & "\" & argFolder
        sFolder = folder & "\points"


        ' Only the children of each category node are cleared; the category nodes themselves are
        ' kept for the lookups below.
        For Each n As TreeNode In treeSources.Nodes
            n.Nodes.Clear()
        Next

        If Directory.Exists(folder) Then
            CreateFolder(sFolder)


            'copy las to Point folder if .las exists in parent folder
            Try
                ' Same move of point files into points as in FillLSVSource, with per-file failures
                ' ignored.
                Dim fs As String() = Directory.GetFiles(folder)
                For Each file As String In fs

                    Dim bLasCopy As Boolean = True
                    If file.ToLower.EndsWith(".las") Then
                    ElseIf file.ToLower.EndsWith(".laz") Then
                    ElseIf file.ToLower.EndsWith(".pts") Then

                    Else
                        bLasCopy = False
                    End If

                    If bLasCopy Then
                        Dim nm As String
                        Dim extNm As String
                        GetFileName(file, nm, extNm)
                        Try
                            System.IO.File.Copy(file, sFolder & "\" & nm, True)
                            DeleteFile2(file)

                        Catch ex As Exception

                        End Try

                    End If
                Next
            Catch ex As Exception
            End Try


            Dim lista2d As List(Of String) = g_Blob.QueryBlobs3DList("3dviewer/archive/" & argFolder & "/source")
            If lista2d.Count > 0 Then
                chkArchiveFnd.Checked = True
            End If


            Dim files() As String = Directory.GetFiles(sFolder)
            For Each file As String In files
                If file.ToLower.EndsWith(".gsgo") = False Then
                    Dim nm As String
                    Dim extNm As String

                    GetFileName(file, nm, extNm)

                    If nm.ToLower.EndsWith(".las") Or nm.ToLower.EndsWith(".laz") Then
                        node = treeSources.Nodes("las")
                        ' The child key is the full path and the text the bare file name, so a
                        ' selected node's Name leads back to the file.
                        node = node.Nodes.Add(file, nm)
                        node.ImageIndex = 3
                        For Each q As String In lista2d
                            If q.ToLower.EndsWith("/" & nm.ToLower) Then
                                node.ImageIndex = 1
                            End If
                        Next
                    End If
                End If
            Next


            files = Directory.GetFiles(folder)
            ' Here .gsgo files are not skipped; they fall through to the "other" node.
            For Each file As String In files


                Dim nm As String
                Dim extNm As String

                GetFileName(file, nm, extNm)



                If nm.ToLower.EndsWith(".pdf") Then
                    node = treeSources.Nodes("pdf")
                    node = node.Nodes.Add(file, nm)
                ElseIf nm.ToLower.EndsWith(".mp4") Then
                    node = treeSources.Nodes("mp4")
                    node = node.Nodes.Add(file, nm)
                ElseIf nm.ToLower.EndsWith(".tif") Then
                    node = treeSources.Nodes("tif")
                    node = node.Nodes.Add(file, nm)
                ElseIf nm.ToLower.EndsWith(".jpg") Or nm.ToLower.EndsWith(".png") Or nm.ToLower.EndsWith(".bmp") Then
                    node = treeSources.Nodes("jpg")
                    node = node.Nodes.Add(file, nm)
                Else
                    node = treeSources.Nodes("other")
                    node = node.Nodes.Add(file, nm)
                End If

                ' Same loose Contains match against the archive list as in the list view.
                node.ImageIndex = 3
                For Each q As String In lista2d
                    If q.ToLower.Contains(nm.ToLower) Then
                        node.ImageIndex = 1
                    End If
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Sets the window title with the application version, builds the local folder tree, then runs
    ''' activation. A failure in any CreateFolder stops the rest of the tree, leaving later globals
    ''' such as g_SnapshotFolder at their previous values.
    ''' </summary>
    Private Sub StartUp3d()

        Me.Text = "DalneRex GO 3D Publisher-" & System.Windows.Forms.Application.ProductVersion

        Try

            'root file system
            Dim folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\DalneRex Go"
            Dim folderpath As String = ""

            folderpath = folder
            CreateFolder(folder)

            folder = folder & "\Manager"
            CreateFolder(folder)
            ' g_RootData is the Manager folder; its _temp child is created alongside.
            g_RootData = folder
            CreateFolder(CheckforSlash(g_RootData) & "_temp")

            ' Personal and MyDocuments name the same folder. This resets the path to the DalneRex
            ' Go root after the Manager branch.
            folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            folder = folder & "\DalneRex Go"
            CreateFolder(folder)


            CreateFolder(folder & "\FieldProjects")
            ' From here folder is the Export folder, which holds the snapshot and GeoSearchLayer
            ' branches.
            folder = folder & "\Export"
            CreateFolder(folder)

            'set remotesnapshot folder
            g_SnapshotFolder = folder & "\GO+Snapshot"
            CreateFolder(g_SnapshotFolder)

            'set arcmap export folder for geosearch layer
            folder = folder & "\GeoSearchLayer"
            CreateFolder(folder)

            'set arcmap export folder for geosearch layer
            CreateFolder(folder & "\FromArcMap")
            CreateFolder(folder & "\FromQGIS")
            ' Both export globals point under GeoSearchLayer, the current value of folder.
            g_ArcGISExportFolder = folder & "\FromArcMap"
            g_QGISExportFolder = folder & "\FromQGIS"


            ' FromGsGOAM is created under GeoSearchLayer as well, because folder still points
            ' there.
            folder = folder & "\FromGsGOAM"
            CreateFolder(folder)

        Catch ex As Exception

        End Try

        'activation
        Try
            ' Activation errors are swallowed, so start-up finishes even when the activation file
            ' is bad; the form then stays in the not-activated state set at the top of
            ' CheckAuthorization.
            CheckAuthorization()
        Catch ex As Exception

        End Try

        'check connection to the cloud
        If g_Blob.IsConnected And g_Blob.GoUser IsNot Nothing Then
        End If

    End Sub

    ''' <summary>
    ''' Resets every activation global and the UI to not activated, then makes a new blob service
    ''' and activates only when the config file exists, its first field matches this machine's name
    ''' and the service returns a user. Any other outcome keeps the reset state.
    ''' </summary>
    Friend Sub CheckAuthorization()
        TabControl1.Enabled = False
        butStart.Enabled = False
        g_Connected = False

        labelActivated.Text = "Not Activated"
        labelActivated.Image = My.Resources.lightoff
        m_GOUIDPath = ""
        g_Acct = ""
        g_Expires = CDate("1/1/2000")
        g_Blob = Nothing
        g_GoPlan = ""


        g_Blob = New GalveRio.GsGoBlobService

        Dim toks() As String
        Dim actFile As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg"
        If System.IO.File.Exists(actFile) Then
            Dim GoTools As String = Decrypt(System.IO.File.ReadAllText(actFile), "YOUR_CONFIG_KEY")
            ' Fields are split on "|": 0 is the machine name, 2 the account web id, 3 an expiry
            ' date and 5 the GoUID. At least six fields are needed, and field 3 must convert to a
            ' Date, or an exception leaves this method.
            toks = GoTools.Split("|")
            ' Compared case-insensitively, so "WS01" in the file matches a computer named "ws01".
            If toks(0).ToLower = My.Computer.Name.ToLower Then
                Dim expiresd As Date = toks(3)

                If g_Blob.ConnecttoAzure Then


                    g_Blob.QueryGoUserbyWebID(toks(2), "")



                    If g_Blob.IsConnected And g_Blob.GoUser IsNot Nothing Then
                        g_Connected = True
                        g_GoPlan = g_Blob.GoUser.GoPlan
                        ' The service's expiry replaces the one read from the file, so g_Expires
                        ' always comes from the account when activation succeeds.
                        expiresd = g_Blob.GoUser.Expires


                        labelActivated.Text = "Activated"
                        labelActivated.Image = My.Resources.lighton
                        TabControl1.Enabled = True
                        g_Acct = toks(2)
                        g_Expires = expiresd

                        Dim userA As String = ""
                        Dim goUid As String = toks(5)
                        g_GoUID = goUid

                        Try
                            ' g_Expired is true when the expiry is already in the past, e.g. an
                            ' expiry a day ago sets it while one a day ahead clears it.
                            If g_Expires < Date.Now Then
                                g_Expired = True
                            Else
                                g_Expired = False
                            End If

                        Catch ex As Exception

                        End Try

                        userA = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                        CreateFolder(userA & "\DalneRex Go")
                        CreateFolder(userA & "\DalneRex Go\Manager")
                        CreateFolder(userA & "\DalneRex Go\Manager\GsGO")
                        CreateFolder(userA & "\DalneRex Go\Manager\GsGO\" & goUid)
                        ' Per-account working folder under Manager\GsGO, keyed by GoUID.
                        m_GOUIDPath = userA & "\DalneRex Go\Manager\GsGO\" & goUid


                        userA = ""
                        userA = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

                        CreateFolder(userA & "\DalneRex Go")
                        CreateFolder(userA & "\DalneRex Go\SQLImport")
                        CreateFolder(userA & "\DalneRex Go\SQLImport\" & goUid)
                        CreateFolder(userA & "\DalneRex Go\SQLImport\" & goUid & "\SHPWGS84")

                        userA = ""
                        If Not GetSetting("GalveRio", "Preferences", "RootMediaPath", "") = "" Then
                            userA = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                            ' The trailing backslash is trimmed so the appended "\..." parts don't
                            ' give a doubled separator.
                            userA = userA.TrimEnd("\")

                            CreateFolder(userA & "\DalneRex Go\GsGo")
                            CreateFolder(userA & "\DalneRex Go\GsGo\" & goUid)
                            CreateFolder(userA & "\DalneRex Go\GsGo\" & goUid & "\LM")
                            g_RootMediaMapFolder = userA & "\DalneRex Go\GsGo\" & goUid & "\LM"

                        End If
                        ' A user-set RootMediaPathUser overrides the folder from RootMediaPath,
                        ' though the folders made above stay created.
                        If Not GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") = "" Then
                            userA = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                            g_RootMediaMapFolder = userA
                        End If

                        butRefreshHistory.Enabled = True
                        FillLSVHistory()



                    End If


                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only when no "3dviewer" blob folders exist and g_Ver is 1; it uploads the local
    ''' potree\3dviewer tree file by file.
    ''' </summary>
    Private Sub Checkfor3DLibrary()

        Dim crntList2 As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer")

        If crntList2.Count = 0 Then

            If g_Ver = 1 Then
                Dim tLoc As String = Application.StartupPath & "\potree\3dviewer"
                If Directory.Exists(tLoc) Then
                    Dim s As New clsSearchDirs
                    s.SearchDirs(tLoc)
                    Dim bRun As Boolean = True

                    For Each d As String In s.DirList
                        Dim bSend As Boolean = True
                        If bSend Then
                            Dim tBlob As String
                            Dim nmx As String
                            Dim extNm As String

                            ' The path is lower-cased first so the Replace below can match the
                            ' lower-cased local root.
                            GetFileName(d.ToLower, nmx, extNm)
                            ' The local root inside extNm becomes the "3dviewer" prefix, outer
                            ' backslashes are trimmed and the rest become "/", giving a blob path.
                            tBlob = extNm.Replace(tLoc.ToLower, "3dviewer")
                            tBlob = tBlob.Trim("\")
                            tBlob = tBlob.Replace("\", "/")
                            ' The content type is chosen from the original-case path, so only
                            ' lower-case .css, .svg and .html get a type; others are sent with an
                            ' empty type.
                            If d.EndsWith(".css") Then
                                g_Blob.UploadTo3d(tBlob, d, "", "text/css", "")
                            ElseIf d.EndsWith(".svg") Then
                                g_Blob.UploadTo3d(tBlob, d, "", "image/svg+xml", "")
                            ElseIf d.EndsWith(".html") Then
                                g_Blob.UploadTo3d(tBlob, d, "", "text/html", "")
                            Else
                                g_Blob.UploadTo3d(tBlob, d, "", "", "")
                            End If
                        End If
                    Next
                    s = Nothing
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs the library check, asks for the scan type, resets the form's state and starts the
    ''' worker. Cancelling the dialog stops here, though the library check has already run.
    ''' </summary>
    Private Sub tlStart3DTools_Click(sender As Object, e As EventArgs) Handles tlStart3DTools.Click

        Checkfor3DLibrary()

        Dim ScanType As String = "complete"
        Dim f As New frmStartOptions
        f.ShowDialog()

        If f.Cancel Then
            f.Dispose()
        Else
            If f.RadioButton2.Checked Then
                ScanType = "quick"

            End If
            f.Dispose()
            f = Nothing
            ' "quick" when the second option is picked, otherwise "complete".
            m_ScanOpt = ScanType

            m_frmStartProgress = New frmStarting3dTools
            m_frmStartProgress.StartPosition = FormStartPosition.Manual
            ' Centres the progress form over this form: Left 100, Width 800 and a 300-wide
            ' progress form give 100 + (400 - 150) = 350.
            m_frmStartProgress.Left = Me.Left + ((Me.Width / 2) - (m_frmStartProgress.Width / 2))
            m_frmStartProgress.Top = Me.Top + ((Me.Height / 2) - (m_frmStartProgress.Height / 2))
            m_frmStartProgress.Show()
            m_frmStartProgress.TopMost = True
            m_frmStartProgress.Label1.ForeColor = Color.Green

            ' The availability check runs only while no 3D user is held, and a failed check sets
            ' it to empty so the next start tries again.
            If m_3dUser Is Nothing Or m_3dUser = "" Then
                If Not CheckUserAvailability2() Then
                    m_3dUser = ""
                Else
                    If m_HeartBeatTimer Is Nothing Then
                        m_HeartBeatTimer = New System.Windows.Forms.Timer()
                        m_HeartBeatTimer.Interval = 60000
                        m_HeartBeatTimer.Start()

                    End If
                End If
            End If
            ' Step one is done: its label turns black, its box is checked and step two turns
            ' green.
            m_frmStartProgress.Label1.ForeColor = Color.Black
            m_frmStartProgress.CheckBox1.Checked = True

            m_frmStartProgress.Label2.ForeColor = Color.Green


            m_FolderName = ""
            butAddFolder.Enabled = False

            tlView3DDoc.Enabled = False
            tlButtonMap.Enabled = False


            RadioButton1.Enabled = False
            RadioButton2.Enabled = False

            treeGroup.SelectedNode = Nothing
            ' Clears the media data and sets group and reference back to "Default" before a new
            ' scan fills them.
            m_Data = Nothing
            m_Group = "Default"
            m_Reference = "Default"

            Me.Cursor = Cursors.WaitCursor

            ' Keeps a second click from calling RunWorkerAsync on a busy worker, which would
            ' throw.
            tlStart3DTools.Enabled = False

            m_LocalPath = txtLocalPath.Text
            ' Needs g_Blob.GoUser set by a successful CheckAuthorization; the path ends in the
            ' GoUID plus "-3d".
            m_LocalWebServerPath = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID() & "-3d"

            ListView1.Items.Clear()
            treeGroup.Nodes.Clear()


            statusRunning.Text = "Starting..."
            statusRunning.ForeColor = System.Drawing.Color.Red

            ' If the local web folder is missing, no worker starts. The start button, the cursor
            ' and the status are then restored and the progress form is closed.
            If chkUseLocalWebServer.Checked Then
                ' The worker argument picks the mode: "countpointslocal" for the local web server,
                ' "countpoints" otherwise.
                If Directory.Exists(txtLocalWebPath.Text) Then
                    m_workertools.RunWorkerAsync("countpointslocal")
                Else
                    ' If the local web folder is missing, no worker starts, so the start button,
                    ' cursor and status are put back and the progress form is closed.
                    tlStart3DTools.Enabled = True
                    Me.Cursor = Cursors.Default
                    m_frmStartProgress.Close()
                    statusRunning.Text = "Paused"
                    statusRunning.ForeColor = Color.Black
                End If

            Else
                m_workertools.RunWorkerAsync("countpoints")
            End If

        End If

    End Sub

    Private Sub cboCloudLocalServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCloudLocalServer.SelectedIndexChanged
        ' Stores the selected index in g_Local3D; it is -1 when nothing is selected.
        g_Local3D = cboCloudLocalServer.SelectedIndex

    End Sub
End Class
