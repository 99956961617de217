Imports GsGoDeployment.clsPublicBlob
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.WindowsAzure.StorageClient
Public Class frmGeoSnap

    ''' <summary>
    ''' The busy popup. ShowWorkingGo(True) creates it only when it is Nothing, and
    ''' ShowWorkingGo(False) closes it, disposes it and resets it to Nothing, so each show call
    ''' needs a matching hide call.
    ''' </summary>
    Private WithEvents m_frmWorking As frmWorking
    ''' <summary>
    ''' Storage client created in the constructor. Every cloud query, update, delete and download on
    ''' this form goes through it, and it holds the connected user, GoUID and m_LastSPassword that
    ''' the connect code reads back.
    ''' </summary>
    Friend m_Pubblob As clsPublicBlob
    ''' <summary>
    ''' Copied from the connected user's GoUID in the constructor and used there to build the
    ''' per-user media folder.
    ''' </summary>
    Friend GoUID As String = ""
    ''' <summary>
    ''' Project selected in cboProjects, set by cboProjects_SelectedIndexChanged and Nothing when
    ''' nothing is selected. RefreshSnapList, delete, edit and MDB sync all read its GoProjectID.
    ''' </summary>
    Private g_GoProject As GoProjectEntity = Nothing
    ''' <summary>
    ''' Kept in step with cboProjects.Items: combo index i is project i in this list, so both are
    ''' cleared and filled together and in the same order.
    ''' </summary>
    Private m_Projects As New List(Of GoProjectEntity)
    Private sPassword As String = ""
    ''' <summary>
    ''' Default local media root. Both connect paths overwrite it from the preference settings once
    ''' a user has been found.
    ''' </summary>
    Private g_RootMediaMapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\GsGo"
    ''' <summary>
    ''' Builds the path of a named database under the user's Documents folder, creating each folder
    ''' level first. It copies the blank template only when no file exists yet, so an existing
    ''' database and its rows are kept. It returns the full path in both cases and "" on any
    ''' exception.
    ''' </summary>
    Private Function DeploySnapMDB(ByVal argName As String) As String
        Try

            Dim sFileNm As String
            sFileNm = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            sFileNm = sFileNm & "\GeoSync Go"
            CreateFolder(sFileNm)
            sFileNm = sFileNm & "\GeoSnap"
            CreateFolder(sFileNm)
            sFileNm = sFileNm & "\" & argName
            If File.Exists(sFileNm) = False Then
                ' The overwrite flag has no effect here because the target was just found to be
                ' absent.
                File.Copy(Application.StartupPath & "\GeoSnap\geosnap.mdb.blank", sFileNm, True)
                DeploySnapMDB = sFileNm
            Else
                DeploySnapMDB = sFileNm
            End If
        Catch ex As Exception
            ' Callers test File.Exists on the result, and that test fails for an empty string, so
            ' a failure here shows up as a missing file.
            DeploySnapMDB = ""
        End Try

    End Function

    ''' <summary>
    ''' Lists the blobs stored under the "lm/" prefix plus the given id and downloads each one into
    ''' a subfolder of the media root named after that id. It does nothing when the media root
    ''' folder does not exist.
    ''' </summary>
    Private Sub ImportCloudMedia(ByVal argMUID_G As String)
        Dim sMediaPath As String = m_Pubblob.CheckforSlash(g_RootMediaMapFolder)
        If System.IO.Directory.Exists(sMediaPath) = False Then
            Exit Sub
        End If
        ShowWorkingGo(True, "Downloading from cloud...")
        ' Lets the busy popup paint before the blocking query and download calls.
        Application.DoEvents()
        Dim sMUID_G As String = ""

        sMUID_G = argMUID_G
        Dim r1 As List(Of GoCloudBlob)
        Dim sFile As String
        r1 = m_Pubblob.QueryBlobs("lm/" & sMUID_G)
        For Each gcb As GoCloudBlob In r1
            sFile = gcb.Name
            ' The loop goes on to the next blob whatever DownloadTo returns.
            If m_Pubblob.DownloadTo("lm/" & sMUID_G, sFile, sMediaPath & sMUID_G) = True Then

            End If
        Next
        ShowWorkingGo(False, "")
    End Sub
    ''' <summary>
    ''' CreateDirectory builds any missing parent folders and succeeds when the folder already
    ''' exists. Errors come back as False instead of being thrown.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            CreateFolder = True
        Catch ex As Exception
            CreateFolder = False
        End Try

    End Function

    ''' <summary>
    ''' Asks for an output file and strips ".csv" before splitting the path into folder and name,
    ''' because ExportCSV appends "\" &amp; name &amp; ".csv" itself and would otherwise produce
    ''' "snaps.csv.csv". Any exception is swallowed.
    ''' </summary>
    Private Sub butExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExport.Click
        Try
            Dim sfd As New SaveFileDialog
            sfd.DefaultExt = ".csv"
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' Only an explicit Cancel skips the export. Any other dialog result goes on to write
            ' the file.
            If sfd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                Dim sPth As String = sfd.FileName
                If sPth.ToLower.EndsWith(".csv") Then
                    sPth = sPth.Replace(".csv", "")
                End If
                Dim sNm As String = ""
                Dim sPath As String = ""
                m_Pubblob.GetFileName(sPth, sNm, sPath)
                If sPath.Length > 3 Then
                    sPath.TrimEnd("\")
                End If
                ' The grid is bound to the DataTable built by RefreshSnapList. ExportCSV walks
                ' DataTable.Rows, so rows come out in insertion order, points first and then
                ' lines, and not in the grid's date sort.
                ExportCSV(sPath, sNm, CType(DataGridView2.DataSource, DataTable), True)
            Else

            End If
            sfd.Dispose()
            sfd = Nothing
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Starts another instance of this program's executable from the startup folder, with argFile
    ''' as its whole command line. Start failures are ignored.
    ''' </summary>
    Private Sub LaunchFile(ByVal argFile As String)
        Try
            Dim pi As New ProcessStartInfo
            pi.UseShellExecute = True
            pi.FileName = Application.StartupPath & "\GsGoDeployment.exe"
            pi.Arguments = argFile
            Process.Start(pi)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hands media viewing to a separate process. The command line is "medi2|", the selected row's
    ''' muid_g, the web id and the client's last password, joined by "|".
    ''' </summary>
    Private Sub butViewMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewMedia.Click
        Dim dr As DataGridViewRow = Me.DataGridView2.CurrentRow
        If dr Is Nothing Then
            Exit Sub
        End If
        Dim sMediaPath As String = m_Pubblob.CheckforSlash(g_RootMediaMapFolder)
        Dim sCode As String = "medi2|" & dr.Cells("muid_g").Value & "|" & txtWebID.Text & "|" & m_Pubblob.m_LastSPassword
        LaunchFile(sCode)
    End Sub
    ''' <summary>
    ''' Toggles only the cursor and, unlike ShowWorkingGo, leaves the form enabled.
    ''' </summary>
    Friend Sub ShowWaitCursor(ByVal argTrue As Boolean)
        If argTrue = True Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' With True it shows the busy popup modeless and disables this form, so no other button can
    ''' run until the matching False call. The False call re-enables the form, disposes the popup
    ''' and restores the cursor.
    ''' </summary>
    Friend Sub ShowWorkingGo(ByVal argTrue As Boolean, ByVal argMessage As String)
        If argTrue = True Then
            ' If the popup is already up, a second True call reuses it and only changes the label
            ' text.
            If m_frmWorking Is Nothing Then m_frmWorking = New frmWorking
            Me.Enabled = False
            m_frmWorking.Label1.Text = argMessage
            m_frmWorking.TopLevel = True
            m_frmWorking.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            m_frmWorking.StartPosition = FormStartPosition.Manual
            ' This Is a form pop centered on user screen
            m_frmWorking.Left = Me.Left + (Me.Width / 2) - (m_frmWorking.Width / 2)
            ' Worked example: Top 50, Height 600 and popup Height 200 give 50 + 300 - 100 = 250.
            ' Left is centered the same way. The divisions produce Doubles that are converted to
            ' Integer on assignment.
            m_frmWorking.Top = Me.Top + (Me.Height / 2) - (m_frmWorking.Height / 2)
            ' Showing it with this form as owner keeps the popup above the disabled form.
            m_frmWorking.Show(Me)
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Enabled = True
            If m_frmWorking IsNot Nothing Then
                m_frmWorking.Close()
                m_frmWorking.Dispose()
                m_frmWorking = Nothing
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Deletes the stored snap behind the current row. It looks up the id with QueryGoPost in the
    ''' current project. When that returns Nothing, nothing is deleted and the list is not reloaded.
    ''' </summary>
    Private Sub butDeleteMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteMedia.Click
        Try
            If DataGridView2.CurrentRow Is Nothing = False Then
                ShowWorkingGo(True, "Deleting current row")
                Application.DoEvents()

                Dim sMSGID As String = DataGridView2.CurrentRow.Cells("muid_g").Value

                Dim gpost As GoPostEntity = m_Pubblob.QueryGoPost(g_GoProject.GoProjectID, sMSGID)
                If gpost Is Nothing = False Then
                    m_Pubblob.DeleteGoPost(gpost)
                    ' Reloads from storage so the deleted snap disappears from the grid.
                    RefreshSnapList()
                End If

                'always return to ready state

            Else

            End If
        Catch ex As Exception

        End Try
        ' Sits outside the Try so the form is re-enabled even after an exception. When no row was
        ' selected this call just resets the cursor.
        ShowWorkingGo(False, "")

    End Sub
    ''' <summary>
    ''' Rebuilds the grid's table from storage for the current project: one row per point post, then
    ''' one row per line. Each row needs one extra blob query to fill HasMedia. The table is then
    ''' bound and sorted newest first. Any exception leaves the grid as it was, and it stays empty
    ''' when the caller cleared it first.
    ''' </summary>
    Friend Sub RefreshSnapList()
        Try
            Dim dsx As New DataSet
            Dim dtx As DataTable = dsx.Tables.Add("snap")
            ' Columns are declared in mixed case but filled below in lower case.
            ' DataColumnCollection lookups ignore case when the name matches only one column.
            dtx.Columns.Add("SnapDate", GetType(DateTime))
            dtx.Columns.Add("SnapType", GetType(String))
            dtx.Columns.Add("HasMedia", GetType(Boolean))
            dtx.Columns.Add("Sender", GetType(String))
            dtx.Columns.Add("Subject", GetType(String))
            dtx.Columns.Add("Message", GetType(String))
            dtx.Columns.Add("Address", GetType(String))
            dtx.Columns.Add("Source", GetType(String))
            dtx.Columns.Add("City", GetType(String))
            dtx.Columns.Add("State", GetType(String))
            dtx.Columns.Add("ZipCode", GetType(String))
            dtx.Columns.Add("County", GetType(String))
            dtx.Columns.Add("Country", GetType(String))
            dtx.Columns.Add("MUID_G", GetType(String))
            dtx.Columns.Add("Latitude", GetType(Double))
            dtx.Columns.Add("Longitude", GetType(Double))
            dtx.Columns.Add("Geometry", GetType(String))
            Dim sMediaPath As String = m_Pubblob.CheckforSlash(g_RootMediaMapFolder)
            Dim r1 As List(Of GoPostEntity)
            Dim r3 As GoPostEntity
            Dim newrow As DataRow
            r1 = m_Pubblob.QueryGoPosts(g_GoProject.GoProjectID)
            For Each r3 In r1
                ' Rows.Add with no values appends a row with default values and returns it, ready
                ' to be filled.
                newrow = dtx.Rows.Add
                newrow.Item("snapdate") = r3.MessageDate
                ' "point" and "line" are the values butEdit_Click tests to decide whether an edit
                ' is saved as a line or as a post.
                newrow.Item("snaptype") = "point"
                newrow.Item("muid_g") = r3.MessageID
                ' A snap counts as having media when at least one blob is listed for its message
                ' id.
                Dim lstMedia As List(Of String) = m_Pubblob.QueryBlobsList(r3.MessageID)
                If lstMedia.Count > 0 Then
                    newrow.Item("hasmedia") = True
                Else
                    newrow.Item("hasmedia") = False
                End If

                newrow.Item("sender") = r3.SenderName
                newrow.Item("subject") = r3.Subject
                newrow.Item("message") = r3.Message
                newrow.Item("address") = r3.Address
                newrow.Item("source") = r3.AddressSource
                newrow.Item("city") = r3.City
                newrow.Item("state") = r3.State
                newrow.Item("zipcode") = r3.ZipCode
                newrow.Item("county") = r3.County
                newrow.Item("country") = r3.Country
                newrow.Item("latitude") = r3.Latitude
                newrow.Item("longitude") = r3.Longitude
                ' Posts carry no geometry. Only line rows hold a real Geometry value, which
                ' butEdit_Click sends back for lines.
                newrow.Item("geometry") = ""
            Next

            Dim r2 As List(Of GoLineEntity)
            Dim r4 As GoLineEntity
            r2 = m_Pubblob.QueryGoLines(g_GoProject.GoProjectID)
            For Each r4 In r2
                newrow = dtx.Rows.Add
                newrow.Item("snapdate") = r4.MessageDate
                newrow.Item("snaptype") = "line"
                newrow.Item("muid_g") = r4.MessageID
                Dim lstMedia As List(Of String) = m_Pubblob.QueryBlobsList(r4.MessageID)
                If lstMedia.Count > 0 Then
                    newrow.Item("hasmedia") = True
                Else
                    newrow.Item("hasmedia") = False
                End If
                newrow.Item("sender") = r4.SenderName
                newrow.Item("subject") = r4.Subject
                newrow.Item("message") = r4.Message
                newrow.Item("address") = r4.Address
                newrow.Item("source") = r4.AddressSource
                newrow.Item("city") = r4.City
                newrow.Item("state") = r4.State
                newrow.Item("zipcode") = r4.ZipCode
                newrow.Item("county") = r4.County
                newrow.Item("country") = r4.Country
                newrow.Item("latitude") = r4.Latitude
                newrow.Item("longitude") = r4.Longitude
                newrow.Item("geometry") = r4.Geometry
            Next
            ' Clearing the source first makes the grid rebuild its columns from the new table.
            DataGridView2.DataSource = Nothing
            DataGridView2.DataSource = dtx
            ' Column 0 is SnapDate, the first column added, so the newest snap is listed first.
            DataGridView2.Sort(DataGridView2.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub butRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshList.Click
        ShowWaitCursor(True)
        RefreshSnapList()
        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Writes the table as CSV. The header comes from the column captions, skipping any caption
    ''' starting with "m_arc" or "geometry". Every cell is quoted with inner quotes doubled, so He
    ''' said "hi" becomes "He said ""hi""". DBNull values and Object-typed columns become "". The
    ''' file is written as UTF-8, after asking before overwriting an existing one.
    ''' </summary>
    Friend Sub ExportCSV(ByVal argPath As String, ByVal argNm As String, ByVal argDT As DataTable, Optional ShowMsg As Boolean = True)
        Try
            Dim bExist As Boolean = False
            Dim sCell As String = ""
            bExist = System.IO.File.Exists(argPath & "\" & argNm & ".csv")
            If bExist = True Then
                ' Answering No returns without writing anything.
                If ShowMessageGo(True, "Output file already exists. Do you want to overwrite?") = False Then
                    Exit Sub
                End If
                bExist = False 'allows for overwrite
            End If
            If bExist = False Then
                ShowWaitCursor(True)
                Dim sb As New System.Text.StringBuilder

                Dim dt As DataTable = argDT
                For Each dc As DataColumn In dt.Columns
                    If dc.Caption.ToLower.StartsWith("m_arc") = False Then
                        If dc.Caption.ToLower.StartsWith("geometry") = False Then
                            sCell = dc.Caption & ","
                            sb = sb.Append(sCell)
                        End If
                    End If

                Next
                ' Replaces only the last character, the header's trailing comma, with a line
                ' break.
                sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                Dim iCount As Int32 = 0
                For Each dr As DataRow In dt.Rows
                    iCount = iCount + 1


                    For I As Integer = 0 To dt.Columns.Count - 1
                        sCell = ""
                        'FIELDS
                        If dt.Columns(I).Caption.ToLower.StartsWith("m_arc") = False Then
                            If dt.Columns(I).Caption.ToLower.StartsWith("geometry") = False Then
                                ' Object-typed columns still get an empty quoted cell because the
                                ' header includes them, so each row keeps the header's column
                                ' count.
                                If dt.Columns(I).DataType Is GetType(Object) = False Then
                                    If Not IsDBNull(dr.Item(I)) Then
                                        sCell = """" & dr.Item(I).ToString.Replace("""", """""") & ""","
                                        sb = sb.Append(sCell)
                                    Else
                                        sCell = """"","
                                        sb = sb.Append(sCell)
                                    End If
                                Else
                                    sCell = """"","
                                    sb = sb.Append(sCell)
                                End If

                            End If

                        End If

                    Next
                    ' Turns the row's trailing comma into the line break, as done for the header.
                    sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                Next

                If bExist = False Then
                    ' The False argument replaces the file's contents instead of appending to
                    ' them.
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm & ".csv", sb.ToString, False, System.Text.Encoding.UTF8)
                    If ShowMsg Then
                        ShowMessageGo(False, "File exported." & vbCrLf & argPath & "\" & argNm & ".csv")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Starts disconnected, with the grid and toolbar disabled. If a user id is stored in settings,
    ''' it connects automatically with the stored values, resolves the media folder, re-saves the
    ''' credentials, loads the projects and shows the free space. This is the same sequence as
    ''' butConnect_Click, but it uses QueryGoUserbyWebID4 with the stored value instead of
    ''' QueryGoUserbyWebID2 with the typed password.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            MsgBox("ErrorInitialize: " & ex.Message)
        End Try

        ' Add any initialization after the InitializeComponent() call.
        Try
            m_Pubblob = New clsPublicBlob
        Catch ex As Exception
            MsgBox("Error Pubblob: " & ex.Message)
        End Try

        Me.DataGridView2.Enabled = False
        Me.ToolStrip2.Enabled = False
        Me.Text = "GeoSnaps " & Application.ProductVersion & " (Not Connected)"
        Dim sID As String = GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
        Dim sPass As String = GetSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
        ' No stored id means no automatic connection, and the form stays disabled until Connect is
        ' pressed.
        If sID = "" Then Exit Sub
        Try
            If m_Pubblob.ConnecttoAzure = False Then
                ShowMessageGo(False, "Could not connect to cloud service")
            Else
                m_Pubblob.QueryGoUserbyWebID4(sID, sPass)
                If m_Pubblob.GoUser Is Nothing = False Then
                    Me.Text = "GeoSnaps " & Application.ProductVersion & " (Connected)"
                    GoUID = m_Pubblob.GoUser.GoUID
                    Dim sRootMedia As String = ""
                    Try
                        ' When RootMediaPath is set, each folder level below it is created and the
                        ' root becomes that path plus fixed subfolders, the GoUID and "\LM". A
                        ' non-empty RootMediaPathUser, checked next, replaces that result
                        ' entirely.
                        If GetSetting("GalveRio", "Preferences", "RootMediaPath", "") <> "" Then
                            sRootMedia = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                            sRootMedia = sRootMedia.TrimEnd("\")
                            CreateFolder(sRootMedia & "\GeoSync Go")
                            CreateFolder(sRootMedia & "\GeoSync Go\GsGo")
                            CreateFolder(sRootMedia & "\GeoSync Go\GsGo\" & GoUID)
                            CreateFolder(sRootMedia & "\GeoSync Go\GsGo\" & GoUID & "\LM")
                            g_RootMediaMapFolder = sRootMedia & "\GeoSync Go\GsGo\" & GoUID & "\LM"
                        End If
                        If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") <> "" Then
                            sRootMedia = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                            g_RootMediaMapFolder = sRootMedia
                        End If
                    Catch ex As Exception
                        MsgBox("ErrorPaths: " & ex.Message)
                    End Try


                    Me.DataGridView2.Enabled = True
                    Me.ToolStrip2.Enabled = True
                    ' Ticking the box makes the block below store the credentials again.
                    CheckBox1.Checked = True
                    txtWebID.Text = sID


                    ' Clearing both values first means an unticked box leaves no stored
                    ' credentials. The stored password value is the client's m_LastSPassword, not
                    ' the text box.
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                    If CheckBox1.Checked = True Then
                        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", m_Pubblob.m_LastSPassword)
                    End If
                    cboProjects.Items.Clear()
                    Dim r1 As List(Of GoProjectEntity)
                    ' Fills the combo and m_Projects in the same loop so their indexes line up.
                    r1 = m_Pubblob.QueryGoProjects(False)
                    m_Projects.Clear()
                    Dim gp2 As GoProjectEntity
                    For Each gp2 In r1
                        m_Projects.Add(gp2)
                        cboProjects.Items.Add(gp2.GoProjectID & "-" & gp2.Description)
                    Next
                    ' Setting SelectedIndex raises SelectedIndexChanged, which sets g_GoProject
                    ' and loads the grid for the first project.
                    If cboProjects.Items.Count > 0 Then cboProjects.SelectedIndex = 0
                    ' A negative value disables the grid and toolbar. Otherwise the value is
                    ' divided by 1000^2 for display, so 2500000 shows as "2.50 MB".
                    Dim freespace As Double = m_Pubblob.SpaceAvailable
                    If freespace < 0 Then
                        DataGridView2.Enabled = False
                        DataGridView2.DataSource = Nothing
                        ToolStrip2.Enabled = False
                        MsgBox("Account is out of space.")
                    Else
                        Label5.Text = "Available (" & Format(freespace / (1000 ^ 2), "0.00 MB") & ")"
                    End If


                Else
                    ShowMessageGo(False, "Could not connect")
                End If
            End If
        Catch ex As Exception
            MsgBox("Error Connecting: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Shows frmMessage modally, centered on this form. With argYesNo the two buttons are relabeled
    ''' Yes and No. The result is True unless the message form's Cancel flag is set; callers showing
    ''' plain notices ignore it.
    ''' </summary>
    Friend Function ShowMessageGo(ByVal argYesNo As Boolean, ByVal argMessage As String) As Boolean
        Dim frmx As New frmMessage
        Dim bCanceled As Boolean = False
        frmx.label1.Text = argMessage
        frmx.TopLevel = True
        frmx.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        frmx.StartPosition = FormStartPosition.Manual
        ' This Is a form pop centered on user screen
        frmx.Left = Me.Left + (Me.Width / 2) - (frmx.Width / 2)
        frmx.Top = Me.Top + (Me.Height / 2) - (frmx.Height / 2)
        If argYesNo = True Then
            frmx.Button2.Text = "Yes"
            frmx.Button1.Text = "No"
        End If
        ' ShowDialog blocks until the message form closes, so Cancel is read after the user has
        ' answered.
        frmx.ShowDialog(Me)
        If frmx.Cancel = True Then
            ShowMessageGo = False
        Else
            ShowMessageGo = True
        End If
        frmx.Dispose()
        frmx = Nothing
    End Function

    ''' <summary>
    ''' Resets everything to the disconnected state first, so a failed attempt leaves no stale
    ''' projects or rows. It then signs in with the typed web id and password and repeats the
    ''' constructor's setup.
    ''' </summary>
    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click
        Me.Cursor = Cursors.WaitCursor
        'BEGIN CONNECT PROCESS
        Me.DataGridView2.Enabled = False
        DataGridView2.DataSource = Nothing
        Me.ToolStrip2.Enabled = False
        Me.cboProjects.Items.Clear()
        Me.m_Projects.Clear()
        Me.Text = "GeoSnaps " & Application.ProductVersion & " (Not Connected)"
        Dim FreeSpace As Double
        If m_Pubblob.ConnecttoAzure = True Then
            m_Pubblob.QueryGoUserbyWebID2(Me.txtWebID.Text, txtPwd.Text)
            If m_Pubblob.GoUser Is Nothing = False Then

                ' Media root priority: a non-blank RootMediaPathUser is used as it is. Otherwise
                ' RootMediaPath plus fixed subfolders, the GoUID and "\LM" is used. Otherwise the
                ' Documents default plus the GoUID and "\LM". The GoUID here comes from m_Pubblob
                ' rather than the GoUID field.
                If Microsoft.VisualBasic.GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "").Trim = "" Then
                    If Microsoft.VisualBasic.GetSetting("GalveRio", "Preferences", "RootMediaPath", "").Trim <> "" Then
                        Dim sRootMedia As String = Microsoft.VisualBasic.GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                        If sRootMedia.Trim <> "" Then
                            sRootMedia = m_Pubblob.CheckforSlash(sRootMedia) & "GeoSync Go\GsGo"
                        End If
                        'ROOTMEDIACODE
                        g_RootMediaMapFolder = sRootMedia
                        g_RootMediaMapFolder = g_RootMediaMapFolder & "\" & m_Pubblob.GoUID & "\LM"
                    Else
                        g_RootMediaMapFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\GsGo"
                        g_RootMediaMapFolder = g_RootMediaMapFolder & "\" & m_Pubblob.GoUID & "\LM"
                    End If
                Else
                    Dim sRootMedia As String = Microsoft.VisualBasic.GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                    g_RootMediaMapFolder = sRootMedia
                End If
                Try
                    ' CreateDirectory builds the whole chain of folders. A failure is ignored and
                    ' the connection still completes.
                    System.IO.Directory.CreateDirectory(g_RootMediaMapFolder)

                Catch ex As Exception
                End Try
                Me.Text = "GeoSnaps " & Application.ProductVersion & " (Connected)"
                Me.DataGridView2.Enabled = True
                Me.ToolStrip2.Enabled = True
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                If CheckBox1.Checked = True Then
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", m_Pubblob.m_LastSPassword)
                End If
                cboProjects.Items.Clear()
                Dim r1 As List(Of GoProjectEntity)
                r1 = m_Pubblob.QueryGoProjects(False)
                m_Projects.Clear()
                Dim gp2 As GoProjectEntity
                For Each gp2 In r1
                    m_Projects.Add(gp2)
                    cboProjects.Items.Add(gp2.GoProjectID & "-" & gp2.Description)
                Next
                ' As in the constructor, this selection triggers the first list refresh.
                If cboProjects.Items.Count > 0 Then cboProjects.SelectedIndex = 0
                ' Same free-space rule as in the constructor: a negative value disables the grid
                ' and toolbar.
                FreeSpace = m_Pubblob.SpaceAvailable
                If FreeSpace < 0 Then
                    DataGridView2.Enabled = False
                    DataGridView2.DataSource = Nothing
                    ToolStrip2.Enabled = False
                    MsgBox("Account is out of space.")
                Else
                    Label5.Text = "Available (" & Format(FreeSpace / (1000 ^ 2), "0.00 MB") & ")"
                End If
            Else
                ShowMessageGo(False, "Could not connect")
            End If
        Else
            ShowMessageGo(False, "Could not connect to cloud service")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the grid before reloading, so it stays empty if the refresh fails. Index -1, after
    ''' the items are cleared, resets g_GoProject to Nothing.
    ''' </summary>
    Private Sub cboProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProjects.SelectedIndexChanged
        ShowWaitCursor(True)
        Me.DataGridView2.DataSource = Nothing
        If cboProjects.SelectedIndex >= 0 Then

            ' Works only because m_Projects is filled in the same order as the combo items.
            Me.g_GoProject = m_Projects(cboProjects.SelectedIndex)
            RefreshSnapList()
        Else
            g_GoProject = Nothing
        End If
        ShowWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Syncs the grid into a per-project local database. For project 12 described as "Roads" the
    ''' file is "GeoSnap-12-Roads.mdb", created from the template when missing.
    ''' </summary>
    Private Sub butSyncMdb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSyncMdb.Click
        Try
            Dim sMdbPth As String = DeploySnapMDB("GeoSnap-" & g_GoProject.GoProjectID & "-" & g_GoProject.Description & ".mdb")
            ' An empty path from DeploySnapMDB fails this check, so the "Can't find MDB" message
            ' is shown.
            If File.Exists(sMdbPth) = True Then
                SyncMDB(sMdbPth, CType(Me.DataGridView2.DataSource, DataTable))
            Else
                ShowMessageGo(False, "Can't find MDB." & vbCrLf & sMdbPth)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Upserts a point post. It looks the post up by project and message id, and if it is missing
    ''' adds an empty one and queries it again. It then copies the fields of argPost onto the stored
    ''' entity and saves it with UpdateGoPost. Errors are reported through ShowMessageGo.
    ''' </summary>
    Private Sub PostMessage(ByVal argPost As GoPostEntity)
        Try

            Dim sDeviceList() As String = argPost.DeviceList.Split(",")
            Dim smsgid As String = argPost.MessageID
            Dim g_post As GoPostEntity = m_Pubblob.QueryGoPost(argPost.GoProjectID, smsgid)

            ' AddGoPost only creates the record, so it must be read back before its fields can be
            ' set.
            If g_post Is Nothing Then
                m_Pubblob.AddGoPost(argPost.GoProjectID, smsgid)
                g_post = m_Pubblob.QueryGoPost(argPost.GoProjectID, smsgid)
            End If
            With g_post
                .MessageDate = argPost.MessageDate
                .Latitude = argPost.Latitude
                .Longitude = argPost.Longitude
                .Message = argPost.Message
                .MsgType = argPost.MsgType
                .SenderID = argPost.SenderID
                .SenderName = argPost.SenderName
                .GoUID = argPost.GoUID
                .AddressSource = argPost.AddressSource
                .Address = argPost.Address
                .City = argPost.City
                .State = argPost.State
                .Subject = argPost.Subject
                .County = argPost.County
                .Country = argPost.Country
                .ZipCode = argPost.ZipCode
            End With
            ' A False result from the update is reported but not retried.
            If m_Pubblob.UpdateGoPost(g_post) = False Then ShowMessageGo(False, "Error saving snap.")
        Catch ex As Exception
            ShowMessageGo(False, "Error saving snap: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Makes the geosnap table follow the grid, matching rows by muid_g. Rows whose id is no longer
    ''' in the grid are deleted, and grid rows whose id is not yet stored are appended. Rows present
    ''' in both are left unchanged, so edits to existing snaps are not copied.
    ''' </summary>
    Private Sub SyncMDB(ByVal argPth As String, ByVal argDT As DataTable)
        Dim sFle As String = "" : Dim sDir As String = ""
        m_Pubblob.GetFileName(argPth, sFle, sDir)
        sDir = sDir


        Try
            ' Access ODBC driver connection: DEFAULTDIR is the folder and DBQ is the file name
            ' returned by GetFileName.
            Dim sConn As String = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & sDir & ";DBQ=" & sFle & ";"
            Dim odap As New System.Data.Odbc.OdbcDataAdapter("select * from geosnap", New Odbc.OdbcConnection(sConn))
            Dim dsx As New DataSet
            odap.Fill(dsx, "geosnap")
            Dim cb As New System.Data.Odbc.OdbcCommandBuilder(odap)
            ' Brackets make the generated INSERT accept column names that are reserved words or
            ' contain spaces.
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            Dim dtsnaps As New List(Of String)
            Dim r2 As List(Of String) = New List(Of String)
            For Each dr As DataRow In argDT.Rows
                dtsnaps.Add(dr.Item("muid_g"))
            Next

            ' Compares against the rows loaded before any delete, collecting ids that are no
            ' longer shown in the grid.
            For Each dr As DataRow In dsx.Tables(0).Rows
                If dtsnaps.IndexOf(dr("muid_g")) < 0 Then
                    r2.Add(dr("muid_g"))
                End If
            Next

            Dim drnew As DataRow
            For Each sRcKey As String In r2
                ' Each delete runs straight against the database on its own connection, with
                ' single quotes doubled. The deleted rows stay unchanged in dsx, so Update ignores
                ' them.
                DeleteODBCTable(sConn, "geosnap", "delete from geosnap where muid_g='" & sRcKey.Replace("'", "''") & "'")
            Next
            dtsnaps.Clear()
            ' Rebuilt from dsx, which still holds the deleted ids. Those ids are absent from the
            ' grid, so they never block an insert.
            For Each dr As DataRow In dsx.Tables(0).Rows
                dtsnaps.Add(dr("muid_g"))
            Next
            For Each dr As DataRow In argDT.Rows
                If dtsnaps.IndexOf(dr("muid_g")) < 0 Then
                    ' New rows are in the Added state, so odap.Update issues one INSERT for each.
                    drnew = dsx.Tables(0).Rows.Add
                    'get fields
                    For Each dc As DataColumn In dsx.Tables(0).Columns
                        Dim sCol As String = dc.Caption.ToLower
                        If sCol = "id" Then
                            'skip the id column
                        Else
                            ' A database column with no matching grid column makes dr.Item throw.
                            ' The error is caught per cell and that field is left empty.
                            Try
                                If Not IsDBNull(dr.Item(dc.Caption)) Then
                                    ' Longer values are cut to their first 250 characters. Mid is
                                    ' 1-based, so a 300-character message keeps characters 1 to
                                    ' 250.
                                    If dr.Item(dc.Caption).ToString.Length > 250 Then
                                        drnew.Item(dc.Caption) = Mid(dr.Item(dc.Caption).ToString, 1, 250)
                                    Else
                                        drnew.Item(dc.Caption) = dr.Item(dc.Caption)
                                    End If
                                Else
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Else

                End If
            Next

            ' Only the added rows are written here. The deletions were already done above.
            odap.Update(dsx, "geosnap")
            ShowMessageGo(False, "Sync MDB Complete")
        Catch ex As Exception
            ShowMessageGo(False, "Error in sync mdb: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Runs argCommand as a non-query on a new connection and returns False on any exception. The
    ''' argTable parameter is not used by the command.
    ''' </summary>
    Private Function DeleteODBCTable(ByVal argConnString As String, ByVal argTable As String, ByVal argCommand As String) As Boolean
        Dim oda As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter
        Dim cn As Odbc.OdbcConnection = New Odbc.OdbcConnection(argConnString)
        Try
            cn.Open()
            oda.DeleteCommand = cn.CreateCommand
            oda.DeleteCommand.CommandText = argCommand
            oda.DeleteCommand.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Opens frmSaveSnap filled from the current row and waits for it. When the edit is accepted,
    ''' it copies the edits back into the grid row and saves them to storage. Lines go through
    ''' QueryGoLine, AddGoLine and UpdateGoLines; points are built as a new GoPostEntity and
    ''' upserted by PostMessage. The list is then reloaded.
    ''' </summary>
    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        Dim dr As DataGridViewRow = Me.DataGridView2.CurrentRow
        If dr Is Nothing Then
            Exit Sub
        End If
        Dim frm As New frmSaveSnap
        With frm
            .ProjectID.Tag = g_GoProject.GoProjectID
            .ProjectID.Text = "Project ID = " & g_GoProject.GoProjectID
            ' The "line" type selects RadioButton2 and every other type selects RadioButton1.
            If dr.Cells("snaptype").Value = "line" Then
                .RadioButton1.Checked = False
                .RadioButton2.Checked = True
            Else
                .RadioButton1.Checked = True
                .RadioButton2.Checked = False
            End If
            .MSGID.Tag = dr.Cells("muid_g").Value.ToString
            .MSGID.Text = "MSG ID = " & dr.Cells("muid_g").Value.ToString
            .TextBox3.Text = dr.Cells("sender").Value.ToString
            ' The sender id shown is "xg-" plus the lower-cased machine name, the same value saved
            ' below.
            .TextBox1.Text = "xg-" & My.Computer.Name.ToLower
            .TextBox4.Text = dr.Cells("address").Value.ToString
            .TextBox6.Text = dr.Cells("state").Value.ToString
            .TextBox9.Text = dr.Cells("county").Value.ToString
            .TextBox5.Text = dr.Cells("city").Value.ToString
            .TextBox7.Text = dr.Cells("source").Value.ToString
            .TextBox8.Text = dr.Cells("subject").Value.ToString
            .TextBox2.Text = dr.Cells("message").Value.ToString
            .TextBox10.Text = dr.Cells("country").Value.ToString
            .MessageType.Text = "Message Type = Geo"

        End With
        frm.ShowDialog()
        If frm.Cancel = False Then
            ' Writing into the grid cells updates the bound DataTable row, and the values saved
            ' below are read back from those cells.
            dr.Cells("sender").Value = frm.TextBox3.Text
            dr.Cells("address").Value = frm.TextBox4.Text
            dr.Cells("state").Value = frm.TextBox6.Text
            dr.Cells("county").Value = frm.TextBox9.Text
            dr.Cells("city").Value = frm.TextBox5.Text
            dr.Cells("source").Value = frm.TextBox7.Text
            dr.Cells("subject").Value = frm.TextBox8.Text
            dr.Cells("message").Value = frm.TextBox2.Text
            dr.Cells("country").Value = frm.TextBox10.Text
            ' Every save stamps the snap with the current UTC time, replacing its original date.
            Dim snapdate As Date = Date.Now.ToUniversalTime
            If dr.Cells("snaptype").Value.ToString.ToLower = "line" Then
                ' Same add-if-missing-then-read-back pattern as PostMessage, applied to lines.
                Dim r_line As GoLineEntity = m_Pubblob.QueryGoLine(g_GoProject.GoProjectID, dr.Cells("muid_g").Value)
                If r_line Is Nothing Then
                    m_Pubblob.AddGoLine(g_GoProject.GoProjectID, dr.Cells("muid_g").Value)
                    r_line = m_Pubblob.QueryGoLine(g_GoProject.GoProjectID, dr.Cells("muid_g").Value)
                End If
                With r_line
                    .Address = dr.Cells("address").Value
                    .AddressSource = dr.Cells("source").Value
                    .City = dr.Cells("city").Value
                    .County = dr.Cells("county").Value
                    .Country = dr.Cells("country").Value
                    .RowKey = dr.Cells("muid_g").Value
                    .PartitionKey = g_GoProject.GoProjectID
                    .Subject = dr.Cells("subject").Value
                    .SenderName = dr.Cells("sender").Value
                    .SenderID = "xg-" & My.Computer.Name.ToLower
                    ' Position and geometry are taken from the row unchanged, because the dialog
                    ' does not edit them.
                    .Latitude = dr.Cells("latitude").Value
                    .Longitude = dr.Cells("longitude").Value
                    .MessageDate = snapdate
                    .MsgType = "geo"
                    .Message = dr.Cells("message").Value
                    .Geometry = dr.Cells("geometry").Value
                End With
                If m_Pubblob.UpdateGoLines(r_line) = False Then ShowMessageGo(False, "Error saving snap.")
            Else
                ' PostMessage copies these fields onto the stored post, or onto a new post when
                ' none exists.
                Dim g_post As New GoPostEntity
                With g_post
                    .Address = dr.Cells("address").Value
                    .AddressSource = dr.Cells("source").Value
                    .City = dr.Cells("city").Value
                    .County = dr.Cells("county").Value
                    .Country = dr.Cells("country").Value
                    .RowKey = dr.Cells("muid_g").Value
                    .PartitionKey = g_GoProject.GoProjectID
                    .Subject = dr.Cells("subject").Value
                    .SenderName = dr.Cells("sender").Value
                    .SenderID = "xg-" & My.Computer.Name.ToLower
                    .Latitude = dr.Cells("latitude").Value
                    .Longitude = dr.Cells("longitude").Value
                    .MessageDate = snapdate
                    .MsgType = "geo"
                    .Message = dr.Cells("message").Value
                End With
                PostMessage(g_post)
            End If
            ' Reloaded from storage: rebound and sorted by date again, the edited snap first.
            RefreshSnapList()
        End If

        ' The dialog is disposed whether or not the edit was accepted.
        frm.Dispose()
        frm = Nothing
    End Sub


End Class
