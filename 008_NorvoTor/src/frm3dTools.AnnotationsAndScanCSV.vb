' Handles events on the 3D tools form for annotations, session start, projection presets, CSV scan
' lists and cloud uploads. Annotation rows live in the DataTable bound to DataGridView1 and are
' edited through a frmAddAnno dialog. That dialog's description and image fields are packed into
' one HTML fragment and unpacked again on edit. The start handler picks a complete or quick scan,
' sets the license level, clears the UI, renames old local folders and launches a background
' point-count task. A CSV scan list is loaded into DataGridView3 with each point reprojected to
' NAD83 latitude and longitude through DotSpatial, and the grid can be saved back as tab-separated
' text.
Imports System.IO
Imports DotSpatial.Projections
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports Microsoft.WindowsAzure.StorageClient
Imports System.ComponentModel
Imports NorvoTor.GalveRio
Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one annotation row; the DataSource must be a DataTable with title, xyz, description,
    ''' cameratarget, cameraposition and hyperlink columns, because the cast and column names are
    ''' used unchecked.
    ''' </summary>
    Private Sub butAddAnno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddAnno.Click
        If Me.DataGridView1.DataSource Is Nothing Then
            Exit Sub
        End If
        Dim frmAnno As New frmAddAnno
        With frmAnno
            .txtTitle.Text = "New Anno"
            .txtXYZ.Text = "0,0,0"
        End With
        frmAnno.ShowDialog()
        ' Cancel leaves the table untouched; the dialog is disposed on both paths.
        If frmAnno.Cancel Then
        Else
            Dim MyDT As DataTable = Me.DataGridView1.DataSource
            Dim MyDataRow As DataRow = MyDT.Rows.Add()
            MyDataRow("title") = frmAnno.txtTitle.Text
            MyDataRow("xyz") = frmAnno.txtXYZ.Text
            ' Description is stored as a paragraph plus an optional img tag, e.g. "Pump", "a.jpg",
            ' "50" gives "<p>Pump</p><img src='a.jpg' alt='image' height='100%' width='50'>";
            ' butEditAnno_Click parses exactly this shape, so the two must change together.
            Dim mystring As String = "<p>" & frmAnno.txtDesc.Text & "</p>"
            ' An empty description drops the paragraph, so an image-only value begins directly
            ' with "<img".
            If frmAnno.txtDesc.Text = "" Then mystring = ""
            If Not frmAnno.txtImg.Text = "" Then
                mystring = mystring & "<img src='" & frmAnno.txtImg.Text & "' alt='image' height='100%' width='" & frmAnno.txtImgWidth.Text & "'>"
            End If
            MyDataRow("description") = mystring
            MyDataRow("cameratarget") = frmAnno.txtCameraTarget.Text
            MyDataRow("cameraposition") = frmAnno.txtCameraPosition.Text
            MyDataRow("hyperlink") = frmAnno.txtHyperLink.Text
        End If
        frmAnno.Dispose()
        frmAnno = Nothing
    End Sub

    ''' <summary>
    ''' Loads the selected grid row into the dialog, unpacking the stored HTML description, then
    ''' writes the edited values back to the matching DataRow.
    ''' </summary>
    Private Sub butEditAnno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEditAnno.Click
        If Me.DataGridView1.DataSource Is Nothing Then
            Exit Sub
        End If
        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub
        Dim dgr As DataGridViewRow = Me.DataGridView1.SelectedRows(0)
        Dim frmAnno As New frmAddAnno
        With frmAnno
            .txtTitle.Text = dgr.Cells("title").Value.ToString
            .txtXYZ.Text = dgr.Cells("xyz").Value.ToString
            .txtCameraPosition.Text = dgr.Cells("cameraposition").Value.ToString
            .txtCameraTarget.Text = dgr.Cells("cameratarget").Value.ToString
            .txtHyperLink.Text = dgr.Cells("hyperlink").Value.ToString

            ' An empty description leaves the description, image and width boxes blank.
            Dim mystring As String = dgr.Cells("description").Value.ToString
            Dim myanno As String = ""
            Dim myimg As String = ""
            Dim mywidth As String = ""
            If Not mystring = "" Then
                Dim mystart As Integer
                Dim mypos As Integer = 0
                mystart = mystring.IndexOf("</p>")
                ' Skips the three-character "<p>" and stops at "</p>"; for "<p>Pump</p>..."
                ' IndexOf gives 7, so Substring(3, 4) yields "Pump". An image-only value has no
                ' "</p>", so IndexOf returns -1 and the box stays empty.
                If mystart > 0 Then .txtDesc.Text = mystring.Substring(3, mystart - 3)
                mypos = mystring.IndexOf("<img")
                If mypos >= 0 Then
                    ' Adding 10 skips the ten characters of "<img src='", so the text after it
                    ' starts with the image path and splitting on the apostrophe (Chr(39)) gives
                    ' that path as the first piece.
                    mypos = mypos + 10
                    Dim teststring As String = mystring.Substring(mypos)
                    Dim stringArr() As String = teststring.Split(Chr(39))
                    .txtImg.Text = stringArr(0)
                    ' Width is taken from the text after the last "=" in the whole value, which is
                    ' the width attribute; "'50'>" loses ">" and then both quotes to become "50".
                    stringArr = mystring.Split("=")
                    teststring = stringArr(stringArr.Length - 1)
                    teststring = teststring.TrimEnd(Chr(62))
                    teststring = teststring.TrimEnd(Chr(39))
                    teststring = teststring.TrimStart(Chr(39))
                    .txtImgWidth.Text = teststring
                End If
            End If
        End With
        frmAnno.ShowDialog()
        If frmAnno.Cancel Then
        Else
            Dim MyDT As DataTable = Me.DataGridView1.DataSource
            Dim MyDataRow As DataRow = Nothing
            ' Finds the backing DataRow by the title and xyz values the selected grid row holds
            ' before editing. Deleted rows are skipped because reading their field values throws.
            ' With duplicate title and xyz pairs, the first match is used. Without a match, the
            ' edits are discarded.
            For Each myRow As DataRow In MyDT.Rows
                If myRow.RowState <> DataRowState.Deleted AndAlso (myRow("title") = dgr.Cells("title").Value And myRow("xyz") = dgr.Cells("xyz").Value) Then
                    MyDataRow = myRow
                    Exit For
                End If
            Next

            If MyDataRow IsNot Nothing Then
                MyDataRow("title") = frmAnno.txtTitle.Text
                MyDataRow("xyz") = frmAnno.txtXYZ.Text
                ' Rebuilds the description in the same format as butAddAnno_Click, so a later edit
                ' can parse it again.
                Dim mystring As String = "<p>" & frmAnno.txtDesc.Text & "</p>"
                If frmAnno.txtDesc.Text = "" Then mystring = ""
                If Not frmAnno.txtImg.Text = "" Then
                    mystring = mystring & "<img src='" & frmAnno.txtImg.Text & "' alt='image' height='100%' width='" & frmAnno.txtImgWidth.Text & "'>"
                End If
                MyDataRow("description") = mystring
                MyDataRow("cameratarget") = frmAnno.txtCameraTarget.Text
                MyDataRow("cameraposition") = frmAnno.txtCameraPosition.Text
                MyDataRow("hyperlink") = frmAnno.txtHyperLink.Text
            End If
        End If
        frmAnno.Dispose()
        frmAnno = Nothing
    End Sub

    ''' <summary>
    ''' Removes the annotation whose title and xyz equal the selected grid row's values, using the
    ''' same first-match lookup as the edit handler.
    ''' </summary>
    Private Sub butDeleteAnno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteAnno.Click
        If Me.DataGridView1.DataSource Is Nothing Then
            Exit Sub
        End If
        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub
        Dim dgr As DataGridViewRow = Me.DataGridView1.SelectedRows(0)
        Dim MyTable As DataTable = Me.DataGridView1.DataSource
        Dim MyDataRow As DataRow = Nothing
        For Each myRow As DataRow In MyTable.Rows
            If myRow.RowState <> DataRowState.Deleted AndAlso (myRow("title") = dgr.Cells("title").Value And myRow("xyz") = dgr.Cells("xyz").Value) Then
                MyDataRow = myRow
                Exit For
            End If
        Next
        If MyDataRow IsNot Nothing Then
            ' Delete marks the row as deleted in the table rather than dropping it at once. This
            ' is why both lookups test RowState before reading fields.
            MyDataRow.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Uploads one fixed local script file to the 3dviewer library path in cloud storage through
    ''' g_Blob.UploadTo3d.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim myfile As String = "C:\ValreRen3d_EXE\fromJordan-01-16-18\potree.js"
        g_Blob.UploadTo3d("3dviewer/libs/potree", myfile, "", "", "")
    End Sub

    Private Sub cboLasFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLasFiles.SelectedIndexChanged

    End Sub

    Private Sub butStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStart.Click
        Me.Cursor = Cursors.WaitCursor
        ' The PDAL path is the OSGeo folder's bin subfolder; it is set before the library check
        ' and update calls run.
        g_pdalPath = txtOSGEO.Text & "\bin"
        Checkfor3DLibrary()
        GetUpdates()

        Dim myscanopt As String = "complete"
        ' The quick option is offered only when Cloud_3d_db.xml exists and every folder listed in
        ' its first table already has its 3d_data.xml. One missing file keeps the default
        ' "complete".
        If File.Exists(m_GOUIDPath & "\Cloud_3d_db.xml") Then
            Dim myds As New DataSet
            myds.ReadXml(m_GOUIDPath & "\Cloud_3d_db.xml")
            Dim bln3dxml As Boolean = True
            For Each drc As DataRow In myds.Tables(0).Rows
                ' For a working folder "c:\data\working" and folder "f1", this checks
                ' "c:\data\working\f1\3dviewer\xml\f1\3d_data.xml".
                Dim mypath As String = txtLocalPath.Text & "\" & drc("folder").ToString & "\3dviewer\xml\" & drc("folder").ToString & "\3d_data.xml"
                If Not File.Exists(mypath) Then bln3dxml = False
            Next
            If bln3dxml = True Then
                Dim frmStartChoice As New frmStartOptions
                frmStartChoice.RadioButton2.Enabled = True
                frmStartChoice.ShowDialog()
                ' Cancelling restores the cursor and returns before m_ScanOpt or any UI state is
                ' changed.
                If frmStartChoice.Cancel Then
                    frmStartChoice.Dispose()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    If frmStartChoice.RadioButton2.Checked = True Then myscanopt = "quick"
                End If
                frmStartChoice.Dispose()
                frmStartChoice = Nothing
            End If
        End If
        m_ScanOpt = myscanopt

        GroupBox7.Visible = True
        LabelStart1.ForeColor = System.Drawing.Color.Green
        ' With no user yet, CheckUserAvailability2 decides: on failure m_3dUser is cleared and
        ' licensing is skipped. Otherwise the license is Professional only when radPro is checked
        ' and CheckProUserAvailability2 leaves m_3dProUser non-empty, and Standard in every other
        ' case.
        If m_3dUser Is Nothing Or m_3dUser = "" Then
            If Not CheckUserAvailability2() Then
                m_3dUser = ""
            Else
                m_ZTUser = ""
                CheckUserZTAvailability2()
                m_3dProUser = ""
                If radPro.Checked Then CheckProUserAvailability2()
                If m_3dProUser <> "" Then
                    m_3dLicense = "Professional"
                    txt3DLicense.Text = m_3dLicense
                Else
                    m_3dLicense = "Standard"
                    txt3DLicense.Text = m_3dLicense
                End If
                ' The heartbeat timer is created once per form with a 60000 ms (one minute)
                ' interval and reused on later starts.
                If m_HeartBeatTimer Is Nothing Then
                    m_HeartBeatTimer = New Timer
                    m_HeartBeatTimer.Interval = 60000
                    m_HeartBeatTimer.Start()
                End If
            End If
        Else
            ' An already known user re-runs the Professional check only if none has succeeded yet.
            If m_3dProUser = "" Then
                If radPro.Checked Then CheckProUserAvailability2()
            End If
            If m_3dProUser <> "" Then
                m_3dLicense = "Professional"
                txt3DLicense.Text = m_3dLicense
            Else
                m_3dLicense = "Standard"
                txt3DLicense.Text = m_3dLicense
            End If
            If m_HeartBeatTimer Is Nothing Then
                m_HeartBeatTimer = New Timer
                m_HeartBeatTimer.Interval = 60000
                m_HeartBeatTimer.Start()
            End If
        End If
        LabelStart1.ForeColor = System.Drawing.Color.Black
        chkStart1.Checked = True
        LabelStart2.ForeColor = System.Drawing.Color.Green
        ' DoEvents lets the label colour and checkbox changes paint before the long-running work
        ' below.
        Application.DoEvents()
        ' Clears the active folder, data and tree selection and disables folder-dependent
        ' controls, so nothing acts on a previous folder while the scan runs.
        m_FolderName = ""
        butAddFolder.Enabled = False
        tlView3DDoc.Enabled = False
        tlButtonMap.Enabled = False
        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        treeGroup.SelectedNode = Nothing
        m_Data = Nothing
        m_Group = "Default"
        m_Reference = "Default"
        Me.Cursor = Cursors.WaitCursor
        tlStart3DTools.Enabled = False
        m_LocalPath = txtLocalPath.Text
        ' The local web server folder is the web path plus "\" and the user's GoUID with a "-3d"
        ' suffix.
        m_LocalWebServerPath = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID() & "-3d"
        ListView1.Items.Clear()
        treeGroup.Nodes.Clear()
        'set the worker for compare
        statusRunning.Text = "Starting..."
        statusRunning.ForeColor = Color.Red
        ' A complete scan renames every subfolder of the local path to "del-" plus a new GUID, so
        ' the folder names are free at once. It then starts m_workerdeletelocal unless
        ' m_DeleteIsBusy is set. A folder that cannot be renamed, e.g. one that is locked, is
        ' silently left in place.
        If m_ScanOpt <> "quick" Then
            Try
                '<=== delete all directories in folder ==>
                Dim mydirectoies() As String = System.IO.Directory.GetDirectories(m_LocalPath)
                For Each mydir As String In mydirectoies
                    Dim myfile As String
                    Dim myfilepath As String
                    GetFileName(mydir, myfile, myfilepath)
                    Try
                        My.Computer.FileSystem.RenameDirectory(mydir, "del-" & Guid.NewGuid.ToString)
                    Catch myexp As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
            If m_DeleteIsBusy = False Then m_workerdeletelocal.RunWorkerAsync()
        End If
        'create the cloud folder
        CreateFolder(m_LocalPath)
        ' The string passed to m_workertools selects its task. With the local web server option,
        ' counting runs only if the web path exists; otherwise the scan stops after folder
        ' creation.
        If chkUseLocalWebServer.Checked = True Then
            If Directory.Exists(txtLocalWebPath.Text) Then m_workertools.RunWorkerAsync("countpointslocal")
        Else
            m_workertools.RunWorkerAsync("countpoints")
        End If

    End Sub

    ''' <summary>
    ''' Selects the first node anywhere in treeGroup whose key equals argFolder, since Nodes.Find
    ''' with True searches all levels by node Name. Nothing happens while the tree is disabled or no
    ''' node matches.
    ''' </summary>
    Friend Sub MakeActive(ByVal argFolder As String)
        If treeGroup.Enabled Then
            Dim mytn() As TreeNode = treeGroup.Nodes.Find(argFolder, True)
            If mytn.Length > 0 Then
                treeGroup.SelectedNode = mytn(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects the folder named in DataGridView2's selected row in this form's tree and mirrors the
    ''' selection in g_Map's tree. Errors from the map side are swallowed, so they never block the
    ''' local selection.
    ''' </summary>
    Private Sub butMakeActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMakeActive.Click
        If treeGroup.Enabled Then
            If DataGridView2.SelectedRows.Count > 0 Then
                Dim mydr As DataGridViewRow = DataGridView2.SelectedRows(0)
                Dim mytn() As TreeNode = treeGroup.Nodes.Find(mydr.Cells("folder").Value.ToString, True)
                If mytn.Length > 0 Then
                    treeGroup.SelectedNode = mytn(0)
                End If
                Try
                    Dim mytn1() As TreeNode = g_Map.treeGroup.Nodes.Find(mydr.Cells("folder").Value.ToString, True)
                    If mytn1.Length > 0 Then
                        g_Map.treeGroup.SelectedNode = mytn1(0)
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the proj4 presets file into the text box; a read failure leaves the box empty without
    ''' a message.
    ''' </summary>
    Private Sub butGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGet.Click
        txtProj4.Text = ""
        Dim mypath As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        Try
            Dim sContents As String = System.IO.File.ReadAllText(mypath)
            txtProj4.Text = sContents
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the text box back to the same presets file that cboLocProj4_DropDown reads one preset
    ''' per line; failures are reported through ShowMessage.
    ''' </summary>
    Private Sub butSave_Click(sender As Object, e As EventArgs) Handles butSave.Click
        Dim mypath As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        Try
            System.IO.File.WriteAllText(mypath, txtProj4.Text)
        Catch ex As Exception
            ShowMessage(ex.Message)
        End Try

    End Sub

    '<=== refresh my cloud blob ==>
    Private Sub chkFilterWeb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterWeb.CheckedChanged
        ' Ignored while the tree is disabled, as during a start. Otherwise it clears the active
        ' folder, disables folder-dependent buttons and rebuilds the tree. View index 0 uses
        ' FillTreeGroupList; any other index uses FillTreeGroup.
        If treeGroup.Enabled = False Then Exit Sub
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

        If cboView.SelectedIndex = 0 Then
            FillTreeGroupList()
        Else
            FillTreeGroup()
        End If
    End Sub

    ''' <summary>
    ''' Reads a comma-separated scan list whose first line names the columns, then builds a table
    ''' with reprojected coordinates and viewer URLs for DataGridView3.
    ''' </summary>
    Private Sub butOpenCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpenCSV.Click
        DataGridView3.DataSource = Nothing
        Dim mydlg As New OpenFileDialog
        mydlg.Multiselect = False
        mydlg.InitialDirectory = "c:\"
        mydlg.Filter = "csv scan list|*.csv"
        If mydlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
        Else
            txtLocScanFile.Text = mydlg.FileName
            Dim myfile As String
            Dim myfilepath As String
            GetFileName(mydlg.FileName, myfile, myfilepath)
            Dim myInfoArr() As String
            myInfoArr = System.IO.File.ReadAllLines(mydlg.FileName)
            ' Header names are matched case-insensitively. A column that is absent leaves its
            ' index at 0, so that field is read from the first column.
            Dim NameArray() As String = myInfoArr(0).Split(Chr(44))
            Dim i As Integer = 0
            Dim ix As Integer
            Dim iy As Integer
            Dim iz As Integer
            Dim iscanid As Integer
            Dim icomment As Integer
            For Each item1 As String In NameArray
                Select Case item1.ToLower
                    Case "x"
                        ix = i
                    Case "y"
                        iy = i
                    Case "z"
                        iz = i
                    Case "scanid"
                        iscanid = i
                    Case "comment"
                        icomment = i
                End Select
                i = i + 1
            Next

            Dim mydatset As New DataSet()
            mydatset.Tables.Add()
            Dim mydt As DataTable = mydatset.Tables(0)
            mydt.Columns.Add("scanid")
            mydt.Columns.Add("x")
            mydt.Columns.Add("y")
            mydt.Columns.Add("z")
            mydt.Columns.Add("comment")
            mydt.Columns.Add("latitude")
            mydt.Columns.Add("longitude")
            mydt.Columns.Add("scan_url")
            mydt.Columns.Add("scene_url")
            For i = 1 To myInfoArr.Length - 1
                Dim myarr() As String = myInfoArr(i).Split(Chr(44))
                Dim mydr As DataRow = mydt.Rows.Add()
                mydr(0) = myarr(iscanid)
                mydr(1) = myarr(ix)
                mydr(2) = myarr(iy)
                mydr(3) = myarr(iz)
                mydr(4) = myarr(icomment)
                ' The proj4 string is the text after the last "|" in the combo, e.g. "Site
                ' A|+proj=utm +zone=17" gives "+proj=utm +zone=17"; text without "|" is used
                ' whole.
                Dim myProjArr() As String = cboLocProj4.Text.Split(Chr(124))
                ' The x and y strings convert implicitly to Double; the returned point's Y is
                ' stored as latitude and X as longitude.
                Dim mypoint As PNT2D = PROJ4toNAD83(mydr(1), mydr(2), myProjArr(myProjArr.Length - 1))
                mydr(5) = mypoint.Y
                mydr(6) = mypoint.X
                mydr(8) = txtBaseURL.Text
                ' The camera position is x, y and z plus the scanner height, and the target is one
                ' unit further along y. For x=100, y=200, z=10 and height 1.5, the URL suffix is
                ' "&o=100,200,11.5&t=100,201,11.5".
                Dim myhref As String = "&o=" & mydr(1).ToString & "," & mydr(2).ToString & "," & (mydr(3) + Val(txtScannerHt.Text)).ToString & "&"

                Dim myscenehref As String = myhref & "t=" & mydr(1).ToString & "," & (mydr(2) + 1).ToString _
                    & "," & (mydr(3) + Val(txtScannerHt.Text)).ToString
                ' scan_url is the base URL followed by the camera suffix, while scene_url holds
                ' the base URL alone.
                mydr(7) = mydr(8) & myscenehref

            Next

            DataGridView3.DataSource = mydt

        End If
        mydlg.Dispose()
        mydlg = Nothing
    End Sub
    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reloads the presets on every drop-down, so lines saved through butSave_Click appear without
    ''' a restart; a missing file leaves the list empty.
    ''' </summary>
    Private Sub cboLocProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocProj4.DropDown
        Dim mypath As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        cboLocProj4.Items.Clear()
        If System.IO.File.Exists(mypath) Then
            Dim mygreentxt() As String = System.IO.File.ReadAllLines(mypath)
            For Each item As String In mygreentxt
                cboLocProj4.Items.Add(item)
            Next
        End If
    End Sub

    Private Sub cboLocProj4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLocProj4.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reprojects one point in place from the given proj4 system into NAD83 geographic coordinates.
    ''' ReprojectPoints with start 0 and count 1 overwrites myXY, and the one-element z array only
    ''' satisfies the call. The result holds longitude in X and latitude in Y.
    ''' </summary>
    Friend Function PROJ4toNAD83(argX As Double, argY As Double, argProj4 As String) As PNT2D
        Dim wgs84 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim mytarget As ProjectionInfo = ProjectionInfo.FromProj4String(argProj4)
        Dim myXY() As Double = {argX, argY}
        Dim myz() As Double = {1}
        Reproject.ReprojectPoints(myXY, myz, mytarget, wgs84, 0, 1)
        Dim mypoint As PNT2D
        mypoint.X = myXY(0)
        mypoint.Y = myXY(1)
        Return mypoint
    End Function

    ''' <summary>
    ''' Inverse of PROJ4toNAD83: X and Y are NAD83 longitude and latitude, and the result is in the
    ''' proj4 system's units.
    ''' </summary>
    Friend Function NAD83toPROJ4(argX As Double, argY As Double, argProj4 As String) As PNT2D
        Dim wgs84 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim mytarget As ProjectionInfo = ProjectionInfo.FromProj4String(argProj4)
        Dim myXY() As Double = {argX, argY}
        Dim myz() As Double = {1}
        Reproject.ReprojectPoints(myXY, myz, wgs84, mytarget, 0, 1)
        Dim mypoint As PNT2D
        mypoint.X = myXY(0)
        mypoint.Y = myXY(1)
        Return mypoint
    End Function

    ''' <summary>
    ''' Writes DataGridView3's table next to the loaded CSV as tab-separated text with CRLF line
    ''' ends. The name is lowercased and ".csv" becomes "_1.txt", e.g. "Scans.CSV" becomes
    ''' "scans_1.txt". Nothing is written when no table is bound.
    ''' </summary>
    Private Sub butSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveCSV.Click
        Dim myfile As String = ""
        Dim myfilepath As String
        GetFileName(txtLocScanFile.Text, myfile, myfilepath)
        myfile = myfile.ToLower.Replace(".csv", "_1.txt")

        Dim myurl As String = txtURL.Text
        Dim myline As String = ""
        Dim mydt As DataTable = DataGridView3.DataSource
        If mydt Is Nothing Then Exit Sub
        ' The header line uses column captions in table order, so it lines up with the values
        ' written below.
        For Each dc As DataColumn In mydt.Columns
            myline = myline & dc.Caption & Chr(9)
        Next
        myline = myline.TrimEnd(Chr(9))
        myline = myline & Chr(13) & Chr(10)

        Dim mystringlist As New List(Of String)
        For Each mydr As DataRow In mydt.Rows
            Dim mysubline As String = ""
            For i = 0 To mydt.Columns.Count - 1
                mysubline = mysubline & mydr(i).ToString & Chr(9)
            Next
            ' TrimEnd removes every trailing tab, so a row whose last fields are empty comes out
            ' with fewer fields than the header.
            mysubline = mysubline.TrimEnd(Chr(9))
            mystringlist.Add(mysubline)
        Next

        For Each mystr In mystringlist
            myline = myline & mystr & Chr(13) & Chr(10)
        Next
        System.IO.File.WriteAllText(myfilepath & myfile, myline)
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the cloud blobs matching each checked download item, reduces the
    ''' user's recorded space by each blob's length and then refreshes the list.
    ''' </summary>
    Private Sub butDeleteUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteUpload.Click
        Dim mymsg As Boolean = ShowMessage(lsvDownloads.CheckedItems.Count.ToString & " Checked Items Found. Do you want to delete?", True)
        If mymsg Then
            Me.Cursor = Cursors.WaitCursor
            '<=== get the cloud items in this folder ==>
            Dim myblobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/source")
            'foreach checked item
            Dim mydeleteSize As Double = 0
            lsvDownloads.Enabled = False
            For Each litem As ListViewItem In lsvDownloads.CheckedItems
                For Each myblob As GoCloudBlob In myblobs
                    ' The match is a substring test on "/" plus the item text, so one checked item
                    ' deletes every blob whose name contains it.
                    If myblob.Blob.Name.Contains("/" & litem.Text) Then
                        Try
                            mydeleteSize = myblob.Blob.Properties.Length
                        Catch ex As Exception

                        End Try
                        myblob.Blob.Delete()
                        ' Space is reduced by passing the negated blob length to UpdateUserSpace
                        ' after each delete.
                        g_Blob.UpdateUserSpace(-1.0 * mydeleteSize)
                    End If
                Next
            Next
            For Each litem As ListViewItem In lsvDownloads.CheckedItems
                litem.Remove()
            Next
            lsvDownloads.Enabled = True


            'Get the latest list and update the fields
            CheckOnStorage()
            ' Calls the refresh handler directly so the list is rebuilt from storage after the
            ' removals.
            butDownloadRefresh_Click(butDownloadRefresh, New System.EventArgs)

        End If
        Me.Cursor = Cursors.Default


    End Sub

End Class
