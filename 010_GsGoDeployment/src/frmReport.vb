' Lets the user pick a form from the project's Forms folder, list the report files saved for it,
' and create or edit one report held in a DataSet. SetPublicBlob must run first, because it
' supplies the project ID and extends the base path that the report folders sit under. A form
' definition or saved report becomes m_ActiveDS, and ReportCreateTabs turns its group rows into
' tab pages. Each tab switch writes the previous tab's controls back through UpdateReportDS before
' rebuilding TableLayoutPanel1. SaveReport writes m_ActiveDS with its schema into the insp folder,
' raises ReportSaved and resets the view with ClearForm.
Imports System.Security.Cryptography
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.Storage
Imports GsGoInspLib
Imports System.IO
Imports System.Xml

''' <summary>
''' Shared state ties the methods together. m_ActiveDS holds the report rows, TabControl2 page Tags
''' hold row indexes into it, and TabControl2.Tag records which start row the panel currently shows.
''' </summary>
Public Class frmReport
    ''' <summary>
    ''' Set by the change events of every editable control that AddtoForm creates, through
    ''' FormValueChanged.
    ''' </summary>
    Private m_hasChanged As Boolean = False
    Private m_WebID As String = ""
    ''' <summary>
    ''' Header values are copied into the projectid, reportid and similar rows by LoadFormHeader.
    ''' NewReport and OpenReport create this object when it is still Nothing.
    ''' </summary>
    Private m_ReportHeader As GoReportHeaderEntity = Nothing

    Private m_ActiveForm As GoPFormEntity = Nothing
    ''' <summary>
    ''' The report being edited. Tab page Tags and panel rows are positions in Tables(0).Rows, so
    ''' the row order must not change while a report is open.
    ''' </summary>
    Private m_ActiveDS As DataSet = Nothing
    Private m_isMS4Form As Boolean = False
    Private m_IsPreview As Boolean = False
    Private m_ViewForm As Boolean = False

    ''' <summary>
    ''' SetPublicBlob appends the project ID to this path. Its insp subfolder holds unsent report
    ''' files and insp_sent holds sent ones.
    ''' </summary>
    Private g_RootWebIDPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo")
    ''' <summary>
    ''' Created with the form and kept off-screen by the constructor. Its Panel1 is moved between
    ''' that form and this one by the back-button and closing handlers.
    ''' </summary>
    Dim WithEvents m_Media As New frmBeldaTia
    Private g_RootData As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\GeoSync Go\Manager"
    ''' <summary>
    ''' Folder handed to the media dialogs. SetPublicBlob chooses it from the default location or
    ''' from the two stored preferences.
    ''' </summary>
    Private g_RootMediaMapFolder As String = ""


    Private g_LinkObject As LinkObject
    Private m_PubBlob As clsPublicBlob
    ''' <summary>
    ''' Raised only when IsPreview is True, in place of building the panel, with the selected tab
    ''' index and that tab's start row.
    ''' </summary>
    Friend Event ReportTabIndexChanged(ByVal argIndex As Integer, ByVal argRow As Integer)
    Friend Event BackButtonClicked()

    ''' <summary>
    ''' Raised after the report file has been written, with the DataSet that was saved.
    ''' </summary>
    Friend Event ReportSaved(ByVal argDS As DataSet)

    ''' <summary>
    ''' Stores the blob, creates the data and report folders, and picks the media folder. It appends
    ''' the project ID to g_RootWebIDPath, so it has to run before any report is listed, opened or
    ''' saved.
    ''' </summary>
    Friend Sub SetPublicBlob(ByVal argBlob As clsPublicBlob)
        m_PubBlob = argBlob

        ' Each group of folders sits in its own Try, so a failure here does not stop the later
        ' folders from being created.
        Try
            CreateFolder(g_RootData)

        Catch ex As Exception

        End Try

        Try

            CreateFolder(g_RootData + "\_Temp")

        Catch ex As Exception

        End Try


        ' Every later path under insp, insp_sent and Reports depends on this append.
        g_RootWebIDPath += "\" + argBlob.m_GoProjectID
        g_LinkObject = m_PubBlob.g_LinkObjet
        Dim Strout As String
        Try

            ' A failure creating insp skips insp_sent and Reports as well, since these three share
            ' one Try.
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "insp")
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "insp_sent")
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "Reports")

        Catch ex As Exception

        End Try

        Try
            Strout = ""
            ' The default media folder is the user's Documents folder plus fixed subfolders, then
            ' the GoUID, then LM, and each level is created as the path grows.
            g_RootMediaMapFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\GeoSync Go\GsGo"

            g_RootMediaMapFolder += "\" + argBlob.GoUID

            CreateFolder(g_RootMediaMapFolder)

            g_RootMediaMapFolder += "\LM"
            CreateFolder(g_RootMediaMapFolder)


            ' A stored RootMediaPath replaces the default root but keeps the same subfolders. For
            ' example, "D:\Media\" is trimmed to "D:\Media", and the folder ends as D:\Media plus
            ' the same subfolders, the GoUID and LM.
            If GetSetting("GalveRio", "Preferences", "RootMediaPath", "") <> "" Then
                Strout = GetSetting("GalveRio", "Preferences", "RootMediaPath", "").TrimEnd("\")

                CreateFolder(Strout + "\GeoSync Go")
                CreateFolder(Strout + "\GeoSync Go\GsGo")
                CreateFolder(Strout + "\GeoSync Go\GsGo\" & argBlob.GoUID)
                CreateFolder(Strout + "\GeoSync Go\GsGo\" & argBlob.GoUID & "\LM")
                g_RootMediaMapFolder = Strout + "\GeoSync Go\GsGo\" & argBlob.GoUID & "\LM"
            End If

            ' A stored RootMediaPathUser is checked last and wins over both earlier choices. It is
            ' used exactly as stored, with no folders created.
            If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") <> "" Then
                Strout = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                g_RootMediaMapFolder = Strout
            End If


        Catch ex As Exception

            MsgBox("error:" & ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' When True, ClearForm keeps the list panel collapsed and SaveReport skips refreshing the
    ''' report grid.
    ''' </summary>
    Friend Property ViewForm As Boolean
        Get
            Return m_ViewForm
        End Get
        Set(ByVal value As Boolean)
            m_ViewForm = value
        End Set
    End Property
    ''' <summary>
    ''' When True, a TabControl2 tab change only raises ReportTabIndexChanged and builds no
    ''' controls.
    ''' </summary>
    Public Property IsPreview As Boolean
        Get
            Return m_IsPreview
        End Get
        Set(ByVal value As Boolean)
            m_IsPreview = value
        End Set
    End Property

    ''' <summary>
    ''' Reloads the form list and selects the first form. That selection fires
    ''' ComboBox1_SelectedIndexChanged, which clears the editor and refreshes the grid for that
    ''' form.
    ''' </summary>
    Friend Sub SetReportHeader(ByVal argHeader As GoReportHeaderEntity)
        m_ReportHeader = argHeader
        ComboBox1.Items.Clear()
        GetForms()
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Shared handler for every editable control, so any edit marks the report as changed.
    ''' </summary>
    Private Sub FormValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_hasChanged = True
    End Sub
    'objects
    Friend Sub AddtoForm(ByVal argName As String, ByVal argType As String, ByVal argOptions As String, ByVal argValue As Object)
        ' Appends one row to TableLayoutPanel1, with a read-only label in column 0 and an editor
        ' chosen by argType in column 1. UpdateReportDS maps panel row n to DataSet row n plus the
        ' tab's start row, so callers must add exactly one row per DataSet row, in order. Any
        ' exception is swallowed, which leaves a partly built row.
        Debug.WriteLine(argName + " " + argType + " " + argOptions)
        Dim t As TextBox
        Dim c As ComboBox
        Dim b As Button
        Dim ch As CheckBox
        Dim dt As DateTimePicker

        Try

            With TableLayoutPanel1
                .RowCount += 1
                ' Group rows get a green banner reading "Group" as their label. Every other type
                ' shows the field name.
                If argType.ToLower <> "group" Then
                    t = New TextBox
                    t.ReadOnly = True
                    t.Text = argName
                    t.Dock = DockStyle.Top
                    t.Visible = True
                Else
                    t = New TextBox
                    t.ReadOnly = True
                    t.BorderStyle = BorderStyle.None
                    t.BackColor = Color.Green
                    t.Multiline = True
                    t.Height = 30
                    t.ForeColor = Color.White
                    t.Text = "Group"
                    t.Dock = DockStyle.Top
                    t.Visible = True
                End If
                ' Labels are read-only and skipped by Tab, so keyboard focus moves only between
                ' the editors.
                t.TabStop = False
                AddHandler t.TextChanged, AddressOf FormValueChanged
                .Controls.Add(t, 0, .RowCount - 1)

                Dim tp As String = argType.ToLower
                ' A type not listed below gets only a label. Column 1 then stays empty, and
                ' UpdateReportDS leaves that row's value untouched.
                Select Case tp
                    ' The stored value rides along in the button's Tag. UpdateReportDS handles
                    ' only text boxes, combo boxes and date pickers, so this row's value is never
                    ' written back.
                    Case "bmpbutton"
                        b = New Button
                        b.Text = "MCM/BMP Wizard..."
                        b.Visible = True
                        b.Dock = DockStyle.Top
                        b.ForeColor = Color.Black
                        b.FlatStyle = FlatStyle.Standard
                        b.UseVisualStyleBackColor = True
                        b.Height = t.Height
                        b.ImageAlign = ContentAlignment.MiddleLeft
                        .Controls.Add(b, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            b.Tag = argValue
                        End If

                    Case "guid" ' add GUID
                        t = New TextBox
                        t.ReadOnly = True
                        ' A stored value is kept. An empty one gets a fresh GUID, and
                        ' UpdateReportDS writes it back when the tab is left or the report is
                        ' saved.
                        If argValue IsNot Nothing AndAlso argValue.ToString <> "" Then
                            t.Text = argValue.ToString
                        Else
                            t.Text = Guid.NewGuid.ToString
                        End If
                        t.Dock = DockStyle.Top
                        t.Visible = True
                        .Controls.Add(t, 1, .RowCount - 1)

                    Case "yesno"

                        c = New ComboBox
                        c.Dock = DockStyle.Top
                        ' A leading comma in the options makes the list closed to typing, for
                        ' example ",". Otherwise the user may type any text.
                        If argOptions.StartsWith(",") Then
                            c.DropDownStyle = ComboBoxStyle.DropDownList
                        Else
                            c.DropDownStyle = ComboBoxStyle.DropDown
                        End If
                        Dim v As New cValue
                        v.Display = "Yes"
                        v.Value = "Yes"
                        c.Items.Add(v)
                        v = New cValue
                        v.Display = "No"
                        v.Value = "No"
                        c.Items.Add(v)


                        c.BackColor = Color.LightBlue
                        c.DisplayMember = "Display"
                        c.ValueMember = "Value"
                        AddHandler c.TextChanged, AddressOf FormValueChanged
                        AddHandler c.SelectedIndexChanged, AddressOf FormValueChanged
                        c.Visible = True
                        .Controls.Add(c, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then

                            ' The stored value is applied as text. UpdateReportDS later saves
                            ' either the selected item's Value or this text.
                            c.Text = argValue.ToString
                        End If
                    ' Read-only, but still a TextBox, so UpdateReportDS writes its text back
                    ' unchanged.
                    Case "header"
                        t = New TextBox
                        t.ReadOnly = True
                        t.Multiline = False
                        t.Dock = DockStyle.Top
                        t.Visible = True
                        .Controls.Add(t, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            t.Text = argValue.ToString
                        End If


                    ' The banner is a TextBox holding the group name, so UpdateReportDS also
                    ' writes that name into the group row's value.
                    Case "group"
                        t = New TextBox
                        t.ReadOnly = True
                        t.BorderStyle = BorderStyle.None
                        t.BackColor = Color.Green
                        t.Multiline = True
                        t.Height = 30
                        t.TextAlign = HorizontalAlignment.Center
                        t.ForeColor = Color.White
                        t.Text = argName
                        t.Dock = DockStyle.Top
                        t.Visible = True
                        t.TabStop = False
                        .Controls.Add(t, 1, .RowCount - 1)


                    Case "text"
                        ' With no options the field is a free text box. With options it becomes a
                        ' combo box.
                        If argOptions = "" Then
                            t = New TextBox
                            t.ReadOnly = False
                            t.Text = ""
                            t.Dock = DockStyle.Top
                            t.Visible = True
                            AddHandler t.TextChanged, AddressOf FormValueChanged
                            .Controls.Add(t, 1, .RowCount - 1)
                            If argValue IsNot Nothing Then
                                t.Text = argValue.ToString
                            End If
                        Else
                            c = New ComboBox
                            c.Dock = DockStyle.Top
                            If argOptions.StartsWith(",") Then
                                c.DropDownStyle = ComboBoxStyle.DropDownList
                            Else
                                c.DropDownStyle = ComboBoxStyle.DropDown
                            End If
                            c.BackColor = Color.Wheat

                            ' Entries are split on commas, and each entry is "value;display" or a
                            ' single word used as both. For example, ",A;Alpha,B" gives a closed
                            ' list with Alpha (value A) and B (value B). The empty entry before
                            ' the first comma is skipped.
                            Dim opt() = argOptions.Split(",")
                            For Each a In opt
                                If a <> "" Then
                                    Dim x As New cValue
                                    Dim r() = a.Split(";")
                                    If r.Length > 1 Then
                                        x.Display = r(1).Trim
                                        x.Value = r(0).Trim
                                    Else
                                        x.Display = r(0).Trim
                                        x.Value = r(0).Trim

                                    End If
                                    c.Items.Add(x)
                                End If
                            Next

                            c.DisplayMember = "Display"
                            c.ValueMember = "Value"
                            AddHandler c.TextChanged, AddressOf FormValueChanged
                            AddHandler c.SelectedIndexChanged, AddressOf FormValueChanged
                            c.Visible = True
                            .Controls.Add(c, 1, .RowCount - 1)
                            If argValue IsNot Nothing Then

                                c.Text = argValue.ToString
                            End If
                        End If

                    Case "date"
                        dt = New DateTimePicker
                        dt.Dock = DockStyle.Top
                        ' Defaults to the current time. The picker is already in the panel when
                        ' the stored value is converted, so a value that CDate cannot parse leaves
                        ' it at now and ends AddtoForm through the catch.
                        dt.Value = Date.Now
                        dt.Visible = True
                        AddHandler dt.TextChanged, AddressOf FormValueChanged
                        .Controls.Add(dt, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            dt.Value = CDate(argValue.ToString)
                        End If


                    ' A 100-pixel multi-line box with word wrap and a vertical scroll bar for
                    ' longer notes.
                    Case "comment"
                        t = New TextBox
                        t.Multiline = True
                        t.Height = 100
                        t.ScrollBars = ScrollBars.Vertical
                        t.Visible = True
                        t.WordWrap = True
                        t.Dock = DockStyle.Top
                        AddHandler t.TextChanged, AddressOf FormValueChanged
                        .Controls.Add(t, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            t.Text = argValue.ToString
                        End If
                End Select


            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Flattens m_ActiveDS into a two-column Field/Value table, with DBNull values turned into "".
    ''' Field comes from each row's column 0. MUIDG receives the value of the row whose field is
    ''' "reportid". The result is Nothing when no report is loaded or any step throws.
    ''' </summary>
    Private Function GetPrintActiveDS(ByRef MUIDG As String) As DataSet
        Try
            Dim result As DataSet = Nothing
            Dim printDS As DataSet = Nothing
            Dim rw As DataRow
            Dim rx As DataRow
            Dim loadStatus = 0
            If m_ActiveDS IsNot Nothing Then
                printDS = New DataSet
                printDS.Tables.Add("results")
                printDS.Tables(0).Columns.Add("Field", GetType(String))
                printDS.Tables(0).Columns.Add("Value", GetType(String))
                For Each rw In m_ActiveDS.Tables(0).Rows
                    rx = printDS.Tables(0).Rows.Add()
                    rx(0) = rw(0)
                    If Not (IsDBNull(rw("value"))) Then
                        rx(1) = rw("value")
                    Else
                        rx(1) = ""
                    End If
                    'Get MUID for Graphics
                    If rx(0).ToString.ToLower = "reportid" Then
                        MUIDG = rx(1)
                    End If
                Next
            End If
            Return printDS
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Appends one entry per form found in the project's Forms folder and does not clear the list
    ''' first. It needs m_PubBlob from SetPublicBlob; without it, the error lands in the message
    ''' box.
    ''' </summary>
    Friend Sub GetForms()
        Try
            Dim c As New clsPublicBlob
            ComboBox1.DisplayMember = "FormName"
            Dim forms = c.GetListofForms(IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\") + m_PubBlob.m_GoProjectID + "\Forms")
            Dim v As objForm
            For Each v In forms
                ComboBox1.Items.Add(v.GoForm)
            Next



        Catch ex As Exception
            MsgBox("Error GetForms: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up argField in the first table of the linked object's data. It returns "" when there
    ''' is no linked data or the lookup throws, so prefill never fails a form.
    ''' </summary>
    Private Function GetPrefillValue(ByVal argField As String) As String
        Try
            If g_LinkObject.ds IsNot Nothing Then
                Dim p As New clsPublicBlob()
                Return p.GetXMLValue2(g_LinkObject.ds.Tables(0), argField)
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Sets the value of every row whose "field" column matches argField, ignoring case, and
    ''' accepts the changes. It edits ds in place and returns the same instance. A missing field
    ''' changes nothing, and Nothing is stored as "".
    ''' </summary>
    Private Function SetReportDSValuebyField(ByVal ds As DataSet, ByVal argField As String, ByVal argValue As String) As DataSet
        Try
            If argValue Is Nothing Then argValue = ""
            Dim r As DataRow
            For Each r In ds.Tables(0).Rows
                If r("field").ToString.ToLower = argField.ToLower Then
                    r("value") = argValue
                End If
            Next
            ds.AcceptChanges()
            Return ds
        Catch ex As Exception
            Return ds

        End Try
    End Function

    ''' <summary>
    ''' Same as SetReportDSValuebyField but matches on the "key" column. Duplicate keys all receive
    ''' the value. All UpdateReportDS and header writes go through this method.
    ''' </summary>
    Private Function SetReportDSValue(ByVal ds As DataSet, ByVal argKey As String, ByVal argValue As String) As DataSet
        Try
            If argValue Is Nothing Then argValue = ""
            Dim r As DataRow
            For Each r In ds.Tables(0).Rows
                If r("key").ToString.ToLower = argKey.ToLower Then
                    r("value") = argValue
                End If
            Next
            ds.AcceptChanges()
            Return ds
        Catch ex As Exception
            Return ds

        End Try
    End Function
    ''' <summary>
    ''' Copies the ten header properties into rows keyed projectid through lastupdated. A form
    ''' definition that lacks one of these keys simply does not get that value.
    ''' </summary>
    Private Function LoadFormHeader(ByVal ds As DataSet) As DataSet

        Try
            If m_ReportHeader IsNot Nothing Then
                With m_ReportHeader
                    SetReportDSValue(ds, "projectid", .ProjectID)
                    SetReportDSValue(ds, "reportid", .ReportID)
                    SetReportDSValue(ds, "deviceid", .DeviceID)
                    SetReportDSValue(ds, "linkid", .LinkID)
                    SetReportDSValue(ds, "linkinfo", .LinkInfo)
                    SetReportDSValue(ds, "gpsinfo", .GPSInfo)
                    SetReportDSValue(ds, "formid", .FormID)
                    SetReportDSValue(ds, "latitude", .Latitude)
                    SetReportDSValue(ds, "longitude", .Longitude)
                    SetReportDSValue(ds, "lastupdated", .LastUpdated)


                End With
            End If
            ds.AcceptChanges()
            Return ds
        Catch ex As Exception
            Return ds

        End Try

    End Function

    ''' <summary>
    ''' Directory.CreateDirectory also creates missing parent folders and succeeds when the folder
    ''' already exists, so True only means the folder is now there. Any failure returns False.
    ''' </summary>
    Private Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid from the report files in insp or insp_sent, depending on the selected
    ''' TabControl1 page. Only files whose formid matches the active form are kept. The grid has
    ''' LastUpdated and _Name columns, then one column per non-group field. Each file is read in its
    ''' own Try, so one bad file does not stop the scan.
    ''' </summary>
    Private Sub RefreshSentUnsentReports()

        Try
            Dim r As New DataSet
            Dim rr As New DataSet
            Dim c As New clsPublicBlob
            ' With no form selected, the method returns and the grid keeps its contents.
            If m_ActiveForm Is Nothing Then Exit Sub
            Dim dt As DataTable = rr.Tables.Add
            dt.Columns.Add("LastUpdated", GetType(DateTime))
            dt.Columns.Add("_Name", GetType(String))


            ' CreateDirectory does nothing for an existing folder, so GetFiles below does not fail
            ' on a first run.
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "insp_sent")
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "insp")

            Dim fl() As String = Nothing
            ' On a page that is neither sent nor unsent, fl stays Nothing. The loop then throws
            ' into the outer catch and the grid is not rebuilt.
            If TabControl1.SelectedTab.Name = "sent" Then

                fl = System.IO.Directory.GetFiles(CheckforSlash(g_RootWebIDPath) + "insp_sent")

            ElseIf TabControl1.SelectedTab.Name = "unsent" Then

                fl = System.IO.Directory.GetFiles(CheckforSlash(g_RootWebIDPath) + "insp")
            End If
            For Each fs As String In fl
                Dim fn As String
                Dim fp As String
                ' Splits the full path. A path with no separator leaves fn as Nothing, and the
                ' catch for that file skips it.
                GetFileName(fs, fn, fp)
                Try
                ' Only files ending in .goreport.xml are read, matching the names SaveReport
                ' writes.
                If fn.ToLower.EndsWith(".goreport.xml") Then
                    r = New DataSet


                    r.ReadXml(fs)
                    If r.Tables.Count <> 0 Then
                        Dim formid As String = c.GetXMLValue2(r.Tables(0), "formid")
                        ' Both ids are compared lower-cased.
                        If formid.ToLower = m_ActiveForm.FormID.ToLower Then
                            Dim row = dt.Rows.Add()
                            row(1) = fn


                            ' The text is converted into the DateTime column. If it does not
                            ' convert, the rest of this file is skipped and the row keeps only its
                            ' file name.
                            row(0) = c.GetXMLValue2(r.Tables(0), "lastupdated")
                            'Add Columns
                            If rr.Tables(0).Columns.Count = 2 Then
                                Dim rw As DataRow
                                For Each rw In r.Tables(0).Rows
                                    If rw(2).ToString.ToLower <> "group" Then
                                        rr.Tables(0).Columns.Add(rw(0), GetType(String))
                                    End If
                                Next
                            End If
                            Dim rx As DataRow
                            For Each rx In r.Tables(0).Rows
                                If rx(2).ToString.ToLower <> "group" Then
                                    ' A field missing from the columns built earlier throws, and
                                    ' the row keeps the values filled before it.
                                    row(rx(0)) = rx("value")
                                End If

                            Next

                        End If

                    End If
                    r.Dispose()
                    r = Nothing
                End If
                Catch exFile As Exception
                    Debug.WriteLine(exFile.Message)
                End Try
            Next

            DataGridView1.DataSource = Nothing
            DataGridView1.Columns.Clear()
            DataGridView1.Rows.Clear()

            DataGridView1.DataSource = rr.Tables(0)
            ' Sorting the DateTime column in descending order puts the newest report first.
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Scans backwards for the last slash or backslash. For example, "C:\a\b.xml" has its last
    ''' backslash at position 5, giving the name "b.xml" and the path "C:\a\". Without a separator,
    ''' neither ByRef argument is assigned.
    ''' </summary>
    Private Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Try


            Dim l As Integer = Len(fName)
            For i = l To 1 Step -1
                If Mid(fName, i, 1) = "\" OrElse Mid(fName, i, 1) = "/" Then
                    ReturnName = Mid(fName, i + 1)
                    ReturnPath = fName.Substring(0, i)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub RefreshSavedReports()

    End Sub

    ''' <summary>
    ''' Reduces TabControl2 to one page named "header", then adds a page for each group row it
    ''' reads. Each page's Tag is the row index where its section starts, and reading stops at the
    ''' first header row.
    ''' </summary>
    Private Sub ReportCreateTabs(ByVal argDS As DataSet)
        Try
            Dim rd = argDS.Tables(0).CreateDataReader
            Dim tabindex As Integer = 0
            Dim intTabs As Integer = 0
            intTabs = TabControl2.TabPages.Count
            ' The last page survives and moves to index 0, and the first RowCount-1 pages are
            ' removed. Group pages are then appended after it, so the first group tab sits at
            ' index 1.
            TableLayoutPanel1.Parent = TabControl2.TabPages(intTabs - 1)
            TabControl2.TabPages(intTabs - 1).Name = "header"
            TabControl2.TabPages(intTabs - 1).Text = "Header"
            For i = 1 To intTabs - 1
                TabControl2.TabPages.RemoveAt(0)
            Next
            TabControl2.Enabled = True
            TabControl2.Visible = True

            tabindex = 0
            ' Example: rows 0 group A, 3 group B and 5 header give tab A Tag 0, tab B Tag 3 and
            ' Header Tag 5. Column 0 is the page key and column 1 its caption. A repeated key
            ' finds the first page, so the second page keeps no Tag.
            Do While rd.Read
                Select Case rd(2).ToString.ToLower
                    Case "group"
                        TabControl2.TabPages.Add(rd(0), rd(1))
                        TabControl2.TabPages(rd(0)).Tag = tabindex

                    Case "header"
                        TabControl2.TabPages("header").Tag = tabindex
                        ' Group rows after the first header row get no tab page.
                        Exit Do
                End Select
                tabindex += 1
            Loop
            ' Selecting index 1 fires TabControl2_SelectedIndexChanged, which builds the panel for
            ' the first group.
            TabControl2.SelectedIndex = 1

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a new report from the form definition XML. A value column is added, each field is
    ''' prefilled from the linked object, the header is merged, and the tabs are created.
    ''' </summary>
    Friend Sub FillForm(ByVal argF As GoPFormEntity)

        Try
            Dim def As New DataSet
            Dim sr As New System.IO.StringReader(argF.FormDefinition)
            def.ReadXml(sr)
            'add value column
            def.Tables(0).Columns.Add("value", GetType(String))
            For Each r As DataRow In def.Tables(0).Rows
                Dim v As String
                v = ""
                ' Column 0 is the field name passed to the prefill lookup.
                v = GetPrefillValue(r(0))
                r("value") = v
            Next
            def.AcceptChanges()
            ' m_ActiveDS must be set before ReportCreateTabs, because the tab change that it
            ' triggers reads m_ActiveDS. LoadFormHeader edits this same instance.
            m_ActiveDS = def
            def = LoadFormHeader(def)
            ReportCreateTabs(def)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Loads a report saved by SaveReport as the active DataSet. Stored values are kept, with no
    ''' prefill or header merge. Only RowKey and FormID of the existing m_ReportHeader are refreshed
    ''' from the file, so m_ReportHeader must not be Nothing.
    ''' </summary>
    Friend Sub FillFormwithSavedReport(ByVal argF As GoPFormEntity, ByVal argXMLFile As String)

        Try

            Dim def As New DataSet
            ' ReadSchema restores the column types that SaveReport wrote with WriteSchema.
            def.ReadXml(argXMLFile, XmlReadMode.ReadSchema)
            m_ActiveDS = def


            Dim p As New clsPublicBlob()
            m_ReportHeader.RowKey = p.GetXMLValue2(def.Tables(0), "reportid")
            m_ReportHeader.FormID = p.GetXMLValue2(def.Tables(0), "formid")
            Dim rd = def.Tables(0).CreateDataReader
            ReportCreateTabs(def)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns to list mode. Buttons are reset, TabControl2 is cut down to its Header page and
    ''' hidden, and the panel is emptied. The Send button is enabled only on the unsent page.
    ''' TabControl2 must have at least one page.
    ''' </summary>
    Friend Sub ClearForm()
        TabControl1.Enabled = True
        DataGridView1.Enabled = True
        ' In view mode the list side stays collapsed.
        SplitContainer1.Panel2Collapsed = m_ViewForm
        butSave.Enabled = False
        butLinkedMedia.Enabled = False
        butPrint.Enabled = False
        If TabControl1.SelectedTab.Name = "unsent" Then
            butSendReport.Enabled = True
        Else
            butSendReport.Enabled = False
        End If
        butNewReport.Enabled = True

        Dim fc As Integer = 0
        Dim intTabs As Integer = 0
        ' Clearing the Tag stops the next tab change from writing this emptied panel back into
        ' m_ActiveDS.
        TabControl2.Tag = Nothing
        TabControl2.Enabled = False
        TabControl2.Visible = False
        ' Pending window messages are handled before the pages are removed.
        Application.DoEvents()
        intTabs = TabControl2.TabPages.Count
        TableLayoutPanel1.Parent = TabControl2.TabPages(intTabs - 1)
        TabControl2.TabPages(intTabs - 1).Name = "header"
        TabControl2.TabPages(intTabs - 1).Text = "Header"

        For i = 1 To intTabs - 1
            TabControl2.TabPages.RemoveAt(0)
        Next


        ' The panel is hidden while it is emptied, and RowCount 0 lets AddtoForm start again from
        ' the first row.
        With TableLayoutPanel1
            .Visible = False
            .Controls.Clear()
            .RowCount = 0
            .Visible = True


        End With
    End Sub
    ''' <summary>
    ''' Entry point for opening a report file from outside. It selects the form whose FormName
    ''' matches, ignoring case, and opens the file in a locked, list-less view. If no name matches,
    ''' OpenReport uses whatever form is already selected, or does nothing when none is.
    ''' </summary>
    Friend Sub OpenExistingReport(ByVal argFM As GoPFormEntity, ByVal argXMLFile As String)
        Try
            GetForms()


            Dim form As Object
            For Each form In ComboBox1.Items
                ' Items are read late-bound through formname, so any item type that has that
                ' member works here.
                If form.formname.tolower = argFM.FormName.ToLower Then
                    ComboBox1.SelectedItem = form
                End If
            Next


            ' Selecting a form above already cleared the editor. ClearForm runs again before the
            ' list side is disabled.
            ClearForm()
            butPrint.Enabled = True
            TabControl1.Enabled = False
            DataGridView1.Enabled = False
            SplitContainer1.Panel2Collapsed = True
            OpenReport(argXMLFile)
            TabControl2.Visible = True
            ' After TabControl2 is made visible, the panel for the selected tab is rebuilt.
            ' Because ReportCreateTabs set TabControl2.Tag, the panel is first written back to
            ' m_ActiveDS.
            TabControl2_SelectedIndexChanged(TabControl2, New EventArgs)
            TableLayoutPanel1.Visible = True

        Catch ex As Exception
            MsgBox("Error Open Existing Report " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The list is reloaded each time it opens. Clearing the items resets the selection, which
    ''' fires SelectedIndexChanged with no selected item.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        Me.Cursor = Cursors.WaitCursor
        Try
            ComboBox1.Items.Clear()
            GetForms()


        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' The guard handles the empty selection that clearing the list produces.
        If (ComboBox1.SelectedItem IsNot Nothing) Then
            ClearForm()
            Dim form As GoPFormEntity
            form = ComboBox1.SelectedItem
            m_ActiveForm = form
            m_isMS4Form = False

            ' Refreshes the grid for the newly selected form according to the TabControl1 page in
            ' view.
            Select Case TabControl1.SelectedTab.Name
                Case "sent"
                    butSendReport.Enabled = False
                    RefreshSentUnsentReports()
                Case "unsent"
                    butSendReport.Enabled = True
                    RefreshSentUnsentReports()
                Case "saved"
                    butSendReport.Enabled = False
                    DataGridView1.DataSource = Nothing
                    DataGridView1.Rows.Clear()
                    DataGridView1.Columns.Clear()
                    RefreshSavedReports()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Copies the panel's editors back into m_ActiveDS. Panel row rw maps to DataSet row rw +
    ''' argStartRow, and its "key" value names the field. Rows whose column 1 holds another kind of
    ''' control, or nothing, are left as they are.
    ''' </summary>
    Private Sub UpdateReportDS(ByVal argStartRow As Integer)

        'Update m_ActiveDS from controls
        Try
            Dim rw As Integer = 0
            With TableLayoutPanel1
                For rw = 0 To .RowCount - 1
                    Dim key As String = m_ActiveDS.Tables(0).Rows(rw + argStartRow).Item("key")
                    Dim ctl As Control = .GetControlFromPosition(1, rw)
                    ' This covers the read-only guid, header and group boxes as well, so their
                    ' shown text is stored.
                    If TypeOf ctl Is TextBox _
                        Then
                        SetReportDSValue(m_ActiveDS, key, ctl.Text)

                    End If
                    If TypeOf ctl Is ComboBox Then
                        Dim c As ComboBox = ctl

                        ' A chosen item stores its Value rather than its Display. For example,
                        ' picking "Alpha" from option "A;Alpha" stores "A", while text the user
                        ' typed is stored as typed.
                        Dim v As cValue = c.SelectedItem
                        If v IsNot Nothing Then

                            SetReportDSValue(m_ActiveDS, key, v.Value)
                        Else
                            SetReportDSValue(m_ActiveDS, key, c.Text)

                        End If
                    End If

                    If TypeOf ctl Is DateTimePicker Then
                        Dim d As DateTimePicker = ctl
                        ' Stored as text in the current culture's date format.
                        SetReportDSValue(m_ActiveDS, key, d.Value.ToString)
                    End If


                Next
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the report file, notifies listeners, refreshes the grid unless in view mode, and
    ''' returns to list mode. Errors are shown in a message box, and the form is not cleared in that
    ''' case.
    ''' </summary>
    Private Sub SaveReport()
        Try
            ' Edits are normally written back only on a tab change. Without this call, changes on
            ' the open tab would be lost.
            UpdateReportDS(CInt(TabControl2.SelectedTab.Tag))
            ' The UTC save time goes into lastupdated, and RefreshSentUnsentReports later converts
            ' it into the grid's DateTime column.
            SetReportDSValue(m_ActiveDS, "lastupdated", Date.Now.ToUniversalTime.ToString)
            ' The file is named after the header's ReportID, so saving the same report again
            ' overwrites its earlier file in insp.
            Dim fname As String = CheckforSlash(g_RootWebIDPath) + "insp\" + m_ReportHeader.ReportID + ".goreport.xml"
            m_ActiveDS.WriteXml(fname, XmlWriteMode.WriteSchema)

            RaiseEvent ReportSaved(m_ActiveDS)

            If Not m_ViewForm Then
                Select Case TabControl1.SelectedTab.Name
                    Case "sent"
                        butSendReport.Enabled = False
                        RefreshSentUnsentReports()
                    Case "unsent"
                        butSendReport.Enabled = True
                        RefreshSentUnsentReports()

                    Case "saved"
                        butSendReport.Enabled = False
                        DataGridView1.DataSource = Nothing
                        DataGridView1.Rows.Clear()
                        DataGridView1.Columns.Clear()
                        RefreshSavedReports()
                End Select
            End If
            ClearForm()

        Catch ex As Exception
            MsgBox("Error SaveReport: " + ex.Message)
        End Try

    End Sub
    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click

        SaveReport()

    End Sub
    ''' <summary>
    ''' Starts a report for the selected form. If no header exists yet, one is created with blank
    ''' link and GPS fields and coordinates "0". An existing header keeps its link, GPS and
    ''' coordinate values and gets a new RowKey, project, form and device.
    ''' </summary>
    Private Sub NewReport()
        Try
            If ComboBox1.SelectedItem IsNot Nothing Then
                ClearForm()

                Dim form As GoPFormEntity
                form = ComboBox1.SelectedItem
                m_ActiveForm = form
                If m_ReportHeader Is Nothing Then
                    m_ReportHeader = New GoReportHeaderEntity
                    With m_ReportHeader
                        .RowKey = Guid.NewGuid.ToString
                        .PartitionKey = m_PubBlob.m_GoProjectID
                        .LinkID = ""
                        .LinkInfo = ""
                        .GPSInfo = ""
                        .Latitude = "0"
                        .Longitude = "0"
                        .LastUpdated = ""
                        .FormID = form.FormID
                        ' Device IDs are "xg-" plus the lower-cased computer name, so a machine
                        ' named WS01 gives "xg-ws01".
                        .DeviceID = "xg-" + My.Computer.Name.ToLower
                    End With
                Else
                    With m_ReportHeader
                        .RowKey = Guid.NewGuid.ToString
                        .PartitionKey = m_PubBlob.m_GoProjectID
                        .FormID = form.FormID
                        .DeviceID = "xg-" + My.Computer.Name.ToLower
                    End With
                End If

                FillForm(form)

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Prepares the header in the same way as NewReport, then loads the saved file.
    ''' FillFormwithSavedReport replaces the new RowKey and FormID with the values stored in the
    ''' file.
    ''' </summary>
    Private Sub OpenReport(ByVal argXMLFile As String)
        Try
            If ComboBox1.SelectedItem IsNot Nothing Then

                Dim form As GoPFormEntity
                form = ComboBox1.SelectedItem
                m_ActiveForm = form
                If m_ReportHeader Is Nothing Then
                    m_ReportHeader = New GoReportHeaderEntity
                    With m_ReportHeader
                        .RowKey = Guid.NewGuid.ToString
                        .PartitionKey = m_PubBlob.m_GoProjectID
                        .LinkID = ""
                        .LinkInfo = ""
                        .GPSInfo = ""
                        .Latitude = "0"
                        .Longitude = "0"
                        .LastUpdated = ""
                        .FormID = form.FormID
                        .DeviceID = "xg-" + My.Computer.Name.ToLower
                    End With
                Else
                    With m_ReportHeader
                        .RowKey = Guid.NewGuid.ToString
                        .PartitionKey = m_PubBlob.m_GoProjectID
                        .FormID = form.FormID
                        .DeviceID = "xg-" + My.Computer.Name.ToLower
                    End With
                End If

                ' Creating a new report is blocked while this one is open, and saving and linked
                ' media become available.
                FillFormwithSavedReport(form, argXMLFile)
                butNewReport.Enabled = False
                butSave.Enabled = True
                butLinkedMedia.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens a blank report for editing. The list side is collapsed, and linked media stays off for
    ''' the new report.
    ''' </summary>
    Private Sub butNewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNewReport.Click

        NewReport()
        butSave.Enabled = True
        butLinkedMedia.Enabled = False
        SplitContainer1.Panel2Collapsed = True
        butNewReport.Enabled = False
    End Sub

    Private Function FillReportObject(ByVal argDS As DataSet, ByVal argRep As GoReportEntity) As GoReportEntity
        Try

            Dim r As DataRow
            With argRep
                For Each r In argDS.Tables(0).Rows
                    Dim k As String = r("key").ToString.ToLower
                    Select Case k
                        Case "col1"
                        Case "col2"
                        Case "col3"
                        Case "col4"
                        Case "col5"
                        Case "col6"
                        Case "col7"
                        Case "col8"
                        Case "col9"
                        Case "col10"
                        Case "col11"
                        Case "col12"
                        Case "col13"
                        Case "col14"
                        Case "col15"
                        Case "col16"
                        Case "col17"
                        Case "col18"
                        Case "col19"
                        Case "col20"

                    End Select
                Next
            End With
        Catch ex As Exception

        End Try
    End Function

    Private Sub SendReports()

    End Sub
    Private Function SendReport(ByVal argDS As DataSet) As Boolean

    End Function

    ''' <summary>
    ''' Clears the editor, runs the send step, then rescans the report files for the selected page.
    ''' </summary>
    Private Sub butSendReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSendReport.Click
        Try
            ClearForm()
            SendReports()
            RefreshSentUnsentReports()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the report in the grid's current row from the folder that matches the selected page.
    ''' With no current cell, the catch ends the click after the form has already been cleared.
    ''' </summary>
    Private Sub butOpenReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpenReport.Click
        Try
            ClearForm()
            TabControl1.Enabled = False
            DataGridView1.Enabled = False
            SplitContainer1.Panel2Collapsed = True
            Dim r As DataGridViewRow
            Dim rr As GoReportEntity
            Dim row As Integer = DataGridView1.CurrentCell.RowIndex
            r = DataGridView1.Rows(row)
            If TabControl1.SelectedTab.Name = "sent" Then
                ' Cell 1 is the _Name column that RefreshSentUnsentReports fills with the file
                ' name.
                Dim f1 As String = CheckforSlash(g_RootWebIDPath) + "insp_sent\" & r.Cells(1).Value
                OpenReport(f1)


            ElseIf TabControl1.SelectedTab.Name = "unsent" Then
                Dim f1 As String = CheckforSlash(g_RootWebIDPath) + "insp\" & r.Cells(1).Value
                OpenReport(f1)


            Else
                Exit Sub

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds a trailing backslash unless one is already there, so "C:\x" becomes "C:\x\" and "C:\x\"
    ''' stays unchanged.
    ''' </summary>
    Friend Function CheckforSlash(ByVal argPath As String) As String
        On Error Resume Next
        If argPath.EndsWith("\") Then Return argPath
        argPath = argPath + "\"
        Return argPath
    End Function

    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClear.Click
        ClearForm()
    End Sub


    Private Sub butGetGPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetGPS.Click

    End Sub

    ''' <summary>
    ''' After the designer setup, hides the back and MCM/BMP buttons, drops the saved page so only
    ''' the sent and unsent lists remain, and parks the media form off-screen and out of the
    ''' taskbar.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        butBack.Visible = False
        butMCMBMP.Visible = False
        TabControl1.TabPages.RemoveByKey("saved")

        m_Media.ShowInTaskbar = False
        m_Media.Left = -10000

    End Sub

    ''' <summary>
    ''' Moves the single grid onto the newly selected page, then refills it for that page.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            DataGridView1.Parent = TabControl1.SelectedTab
            DataGridView1.Dock = DockStyle.Fill
            Select Case TabControl1.SelectedTab.Name
                Case "sent"
                    butSendReport.Enabled = False
                    RefreshSentUnsentReports()
                Case "unsent"
                    butSendReport.Enabled = True
                    RefreshSentUnsentReports()
                Case "saved"
                    butSendReport.Enabled = False
                    DataGridView1.DataSource = Nothing
                    DataGridView1.Rows.Clear()
                    RefreshSavedReports()
            End Select
        Catch ex As Exception

        End Try


    End Sub

    Private Sub butMCMBMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMCMBMP.Click

    End Sub

    ''' <summary>
    ''' Preview mode only reports the change. Otherwise the previous tab is written back,
    ''' TabControl2.Tag is set to the new start row, and the panel is rebuilt from that row up to
    ''' where the section ends.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        ''look at m_activeDS for fields to display by selected tab

        Try

            If m_IsPreview Then
                RaiseEvent ReportTabIndexChanged(TabControl2.SelectedIndex, CInt(TabControl2.SelectedTab.Tag))
            Else
                ' Tag is Nothing right after ClearForm, so nothing stale is written back on the
                ' first switch.
                If TabControl2.Tag IsNot Nothing Then
                    UpdateReportDS(CInt(TabControl2.Tag))
                End If

                Dim SelIndex As Integer = TabControl2.SelectedIndex
                Dim StartRow As Integer = TabControl2.SelectedTab.Tag
                TabControl2.Tag = StartRow
                Dim ds As DataSet = m_ActiveDS
                Dim t As DataTable = ds.Tables(0)
                ' The one panel is moved onto whichever page is selected.
                TableLayoutPanel1.Parent = TabControl2.SelectedTab
                With TableLayoutPanel1
                    .Visible = False
                    .Controls.Clear()
                    .RowCount = 0
                    .Visible = True
                End With
                ' The panel stays hidden while its rows are added.
                TableLayoutPanel1.Visible = False

                Dim rc As Integer = t.Rows.Count
                Dim rw As Integer = 0
                ' Example with groups at rows 0 and 3 and a header at 5: selecting tab B (Tag 3)
                ' adds row 3 and row 4, then stops at the header row. Selecting Header (index 0,
                ' Tag 5) adds row 5 and every following row until the next group row.
                For Each r In t.Rows
                    ' Missing options become "", so AddtoForm's string checks do not meet DBNull.
                    ' This also changes m_ActiveDS itself.
                    If IsDBNull(r(3)) Then r(3) = ""
                    If rw = StartRow Then
                        If r(2).ToString.ToLower = "list" Then
                            AddtoForm(r(1), "text", r(0).Value, r("value"))
                        Else
                            AddtoForm(r(1), r(2), r(3), r("value"))
                        End If

                    Else
                        If rw > StartRow Then
                            Select Case r(2).ToString.ToLower
                                ' A group row starts the next tab's section, so the walk ends
                                ' here.
                                Case "group"
                                    Exit For
                                Case "header"
                                    ' SelIndex is the newly selected index. Index 0 is the Header
                                    ' page left by ReportCreateTabs, so further header rows are
                                    ' shown only there.
                                    If SelIndex = 0 Then
                                        If r(2).ToString.ToLower = "list" Then
                                            AddtoForm(r(0), "text", r(3), r("value"))
                                        Else
                                            AddtoForm(r(0), r(2), r(3), r("value"))
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Case Else
                                    If r(2).ToString.ToLower = "list" Then
                                        AddtoForm(r(1), "text", r(3), r("value"))
                                    Else
                                        AddtoForm(r(1), r(2), r(3), r("value"))
                                    End If
                            End Select
                        End If

                    End If

                    rw += 1
                Next
                ' Busy-waits 200 ms on the UI thread before the panel is shown.
                Dim sw As New System.Diagnostics.Stopwatch()
                sw.Start()
                Do While sw.ElapsedMilliseconds < 200

                Loop
                sw.Stop()


                TableLayoutPanel1.Visible = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub butScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScript.Click

    End Sub

    ''' <summary>
    ''' Resets the editor, then lets the host react through BackButtonClicked.
    ''' </summary>
    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click
        ClearForm()
        RaiseEvent BackButtonClicked()
    End Sub

    ''' <summary>
    ''' Opens the media dialog on the media folder, listing files for the report's ReportID.
    ''' </summary>
    Private Sub butLinkedMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLinkedMedia.Click
        Dim m As New frmGoMedia
        m.m_MediaPth = g_RootMediaMapFolder
        m.GetMediaFiles(m_ReportHeader.ReportID)
        m.ShowDialog()
        m.Dispose()
        m = Nothing


    End Sub
    ''' <summary>
    ''' Moves Panel1 back into the media form and restores this form's toolbar, tabs and form list.
    ''' </summary>
    Private Sub m_Media_BackButtonClicked() Handles m_Media.BackButtonClicked
        m_Media.Panel1.Parent = m_Media
        ToolStrip1.Visible = True
        TabControl2.Visible = True
        ComboBox1.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves Panel1 into panLayout before the media form is closed and disposed. Setting the
    ''' WithEvents field to Nothing detaches its handlers.
    ''' </summary>
    Private Sub frmReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_Media IsNot Nothing Then
            m_Media.Panel1.Parent = panLayout
            m_Media.Close()
            m_Media.Dispose()
            m_Media = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Deletes the files directly inside argFolder and leaves subfolders alone. Each delete fails
    ''' on its own, so one locked file does not stop the rest.
    ''' </summary>
    Private Sub ClearFolder(ByVal argFolder As String)
        Try
            Dim fstr() As String

            Dim f1 As String = argFolder
            fstr = System.IO.Directory.GetFiles(f1)
            Dim p As String
            For Each p In fstr
                DeleteFile2(p)
            Next

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Any error deleting the file is ignored.
    ''' </summary>
    Private Sub DeleteFile2(ByVal argFile As String)
        Try
            System.IO.File.Delete(argFile)
        Catch ex As Exception
        End Try
    End Sub



    Private Sub butPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrint.Click

    End Sub


    ''' <summary>
    ''' Same dialog as linked media, but keyed by the header's LinkID instead of its ReportID.
    ''' </summary>
    Private Sub butFeatureMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFeatureMedia.Click
        Dim m As New frmGoMedia
        m.m_MediaPth = g_RootMediaMapFolder
        m.GetMediaFiles(m_ReportHeader.LinkID)
        m.ShowDialog()
        m.Dispose()
        m = Nothing
    End Sub

    ''' <summary>
    ''' Rescans the report files for the selected page and form.
    ''' </summary>
    Private Sub butRefreshReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshReports.Click
        RefreshSentUnsentReports()
    End Sub
End Class
