' Windows form that manages the media files linked to one ID, m_MUIDG. It lists the files in a
' local folder named after that ID and lets the user copy, move, delete, preview and open them.
' Through a clsPublicBlob instance it mirrors those files to blob storage under the prefix
' "lm/<ID>". The constructor reads the process command line, and a "media" or "medi2" argument
' supplies the ID and credentials for connecting at startup; otherwise butConnect_Click connects
' with the typed credentials and resolves g_RootMediaMapFolder from stored preferences. Most
' actions end by calling GetMediaFiles again, so the list view is rebuilt from disk rather than
' updated in place, and long actions bracket their work with ShowWorkingGo(True, ...) and
' ShowWorkingGo(False, ...).
Imports System.IO

Public Class frmBeldaTia
    ''' <summary>
    ''' Current ID whose media is shown. It stays Nothing until the constructor parses a
    ''' command-line ID or GetMediaFiles is called, and butAddFiles_Click does nothing while it is
    ''' Nothing. After parsing, only the text before the first "(" is kept.
    ''' </summary>
    Dim m_MUIDG As String = Nothing
    ''' <summary>
    ''' Local folder for the current ID, set by GetMediaFiles to the root plus the ID. Added files
    ''' are written here and Button1 opens it; it stays empty until the first listing.
    ''' </summary>
    Dim m_Folder As String = ""

    ''' <summary>
    ''' Created lazily by ShowWorkingGo and disposed and reset to Nothing when hidden, so each show
    ''' gets a new dialog instance.
    ''' </summary>
    Private WithEvents m_frmWorking As frmWorking
    Dim m_ManageMedia As Boolean = False
    Friend MapMuidg As String = ""
    Friend ReportMuidg As String = ""
    Friend IdisMap As Boolean = True
    Friend m_pubblob As clsPublicBlob
    ''' <summary>
    ''' Starts as the default root under My Documents. A successful connection replaces or extends
    ''' it (see the constructor and butConnect_Click), and the per-ID folders are built beneath it.
    ''' </summary>
    Dim g_RootMediaMapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\GsGo"

    ''' <summary>
    ''' Raised only by butBack_Click, and the constructor hides butBack.
    ''' </summary>
    Friend Event BackButtonClicked()

    ''' <summary>
    ''' Uploads one local file to "lm/&lt;argMUIDG&gt;" unless a blob with the same name is already
    ''' listed there, compared case-insensitively; for example, a local "Site.JPG" is skipped when
    ''' "site.jpg" exists. Any exception, including a failed query, is swallowed, so the caller gets
    ''' no signal.
    ''' </summary>
    Private Sub MediaAddtoCloud(ByVal argFile As String, ByVal argMUIDG As String)
        Dim TheName As String = Nothing, TheF As String = Nothing
        Try
            m_pubblob.GetFileName(argFile, TheName, TheF)
            If Not m_pubblob Is Nothing Then
                If m_pubblob.IsConnected = True Then
                    Dim MyBlobs As List(Of clsPublicBlob.GoCloudBlob) = m_pubblob.QueryBlobs("lm/" & argMUIDG)
                    Dim FileTrue As Boolean = False
                    For Each cBlob As clsPublicBlob.GoCloudBlob In MyBlobs
                        If cBlob.Name.ToLower = TheName.ToLower Then
                            FileTrue = True
                            ' Leaves the loop at the first match, since FileTrue already records
                            ' it.
                            GoTo Exception1
                        End If
                    Next
Exception1:
                    If Not FileTrue = True Then
                        ' The upload result is not acted on. The third argument is empty here,
                        ' while butSend_Click passes "root".
                        If Not m_pubblob.UploadTo("lm/" & argMUIDG, argFile, "") = True Then
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the current ID, or Nothing before one has been set.
    ''' </summary>
    Friend Function CheckIDS() As String
        Return m_MUIDG
    End Function
    ''' <summary>
    ''' Downloads every blob under "lm/&lt;ID&gt;" into the local folder for that ID, then relists.
    ''' If the root folder does not exist, it exits before the working dialog is shown.
    ''' </summary>
    Private Sub butImportCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportCloud.Click
        'find cloud blobs and download to folder

        Dim RootMediaFolder As String = m_pubblob.CheckforSlash(g_RootMediaMapFolder)
        If Not IO.Directory.Exists(RootMediaFolder) Then Exit Sub
        Me.ShowWorkingGo(True, "Downloading from cloud...")
        ' DoEvents lets the working dialog paint before the blocking downloads begin.
        Application.DoEvents()
        Dim MyMuidg As String = ""
        MyMuidg = m_MUIDG
        Dim MyBlobs As List(Of clsPublicBlob.GoCloudBlob) = m_pubblob.QueryBlobs("lm/" & MyMuidg)
        Dim TheName As String
        For Each cBlob As clsPublicBlob.GoCloudBlob In MyBlobs
            TheName = cBlob.Name
            ' The target is root plus ID, the same path GetMediaFiles builds, so downloaded files
            ' appear in the refreshed list. Failed downloads are ignored.
            If Not m_pubblob.DownloadTo("lm/" & MyMuidg, TheName, RootMediaFolder & MyMuidg) Then
            End If
        Next
        GetMediaFiles(m_MUIDG)
        Me.ShowWorkingGo(False, "")
    End Sub
    ''' <summary>
    ''' Makes argMUIDG the current ID, makes sure its folder exists, and fills ListView2 with one
    ''' row per file. Each row's key (Name) is the full path and its text is the file name; its sub
    ''' items are extension, size and ID, and the delete, open, preview and send handlers read those
    ''' positions. Any error ends the method silently and can leave the list partly filled.
    ''' </summary>
    Friend Sub GetMediaFiles(ByVal argMUIDG As String)
        Try
            ' Import stays disabled unless the client is connected and at least one blob exists
            ' under "lm/<ID>", as checked at the end.
            butImportCloud.Enabled = False
            m_MUIDG = argMUIDG
            ListView2.Items.Clear()
            PictureBox1.Image = Nothing

            Dim Files() As String
            Dim ThisFolder As String = m_pubblob.CheckforSlash(g_RootMediaMapFolder) & m_MUIDG
            Try
                ' Creating an existing folder succeeds. If creation fails, GetFiles below throws
                ' into the outer Catch.
                IO.Directory.CreateDirectory(ThisFolder)
            Catch ex As Exception

            End Try
            m_Folder = ThisFolder
            Dim FileName As String = ""
            Dim FolderPath As String = ""
            Files = System.IO.Directory.GetFiles(ThisFolder)
            For Each cThisFile As String In Files
                m_pubblob.GetFileName(cThisFile, FileName, FolderPath)

                Dim MyExt As String = ""
                Dim xSplit() As String = FileName.Split(".")
                ' The extension is the last dot-separated segment, so "plan.v2.PDF" gives "pdf". A
                ' name without a dot, such as "README", yields the whole name "readme" and falls
                ' to the default icon.
                MyExt = xSplit(xSplit.Length - 1).ToLower

                Dim lvItem As ListViewItem
                ' The numbers are image indexes passed to Items.Add(key, text, imageIndex). Index
                ' 8 is used for any extension not listed.
                Select Case MyExt.ToUpper
                    Case "JPG", "GIF", "BMP", "PNG"
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 10)
                    Case "PDF"
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 11)
                    Case "DOC"
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 12)
                    Case "XLS"
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 13)
                    Case "DWG"
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 14)
                    Case Else
                        lvItem = ListView2.Items.Add(cThisFile, FileName, 8)
                End Select
                lvItem.SubItems.Add(MyExt.ToLower)
                Dim xfile As New System.IO.FileInfo(cThisFile)
                ' Divides by 1000, not 1024, so a file of 2,500 bytes shows "2.5 KB".
                lvItem.SubItems.Add(Format((xfile.Length / 1000), "0.0 KB"))
                ' The ID goes in the last sub item, which butSend_Click reads as the upload
                ' target.
                lvItem.SubItems.Add(m_MUIDG)
            Next
            Dim LName As String = "lm/" & m_MUIDG
            If m_pubblob.IsConnected = True Then
                Dim MyBlobs As List(Of clsPublicBlob.GoCloudBlob) = m_pubblob.QueryBlobs(LName)
                If MyBlobs.Count > 0 Then butImportCloud.Enabled = True
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only toggles the cursor; unlike ShowWorkingGo, it leaves the form enabled.
    ''' </summary>
    Friend Sub ShowWaitCursor(ByVal argTrue As Boolean)
        If argTrue = True Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' True disables this form and shows the working dialog with the message, centred over the
    ''' form; False re-enables the form and disposes the dialog. Calls must be paired, because a
    ''' True without a later False leaves this form disabled.
    ''' </summary>
    Friend Sub ShowWorkingGo(ByVal argTrue As Boolean, ByVal argMessage As String)
        If argTrue = True Then
            If m_frmWorking Is Nothing Then m_frmWorking = New frmWorking
            Me.Enabled = False
            m_frmWorking.Label1.Text = argMessage
            m_frmWorking.TopLevel = True
            m_frmWorking.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            m_frmWorking.StartPosition = FormStartPosition.Manual
            ' Worked example of the centring: form Left 100 and Width 800 with dialog Width 300
            ' gives 100 + 400 - 150 = 350.
            m_frmWorking.Left = Me.Left + Me.Width / 2 - m_frmWorking.Width / 2
            m_frmWorking.Top = Me.Top + Me.Height / 2 - m_frmWorking.Height / 2
            m_frmWorking.Show(Me)
            Me.Cursor = Cursors.WaitCursor

        Else
            Me.Enabled = True
            If Not m_frmWorking Is Nothing Then
                m_frmWorking.Close()
                m_frmWorking.Dispose()
                m_frmWorking = Nothing
            End If
            Me.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Copies or moves the chosen files into m_Folder according to cboOption (index 0 copies, any
    ''' other index moves). When connected it uploads each file, then it remembers the source folder
    ''' and relists.
    ''' </summary>
    Private Sub butAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddFiles.Click
        Dim FileName As String = Nothing
        Dim FolderPath As String = Nothing
        Try
            If Not m_MUIDG Is Nothing Then
                Dim cOF As New OpenFileDialog
                cOF.Multiselect = True
                cOF.Title = "Copy Files to Target Folder..."
                ' Reads the last source folder from settings. When it is missing or no longer
                ' exists, the dialog starts at "C:\".
                Dim SourceFolder As String = GetSetting("GalveRio", "Linked Media", "FileSource", "")
                If IO.Directory.Exists(SourceFolder) Then
                    cOF.InitialDirectory = SourceFolder
                Else
                    cOF.InitialDirectory = "C:\"
                End If

                If Not cOF.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Dim MyFiles() As String = cOF.FileNames
                    For Each cFile In MyFiles
                        m_pubblob.GetFileName(cFile, FileName, FolderPath)
                        If cboOption.SelectedIndex = 0 Then
                            ' Copying overwrites a file of the same name already in the folder.
                            System.IO.File.Copy(cFile, m_pubblob.CheckforSlash(m_Folder) & FileName, True)

                        Else
                            Try
                                ' A failed move, for example when the target name already exists,
                                ' is swallowed, and the loop still goes on to the cloud step for
                                ' that name.
                                System.IO.File.Move(cFile, m_pubblob.CheckforSlash(m_Folder) & FileName)
                            Catch ex As Exception

                            End Try
                        End If
                        If m_pubblob.IsConnected = True Then
                            ' MediaAddtoCloud skips names already in the cloud, so re-adding an
                            ' existing file does not upload it again.
                            MediaAddtoCloud(m_pubblob.CheckforSlash(m_Folder) & FileName, m_MUIDG)
                        Else
                        End If

                    Next
                    ' FolderPath from GetFileName is stored as the next dialog's starting folder. A
                    ' three-character value such as "C:\" keeps its backslash so it still names a
                    ' drive root.
                    If Not FolderPath.Length = 3 Then FolderPath = FolderPath.TrimEnd("\")
                    SaveSetting("GalveRio", "Linked Media", "FileSource", FolderPath)


                End If
                ' Disposal and the relist run whether or not the dialog was cancelled.
                cOF.Dispose()
                cOF = Nothing
                GetMediaFiles(m_MUIDG)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ClearPicture()
        Try
            PictureBox1.Image = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Private Sub butDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteFiles.Click
        ' Clears the preview before deleting, so the picture box holds no image of the file.
        ClearPicture()
        ' Deletes only the first selected row: first the local file by its full-path key, then the
        ' first blob under "lm/<ID>" whose name matches the row text case-insensitively. Each step
        ' has its own Try, so a failed local delete still lets the cloud delete run.
        If ListView2.SelectedItems.Count > 0 Then
            Me.ShowWorkingGo(True, "Deleting")
            Application.DoEvents()

            Dim cItem As ListViewItem = ListView2.SelectedItems(0)
            Try
                System.IO.File.Delete(cItem.Name)

            Catch ex As Exception

            End Try

            Try
                If Not m_pubblob Is Nothing Then
                    If m_pubblob.IsConnected = True Then
                        Dim MyMuidg As String = m_MUIDG
                        Dim MyBlobs As List(Of clsPublicBlob.GoCloudBlob) = m_pubblob.QueryBlobs("lm/" & MyMuidg)
                        Dim TheName As String
                        For Each cBlob As clsPublicBlob.GoCloudBlob In MyBlobs
                            TheName = cBlob.Name
                            If TheName.ToLower = cItem.Text.ToLower Then
                                m_pubblob.DeleteBlob("lm/" & MyMuidg, cBlob.Name)
                                ' Stops after the first matching blob and jumps to the relist.
                                GoTo ExitTheTry
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try
ExitTheTry:
            GetMediaFiles(m_MUIDG)
        End If
        ' Runs even when nothing is selected, where it simply re-enables the form.
        Me.ShowWorkingGo(False, "")
    End Sub
    ''' <summary>
    ''' Loads the file, draws it onto a new bitmap of the same size, and disposes the loaded image.
    ''' Image.FromFile keeps the file locked until disposal, so returning the copy lets the file be
    ''' deleted or moved while it is previewed. Any failure returns Nothing, which leaves the
    ''' picture box empty.
    ''' </summary>
    Friend Function ShowImage(ByVal argFile As String) As Bitmap
        Try
            Dim BMP1 As Bitmap
            ' Swaps backslashes for the platform separator; on Windows the path is unchanged.
            Dim oImage As Image = Image.FromFile(argFile.Replace("\", IO.Path.DirectorySeparatorChar))
            BMP1 = New Bitmap(oImage.Width, oImage.Height)
            Dim g1 As Graphics = Graphics.FromImage(BMP1)
            g1.SmoothingMode = Drawing2D.SmoothingMode.None
            ' The image is drawn at its own size, so the fastest settings are used and no
            ' smoothing is applied.
            g1.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g1.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            g1.DrawImage(oImage, 0, 0, oImage.Width, oImage.Height)
            BMP1.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, 0)
            g1.Dispose()
            oImage.Dispose()
            Return BMP1
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Opens the double-clicked row's file in its associated program through the shell, using the
    ''' full path held in the item's Name. Errors such as a missing file or no association are
    ''' swallowed.
    ''' </summary>
    Private Sub ListView2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick
        Try
            Dim MyInfo As New Diagnostics.ProcessStartInfo
            Dim ThisItem As ListViewItem = sender.GetItemAt(e.X, e.Y)
            If Not ThisItem Is Nothing Then
                MyInfo.UseShellExecute = True
                MyInfo.FileName = ThisItem.Name
                Process.Start(MyInfo)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Picture types are shown zoomed in the second panel; every other extension collapses that
    ''' panel and hides both viewers. The extension comes from sub item 1, set by GetMediaFiles, and
    ''' the cursor is reset on both the normal and the error path.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Try
            PictureBox1.Image = Nothing
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            If ListView2.SelectedItems.Count > 0 Then
                Me.ShowWaitCursor(True)
                Application.DoEvents()

                Dim cItem As ListViewItem = ListView2.SelectedItems(0)
                Select Case cItem.SubItems(1).Text.ToLower
                    Case "jpg", "png", "bmp", "gif"
                        WebBrowser1.Visible = False
                        PictureBox1.Image = ShowImage(cItem.Name)
                        SplitContainer1.Panel2Collapsed = False
                        PictureBox1.Visible = True

                    Case Else
                        SplitContainer1.Panel2Collapsed = True
                        PictureBox1.Visible = False
                        WebBrowser1.Visible = False
                End Select

            End If
            Me.ShowWaitCursor(False)
        Catch ex As Exception
            Me.ShowWaitCursor(False)
        End Try
    End Sub

    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        GetMediaFiles(m_MUIDG)
    End Sub
    ''' <summary>
    ''' Returns True when the move succeeds and False on any exception instead of throwing.
    ''' </summary>
    Private Function RenameFile(ByVal argSource As String, ByVal argTarget As String) As Boolean
        Try
            IO.File.Move(argSource, argTarget)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uploads every listed file to "lm/" plus its LinkID column, with the target lowercased.
    ''' There is no existence check here, unlike MediaAddtoCloud. Failed uploads are
    ''' ignored.
    ''' </summary>
    Private Sub butSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSend.Click
        ShowWaitCursor(True)
        ShowWorkingGo(True, "Uploading")
        Application.DoEvents()
        Try
            Dim File As String = ""
            Dim FolderPath As String = ""
            For Each cItem As ListViewItem In ListView2.Items
                m_pubblob.GetFileName(cItem.Name, File, FolderPath)
                ' Unlike MediaAddtoCloud and the delete and import paths, which use the ID as
                ' stored, this target is lowercased, so an ID of "ABC" uploads to "lm/abc".
                Dim Target As String = "lm/" & cItem.SubItems(cItem.SubItems.Count - 1).Text
                File = cItem.Text
                ' The upload path is rebuilt from the folder part that GetFileName returns plus
                ' the row's displayed text.
                File = FolderPath & File
                If Not m_pubblob.UploadTo(Target.ToLower, File, "root") = True Then
                End If
            Next
            GetMediaFiles(m_MUIDG)
        Catch ex As Exception

        End Try
        ShowWaitCursor(False)
        ShowWorkingGo(False, "")
    End Sub
    ''' <summary>
    ''' Creates the default media folders, reads the command line and, for a "media" or "medi2"
    ''' argument, connects and lists that ID before the form is shown. It finally restores the copy
    ''' or move option. Panel1 stays disabled unless a connection succeeds.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Call CreateMediaFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))


        ' Add any initialization after the InitializeComponent() call.
        Panel1.Enabled = False
        m_pubblob = New clsPublicBlob
        ' The ID starts at the sixth character, so "mediaABC12(Site)" shows "ABC12(Site)" in
        ' TextBox2 and sets m_MUIDG to "ABC12". The prefix test ignores case, but Mid reads the
        ' original text, and "medi2" does not match this test.
        If Command.ToLower.StartsWith("media") Then
            m_MUIDG = Mid(Command, 6)
            TextBox2.Text = m_MUIDG
            Dim xMUIDG As String() = m_MUIDG.Split("(")
            m_MUIDG = xMUIDG(0)
            ' These are the values butConnect_Click saves when CheckBox1 is checked. An empty user
            ' skips connecting.
            Dim LastUser As String = GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
            Dim LastPWD As String = GetSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
            If Not LastUser = "" Then
                If m_pubblob.ConnecttoAzure = True Then
                    m_pubblob.QueryGoUserbyWebID4(LastUser, LastPWD)
                    If Not m_pubblob.GoUser Is Nothing Then
                        ' The media root is chosen in this order. A RootMediaPathUser setting is
                        ' used as is. Otherwise RootMediaPath gets "GeoSync Go\GsGo\<GoUID>\LM"
                        ' added, and failing that the default root gets "\<GoUID>\LM". The same
                        ' rule is repeated in the "medi2" branch and in butConnect_Click, so all
                        ' three copies must change together.
                        If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "").Trim = "" Then
                            If Not GetSetting("GalveRio", "Preferences", "RootMediaPath", "").Trim = "" Then
                                Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                                If Not xRootMedia.Trim = "" Then xRootMedia = m_pubblob.CheckforSlash(xRootMedia) & "GeoSync Go\GsGo"
                                g_RootMediaMapFolder = xRootMedia
                                g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                            Else
                                ' Appends to the field's initial default root, which is still
                                ' unchanged at this point in construction.
                                g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                            End If
                        Else
                            Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                            g_RootMediaMapFolder = xRootMedia
                        End If

                        Try
                            IO.Directory.CreateDirectory(g_RootMediaMapFolder)
                        Catch ex As Exception

                        End Try
                        TextBox1.Text = g_RootMediaMapFolder
                        Panel1.Enabled = True
                        CheckBox1.Checked = True
                        txtWebID.Text = LastUser
                        txtPwd.Text = ""
                        Me.Text = "GeoSync Go Linked Media (Connected)"

                        GetMediaFiles(m_MUIDG)
                        ' A negative value disables Panel1 with a message. Otherwise the value is
                        ' shown divided by 1,000,000, so 12,345,678 gives "12.35 MB".
                        Dim mySpace As Double = m_pubblob.SpaceAvailable
                        If mySpace < 0 Then
                            Panel1.Enabled = False
                            MsgBox("Account is out of space.")
                        Else
                            Label5.Text = "Available (" & Format(mySpace / 1000000, "0.00 MB") & ")"
                        End If
                        butSend.Visible = True
                        butSend.Enabled = True
                    Else
                    End If
                End If
            End If
        End If

        ' The ID, user and password are separated by "|", so "medi2|ABC(x)|u|p" gives the ID
        ' "ABC". Fewer than four parts throws IndexOutOfRangeException out of the constructor.
        ' This branch also disables Panel3 and does not query SpaceAvailable.
        If Command.ToLower.StartsWith("medi2") Then
            Dim xSplit() As String = Command.Split("|")
            m_MUIDG = xSplit(1)
            TextBox2.Text = m_MUIDG
            Dim xMUIDG As String() = m_MUIDG.Split("(")
            m_MUIDG = xMUIDG(0)
            Panel3.Enabled = False
            Dim myUser As String = xSplit(2)
            Dim myPassword As String = xSplit(3)

            If Not myUser = "" Then
                If m_pubblob.ConnecttoAzure = True Then
                    m_pubblob.QueryGoUserbyWebID4(myUser, myPassword)
                    If Not m_pubblob.GoUser Is Nothing Then
                        If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "").Trim = "" Then
                            If Not GetSetting("GalveRio", "Preferences", "RootMediaPath", "").Trim = "" Then
                                Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                                If Not xRootMedia.Trim = "" Then xRootMedia = m_pubblob.CheckforSlash(xRootMedia) & "GeoSync Go\GsGo"
                                g_RootMediaMapFolder = xRootMedia
                                g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                            Else
                                g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                            End If
                        Else
                            Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                            g_RootMediaMapFolder = xRootMedia
                        End If

                        Try
                            IO.Directory.CreateDirectory(g_RootMediaMapFolder)
                        Catch ex As Exception

                        End Try
                        TextBox1.Text = g_RootMediaMapFolder
                        Panel1.Enabled = True
                        CheckBox1.Checked = True
                        txtWebID.Text = myUser
                        txtPwd.Text = ""
                        Me.Text = "GeoSync Go Linked Media (Connected)"

                        GetMediaFiles(m_MUIDG)
                        butSend.Visible = True
                        butSend.Enabled = True
                    Else
                    End If
                End If
            End If

        End If
        ' The back button is hidden here, so BackButtonClicked is not raised from this form as
        ' constructed.
        butBack.Visible = False

        ' Any value other than "move files" (case-insensitive) selects copy. Setting SelectedIndex
        ' raises cboOption_SelectedIndexChanged, which writes the normalised value back.
        Dim myOption As String = GetSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
        Dim myLOp As String = myOption.ToLower
        Select Case myLOp
            Case "move files"
                cboOption.SelectedIndex = 1
            Case Else
                cboOption.SelectedIndex = 0
        End Select
    End Sub
    ''' <summary>
    ''' Creates the two nested default folders under argRoot. Each level has its own Try, so a
    ''' failure on the first does not skip the attempt on the second.
    ''' </summary>
    Private Sub CreateMediaFolder(ByVal argRoot As String)
        Dim pMediaPath As String = argRoot
        Try
            pMediaPath &= "\GeoSync Go"
            IO.Directory.CreateDirectory(pMediaPath)
        Catch ex As Exception

        End Try
        Try
            pMediaPath &= "\GsGo"
            IO.Directory.CreateDirectory(pMediaPath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Persists the choice. An index outside 0 and 1, such as -1, writes nothing.
    ''' </summary>
    Private Sub cboOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOption.SelectedIndexChanged
        Select Case cboOption.SelectedIndex
            Case 0
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
            Case 1
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Move Files")
        End Select
    End Sub

    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click
        RaiseEvent BackButtonClicked()
    End Sub

    Private Sub optMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMap.Click
        ' Toggles rather than sets, so two clicks restore the earlier value. It then relists the
        ' current ID.
        IdisMap = Not IdisMap
        GetMediaFiles(Me.CheckIDS)

    End Sub

    Private Sub optReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReport.Click
        ' Same toggle and relist as optMap_Click.
        IdisMap = Not IdisMap
        GetMediaFiles(Me.CheckIDS)
    End Sub

    ''' <summary>
    ''' Resets the form to the disconnected state first, so any failure leaves Panel1 disabled and
    ''' butSend hidden. It calls QueryGoUserbyWebID2 with the typed password, while the startup
    ''' branches call QueryGoUserbyWebID4.
    ''' </summary>
    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click
        Panel1.Enabled = False
        Me.Text = "GeoSync Go Linked Media (Not Connected)"
        TextBox1.Text = ""
        butSend.Visible = False

        Me.Cursor = Cursors.WaitCursor
        If m_pubblob.ConnecttoAzure = True Then
            m_pubblob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)
            If Not m_pubblob.GoUser Is Nothing Then
                If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "").Trim = "" Then
                    If Not GetSetting("GalveRio", "Preferences", "RootMediaPath", "").Trim = "" Then
                        Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                        If Not xRootMedia.Trim = "" Then xRootMedia = m_pubblob.CheckforSlash(xRootMedia) & "GeoSync Go\GsGo"
                        g_RootMediaMapFolder = xRootMedia
                        g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                    Else
                        ' Rebuilds the default root before appending, so connecting twice with
                        ' GoUID "U1" gives "<default>\U1\LM" rather than "<default>\U1\LM\U1\LM".
                        g_RootMediaMapFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\GsGo"
                        g_RootMediaMapFolder &= "\" & m_pubblob.GoUID & "\LM"
                    End If
                Else
                    Dim xRootMedia As String = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                    g_RootMediaMapFolder = xRootMedia
                End If

                Try
                    IO.Directory.CreateDirectory(g_RootMediaMapFolder)
                Catch ex As Exception
                End Try

                TextBox1.Text = g_RootMediaMapFolder

                Me.Text = "GeoSync Go Linked Media (Connected)"
                Panel1.Enabled = True
                ' The saved credentials are cleared, then rewritten only when CheckBox1 is
                ' checked. The second value stored is m_pubblob.m_LastSPassword, not the text of
                ' txtPwd, and the "media" startup branch later passes it to QueryGoUserbyWebID4.
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                If CheckBox1.Checked Then
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", m_pubblob.m_LastSPassword)
                End If

                ' With no ID yet, m_MUIDG is Nothing, and concatenating it adds nothing, so the
                ' root folder itself is listed.
                GetMediaFiles(m_MUIDG)
                Dim mySpace As Double = m_pubblob.SpaceAvailable
                If mySpace < 0 Then
                    Panel1.Enabled = False
                    MsgBox("Account is out of space.")
                Else
                    Label5.Text = "Available (" & Format(mySpace / 1000000, "0.00 MB") & ")"
                End If

                butSend.Visible = True
                butSend.Enabled = True
            Else
                MsgBox("Cannot connect to account.")
            End If
        Else
            MsgBox("Cannot connect to account.")
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens m_Folder through the shell. m_Folder is empty until GetMediaFiles has run.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Info As New Diagnostics.ProcessStartInfo
        Info.UseShellExecute = True
        Info.FileName = m_Folder
        Process.Start(Info)
    End Sub
End Class
