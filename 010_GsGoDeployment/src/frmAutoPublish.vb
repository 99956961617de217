Imports System.ComponentModel

Public Class frmAutoPublish
    ''' <summary>
    ''' Project list returned by QueryGoProjects, filled in New or butConnect_Click once the user is
    ''' found. BuildTree iterates it, so it must be set before the tree is built; while it is
    ''' Nothing the loop throws inside BuildTree's Try and the tree keeps only its "Basic Layers"
    ''' root.
    ''' </summary>
    Private m_Projects As List(Of GoProjectEntity) = Nothing
    ''' <summary>
    ''' General timer, set in New to a 10 second interval and enabled there.
    ''' </summary>
    Private WithEvents m_Timer As New Timer
    ''' <summary>
    ''' Repeat timer for scheduled publishing. It is enabled only in RunWorkerCompleted after a
    ''' repeat run that was not cancelled, and each Tick disables it before starting the worker, so
    ''' the wait is counted from the end of one run to the start of the next.
    ''' </summary>
    Private WithEvents m_PubTimer As New Timer

    ''' <summary>
    ''' Background upload worker; cancellation support is switched on in New so that the stop
    ''' branches can call CancelAsync.
    ''' </summary>
    Private WithEvents m_PubWorker As New BackgroundWorker
    ''' <summary>
    ''' Entries in the form "GoProjectID|path", gathered from the children of the second tree root
    ''' when one exists. They count toward the non-empty test in both start buttons and are written
    ''' to _Publishing1.txt by butSaveList_Click.
    ''' </summary>
    Private m_PubList As New List(Of String)
    ''' <summary>
    ''' Entries in the form "GoProjectID|full file path", gathered from the checked layers under the
    ''' "Basic Layers" root, for example "p1|D:\Docs\Sub\a.shp.gse.xml". DoWork splits each entry at
    ''' "|" to get the project and the file to upload.
    ''' </summary>
    Private m_PubList2 As New List(Of String)
    ''' <summary>
    ''' True only after a start button has found at least one selected layer. Both start buttons
    ''' reset it to False first, the timer Tick does nothing while it is False, and it is exposed
    ''' through PubRunning and the PublishStatus event.
    ''' </summary>
    Private m_PubRunning As Boolean = False
    ''' <summary>
    ''' Joined to the computer name as "name.deviceid" for txtThisComputer and for the entries that
    ''' the two security checks compare against.
    ''' </summary>
    Private g_DeviceID As String = ""

    ''' <summary>
    ''' Base folder for the preference files and the per-project layer folders; New sets it to
    ''' m_Root &amp; "\Manager".
    ''' </summary>
    Private g_RootData As String = ""
    Private m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go"

    ''' <summary>
    ''' Holds the connection and the signed-in GoUser. butConnect_Click replaces it, and it is set
    ''' to Nothing when the form closes.
    ''' </summary>
    Private WithEvents m_PubBlob As New clsPublicBlob
    ''' <summary>
    ''' Selects what RunWorkerCompleted does: True for a one-shot run started by Button4 (the form
    ''' is reset afterwards), False for repeat publishing started by butPublish (the timer is
    ''' re-armed).
    ''' </summary>
    Private m_PublishRunOnce As Boolean = True

    ''' <summary>
    ''' Raised with False from LoadTable and with the current m_PubRunning at the end of
    ''' butPublish_Click; Button4 does not raise it.
    ''' </summary>
    Friend Event PublishStatus(ByVal argRunning As Boolean)

    Friend ReadOnly Property PubRunning() As Boolean
        Get
            Return m_PubRunning
        End Get
    End Property

    ''' <summary>
    ''' Closing the form also runs frmAutoPublish_FormClosing, which drops m_PubBlob.
    ''' </summary>
    Private Sub butHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butHide.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Uploads synchronously on the UI thread and is used by butPublishLayer_Click for one layer.
    ''' Only argPubList2 is walked, each entry is split into project and path, and the file is
    ''' passed to UploadTo when it still exists. The first exception ends the loop silently, so any
    ''' later entries are skipped.
    ''' </summary>
    Private Sub PublishLayer(ByVal argPubList As List(Of String), ByVal argPubList2 As List(Of String))
        Try

            Dim g As System.Data.DataSet

            Dim s As String
            Dim l As String
            Dim m As String
            Dim p As String
            Dim a() As String
            Dim rfilename As String
            Dim f As String
            ' private version
            For Each l In argPubList2
                ' Windows file names cannot contain "|", so a(0) is the project ID and a(1) is the
                ' whole path.
                a = l.Split("|")
                m = a(0)
                p = a(1)
                m_PubBlob.GetFileName(p, rfilename, f)

                ' Files deleted since the list was built are skipped without any message.
                If System.IO.File.Exists(p) Then
                    m_PubBlob.UploadTo(m, p, "")
                End If

            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Prepares the form for use. It restores the timer choice, rebuilds the layer tree and reads
    ''' the auto-start flags. It then applies the publish restriction for this machine and may start
    ''' repeat publishing at once.
    ''' </summary>
    Friend Sub LoadTable()
        Try
            Try

                ' GetSetting reads from the VB registry store and returns "15 Minutes" when
                ' nothing has been saved. If assigning the text fails, index 3 is used instead,
                ' which is "15 Minutes" in the list order shown in GetPublishTime (index 0 is 1
                ' minute, index 3 is 15 minutes).
                Me.ComboBox1.Text = GetSetting("GalveRio", "Preferences", "PublishTimer", "15 Minutes")
            Catch ex As Exception
                Me.ComboBox1.SelectedIndex = 3  ' 15 min default

            End Try
            RaiseEvent PublishStatus(False)
        Catch ex1 As Exception

        End Try
        BuildTree()
        ' Both boxes are cleared before the file is read, so a missing or unreadable file leaves
        ' auto-start off.
        Me.chkASProcess.Checked = False
        Me.chkASPublish.Checked = False

        Try
            Dim s As String = ""
            Dim sAutoStart() As String

            ' The file holds text such as "True|False", written by butSaveAS_Click. A missing
            ' file, or a GoUser that is Nothing, throws here and the exception is swallowed.
            s = IO.File.ReadAllText(m_PubBlob.CheckforSlash(g_RootData) & "common\preferences\" & m_PubBlob.GoUser.GoUID & "_AutoPublish.txt")
            sAutoStart = s.Split("|")
            ' At least two fields are needed. CBool on text that is not a boolean throws, and a
            ' failure on the second field leaves the first box already set.
            If sAutoStart.Length > 1 Then

                Me.chkASProcess.Checked = CBool(sAutoStart(0))
                Me.chkASPublish.Checked = CBool(sAutoStart(1))

            End If
        Catch ex As Exception

        End Try

        ' The return value is not used here; the call only fills the process-restriction box and
        ' text from the user's Settings.
        CheckProcessSecurity()
        ' Buttons and the tree are enabled only when publishing is allowed for this machine.
        If CheckPublishingSecurity() Then
            If Me.chkASPublish.Checked Then

                ' FlatStyle.System is the idle state of the toggle, so calling the click handler
                ' here starts repeat publishing.
                If Me.butPublish.FlatStyle = FlatStyle.System Then
                    butPublish_Click(Me.butPublish, New System.EventArgs)
                End If
            End If
            Me.Button4.Enabled = True
            Me.butPublish.Enabled = True
            Me.chkAllowPublish.Checked = True
            Me.TreeView1.Enabled = True
        Else
            Me.Button4.Enabled = False
            Me.butPublish.Enabled = False
            Me.chkAllowPublish.Checked = False
            Me.TreeView1.Enabled = False

        End If


    End Sub
    ''' <summary>
    ''' Splits GoUser.Settings at "|". Any entry starting with "publishsecurity" restricts
    ''' publishing, and True comes back only if an entry equals
    ''' "publishsecurity=&lt;computer&gt;.&lt;deviceid&gt;" in lower case. Example: on a machine
    ''' whose string is pc1.d7, the Settings "publishsecurity=pc2.d7|publishsecurity=pc1.d7|" fail
    ''' the first entry and return True on the second. Settings of Nothing, or no matching prefix,
    ''' return True. An exception returns False.
    ''' </summary>
    Private Function CheckPublishingSecurity() As Boolean

        Try
            Dim s As String
            Dim at() As String
            Dim a As String
            Dim at2() As String


            s = "publishsecurity=" & My.Computer.Name.ToLower & "." & g_DeviceID.ToLower

            Dim myreturn As Boolean = True
            Me.chkRestrictPublishing.Checked = False
            Me.txtRestrictPublishing.Text = ""

            If Not m_PubBlob.GoUser.Settings Is Nothing Then
                at = m_PubBlob.GoUser.Settings.Split("|")
                ' go thru matching machines
                For Each a In at
                    If a.ToLower.StartsWith("publishsecurity") Then
                        ' restricted process
                        myreturn = False
                        ' An entry with no "=" makes at2(1) throw, and the Catch then returns
                        ' False.
                        at2 = a.Split("=")
                        ' The text box shows the value of the last restricting entry seen before
                        ' the loop returns.
                        Me.txtRestrictPublishing.Text = at2(1)
                        Me.chkRestrictPublishing.Checked = True
                        ' The whole entry is compared in lower case, so "PublishSecurity=PC1.D7"
                        ' also matches.
                        If a.ToLower = s Then
                            ' good
                            Return True
                        End If

                    End If


                Next
                Return myreturn

            End If

            Return True
        Catch ex As Exception
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Works the same way as CheckPublishingSecurity but for "processsecurity" entries, filling the
    ''' process-restriction controls; no caller in this form uses its result.
    ''' </summary>
    Private Function CheckProcessSecurity() As Boolean

        Try
            Dim s As String
            Dim at() As String
            Dim a As String
            Dim at2() As String


            s = "processsecurity=" & My.Computer.Name.ToLower & "." & g_DeviceID.ToLower

            Dim myreturn As Boolean = True
            Me.chkRestrictProcesses.Checked = False
            Me.txtRestrictProcesses.Text = ""

            If Not m_PubBlob.GoUser.Settings Is Nothing Then
                at = m_PubBlob.GoUser.Settings.Split("|")
                ' go thru matching machines
                For Each a In at
                    If a.ToLower.StartsWith("processsecurity") Then
                        ' restricted process
                        myreturn = False
                        at2 = a.Split("=")
                        Me.txtRestrictProcesses.Text = at2(1)
                        Me.chkRestrictProcesses.Checked = True
                        If a.ToLower = s Then
                            ' good
                            Return True
                        End If

                    End If


                Next
                Return myreturn

            End If

            Return True
        Catch ex As Exception
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Rebuilds the tree with one root, "Basic Layers". Under it goes one child per project that
    ''' has a GeoSearchLayers folder, and under each project one node per layer file. Project nodes
    ''' carry the folder path in Name and the GoProjectEntity in Tag, and layer nodes carry the file
    ''' path in Name. Checks are restored from the saved _Publishing2.txt.
    ''' </summary>
    Private Sub BuildTree()
        Dim s As String = ""
        Dim sAutoStart As String = ""


        Dim g As String = ""
        Try

            g = m_PubBlob.GoUser.GoUID
            ' If the file is missing or GoUser is Nothing, sAutoStart stays empty and no layer
            ' comes back checked.
            sAutoStart = IO.File.ReadAllText(m_PubBlob.CheckforSlash(g_RootData) & "common\preferences\" & g & "_Publishing2.txt")

        Catch ex As Exception

        End Try

        Dim gp As GoProjectEntity
        Dim root As TreeNode
        Dim rootC As TreeNode
        Dim c As TreeNode
        Dim a As TreeNode
        Dim folder1 As String
        Dim type1 As String
        Dim filename1 As String
        Dim d1 As Date
        Dim fi As IO.FileInfo
        Dim l1 As Long
        Dim c1 As Integer
        Dim ds As DataSet
        Dim name1 As String
        Dim path1 As String
        Try
            Dim blnXML As Boolean = False
            Dim lCheck As Integer

            ' Clearing the list and its Tag makes the refresh and remote-delete buttons do nothing
            ' until a project is selected again.
            Me.TreeView1.Nodes.Clear()
            Me.ListView2.Items.Clear()
            Me.ListView2.Tag = Nothing
            Me.butPublishLayer.Enabled = False
            Me.TreeView1.CheckBoxes = True
            Me.TreeView1.FullRowSelect = True

            Me.TreeView1.HideSelection = False

            rootC = Me.TreeView1.Nodes.Add("Basic Layers")

            Dim myCheck As String = ""
            For Each gp In m_Projects
                ' Example: g_RootData\GsGo\<GoUID>\p1\GeoSearchLayers. Projects without this
                ' folder get no node.
                folder1 = m_PubBlob.CheckforSlash(g_RootData) & "GsGo\" & g & "\" & gp.GoProjectID & "\GeoSearchLayers"

                If IO.Directory.Exists(folder1) Then

                    ' fill treeview
                    c = rootC.Nodes.Add(gp.Description)
                    c.Name = folder1
                    c.Tag = gp

                    For Each filename1 In IO.Directory.GetFiles(folder1)
                        fi = New IO.FileInfo(filename1)
                        m_PubBlob.GetFileName(filename1, name1, path1)

                        root = Nothing
                        Dim c2 As TreeNode = Nothing
                        ' Layer files must end in ".shp.gse.xml" and load as a DataSet with at
                        ' least one table. A ReadXml failure jumps to the outer Catch and leaves
                        ' the tree partly built.
                        If name1.ToLower.EndsWith(".shp.gse.xml") Then
                            ds = New DataSet
                            ds.ReadXml(filename1, XmlReadMode.ReadSchema)
                            If ds.Tables.Count > 0 Then
                                Select Case fi.Name.ToLower
                                    Case "my reports.gse.xml", "geo snap.gse.xml", "geosnap.gse.xml"
                                    Case Else
                                        ' The size is shown in millions of bytes; a 2,500,000-byte
                                        ' file appears as "name(2.50 MB )".
                                        c2 = c.Nodes.Add(name1 & "(" & Format(fi.Length / 1000000, "0.00 MB") & " )")
                                        c2.Name = filename1
                                        ' The saved file is matched by a lower-case substring
                                        ' search for "projectid|path". A list saved while idle
                                        ' stores the Documents prefix as "...", so the Else branch
                                        ' retries with that form, e.g. with Documents at D:\Docs,
                                        ' "D:\Docs\Sub\a.shp.gse.xml" becomes
                                        ' "...\sub\a.shp.gse.xml".
                                        myCheck = gp.GoProjectID.ToLower & "|" & filename1

                                        If sAutoStart.ToLower.Contains(myCheck.ToLower) Then
                                            c2.Checked = True
                                        Else
                                            ' This changes only the loop variable; c2.Name already
                                            ' holds the original path, and the file array being
                                            ' iterated is not affected.
                                            filename1 = filename1.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")
                                            myCheck = gp.GoProjectID.ToLower & "|" & filename1

                                            If sAutoStart.ToLower.Contains(myCheck.ToLower) Then
                                                c2.Checked = True

                                            End If
                                        End If

                                End Select

                            End If

                        End If
                        ' Address search files are listed by name suffix alone, without loading
                        ' them, and both saved path forms are tested in a single condition.
                        If name1.ToLower.EndsWith("addressgeosearch.gse") Then
                            c2 = c.Nodes.Add(name1)
                            c2.Name = filename1
                            myCheck = gp.GoProjectID.ToLower & "|" & filename1

                            If sAutoStart.ToLower.Contains(myCheck.ToLower) OrElse sAutoStart.ToLower.Contains(myCheck.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")) Then
                                c2.Checked = True
                            End If
                        End If


                    Next

                End If
            Next

            ' set top level
            c1 = 0
            If Not root Is Nothing Then root.Checked = False
            rootC.Checked = False
            If Not root Is Nothing Then
                For Each c In root.Nodes
                    c1 = 0
                    For Each a In c.Nodes
                        If a.Checked Then
                            c1 = c1 + 1
                        End If
                    Next
                    If c1 = 0 Then
                        c.Checked = False
                    Else
                        c.Checked = True
                        root.Checked = True
                    End If
                Next
            End If
            ' set top 2  level
            c1 = 0
            ' A project node is checked when at least one of its layers is; the root is checked
            ' when any project is. Example: a project with three layers, one of them checked, ends
            ' up checked, and so does "Basic Layers".
            For Each c In rootC.Nodes
                c1 = 0
                For Each a In c.Nodes
                    If a.Checked Then
                        c1 = c1 + 1
                    End If
                Next
                If c1 = 0 Then
                    c.Checked = False
                Else
                    c.Checked = True
                    rootC.Checked = True
                End If
            Next

            If Not root Is Nothing Then root.ExpandAll()
            rootC.Expand()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets up the form, removes two tab pages and fixes the data root. It then configures the
    ''' timers and tries to connect automatically with the values saved by butConnect_Click.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtThisComputer.Text = My.Computer.Name & "." & g_DeviceID

        Me.Text = Me.Text & " " & Application.ProductVersion & "(Not Connected)"
        Try

            ' Removing index 1 twice drops the second and third original pages, because the third
            ' page moves to index 1 after the first removal. With fewer pages the exception is
            ' swallowed.
            Me.TabControl1.TabPages.RemoveAt(1)
            Me.TabControl1.TabPages.RemoveAt(1)


        Catch ex As Exception

        End Try

        ' This must be assigned before butRefreshLocal_Click runs below, because BuildTree builds
        ' every path from g_RootData.
        g_RootData = m_Root & "\Manager"

        m_Timer.Interval = 10000
        m_Timer.Enabled = True

        ' This is only a starting value; butPublish_Click sets the real interval from the combo
        ' box before each repeat run.
        m_PubTimer.Interval = 60000
        m_PubWorker.WorkerSupportsCancellation = True

        ' The user value and the second value saved when CheckBox1 was checked. An empty user
        ' value skips the auto-connect, and the title stays "(Not Connected)".
        Dim s As String = GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
        Dim s2 As String = GetSetting("GalveRioPublish", "Startup", "BeldaTia2", "")

        If s <> "" Then
            If m_PubBlob.ConnecttoAzure Then

                m_PubBlob.QueryGoUserbyWebID4(s, s2)
                ' Success is judged only by GoUser being set after the query.
                If Not m_PubBlob.GoUser Is Nothing Then
                    Me.Text = "Publish Layers Tool " & Application.ProductVersion & " (Connected)"
                    m_Projects = m_PubBlob.QueryGoProjects(True)
                    Me.labelDescription.Text = m_PubBlob.GoUser.Description

                    Me.labelGoUID.Text = m_PubBlob.GoUser.GoUID
                    Me.TabControl1.Enabled = True
                    Me.Button4.Enabled = True

                    ' Run after m_Projects is filled so the tree lists this user's projects.
                    butRefreshLocal_Click(Me.butRefreshLocal, New System.EventArgs)
                    Me.txtWebID.Text = s

                    ' Kept checked so that the next manual connect saves the values again.
                    Me.CheckBox1.Checked = True
                    Dim dSpace As Double = m_PubBlob.SpaceAvailable
                    ' A negative value disables Panel1. Otherwise the value is shown in millions
                    ' of bytes, e.g. 12,340,000 shows "Available (12.34 MB)".
                    If dSpace < 0 Then
                        Me.Panel1.Enabled = False
                        MsgBox("Account is out of space.")
                    Else
                        Me.Label4.Text = "Available (" & Format(dSpace / 1000000, "0.00 MB") & ")"

                    End If
                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' Toggles repeat publishing, using the button's FlatStyle as the state: System means idle and
    ''' starts a run, Flat means running and stops it.
    ''' </summary>
    Private Sub butPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublish.Click
        ' depends on which button is poressed
        Me.butPublish.Enabled = False
        Me.ComboBox1.Enabled = False

        ' The lists are rebuilt from the tree on every start and left empty after a stop;
        ' m_PubRunning stays False until a selection is confirmed.
        Me.m_PubList.Clear()
        Me.m_PubList2.Clear()
        m_PubRunning = False
        If Me.butPublish.FlatStyle = FlatStyle.System Then
            ' start thimg
            Me.butPublish.FlatStyle = FlatStyle.Flat
            Me.butPublish.BackColor = Color.LightGreen
            Me.Button4.Enabled = False
            Dim gp As GoProjectEntity
            Dim o As Object
            Dim c As TreeNode
            Dim myreturn As String

            ' The second root is read only when it exists.
            If Me.TreeView1.Nodes.Count > 1 Then
            For Each o In Me.TreeView1.Nodes(1).Nodes
                o.backcolor = Color.White
                o.checked = False
                ' Late-bound access; project nodes built by BuildTree always carry a
                ' GoProjectEntity in Tag.
                gp = o.tag

                For Each c In o.nodes

                    If c.Checked Then
                        ' The green background marks a layer as part of the current run. While
                        ' check boxes are hidden, the stop branch uses this colour to restore the
                        ' check states.
                        c.BackColor = Color.LightGreen
                        c.Parent.BackColor = Color.LightGreen
                        c.Parent.Checked = True
                        Me.m_PubList.Add(gp.GoProjectID & "|" & c.Name)
                    Else
                        c.BackColor = Color.White

                    End If

                Next

            Next
            End If
            For Each o In Me.TreeView1.Nodes(0).Nodes
                o.backcolor = Color.White
                o.checked = False

                gp = o.tag

                For Each c In o.nodes

                    If c.Checked Then
                        c.BackColor = Color.LightGreen
                        c.Parent.BackColor = Color.LightGreen
                        c.Parent.Checked = True
                        Me.m_PubList2.Add(gp.GoProjectID & "|" & c.Name)

                    Else
                        c.BackColor = Color.White

                    End If

                Next

            Next
            ' When both lists are empty the handler calls itself. FlatStyle is already Flat, so
            ' that second call takes the stop branch and puts the form back into the idle state.
            If Me.m_PubList.Count > 0 Or Me.m_PubList2.Count > 0 Then

                txtAutoPublish.Text = "Running... Publishing"
                m_PubRunning = True
                ' False tells RunWorkerCompleted to re-arm the timer instead of resetting the
                ' form.
                m_PublishRunOnce = False

                If m_PubWorker Is Nothing Then
                    m_PubWorker = New System.ComponentModel.BackgroundWorker
                    m_PubWorker.WorkerSupportsCancellation = True
                End If
                If m_PubTimer Is Nothing Then
                    m_PubTimer = New Timer
                    ' Example: "30 Minutes" gives 1,800,000 ms.
                    m_PubTimer.Interval = GetPublishTime()
                    m_PubTimer.Enabled = False
                Else
                    m_PubTimer.Interval = GetPublishTime()
                    ' The timer is kept off here; only the completion of the first run enables it.
                    m_PubTimer.Enabled = False

                End If

                ' RunWorkerAsync requires the worker to be idle and throws if a previous run has
                ' not finished.
                m_PubWorker.RunWorkerAsync()
                ' Hiding the check boxes stops the selection from being changed during the run.
                Me.TreeView1.CheckBoxes = False


            Else
                ' empty
                butPublish_Click(sender, New System.EventArgs)

            End If

        Else
            ' stop thing
            Me.butPublish.FlatStyle = FlatStyle.System
            ' Stop path: the idle controls are restored, and check states are rebuilt from the
            ' green markers.
            Me.Button4.Enabled = True
            Me.ComboBox1.Enabled = True
            Me.TreeView1.CheckBoxes = True

            ' uncheck
            If Me.TreeView1.Nodes.Count > 1 Then
            For Each o As Object In Me.TreeView1.Nodes(1).Nodes
                o.backcolor = Color.White
                For Each c As TreeNode In o.nodes

                    ' Layers that were green were in the run and are checked again; all others are
                    ' cleared.
                    If c.BackColor = Color.LightGreen Then
                        c.Checked = True
                        c.Parent.Checked = True
                    Else
                        c.Checked = False

                    End If
                    c.BackColor = Color.White


                Next
            Next
            End If
            For Each o As Object In Me.TreeView1.Nodes(0).Nodes
                o.backcolor = Color.White
                For Each c As TreeNode In o.nodes

                    If c.BackColor = Color.LightGreen Then
                        c.Checked = True
                        c.Parent.Checked = True
                    Else
                        c.Checked = False

                    End If
                    c.BackColor = Color.White

                Next
            Next
            ' set top level
            Try

                Dim o As Object
                Dim c As Object

                ' Recounts the project and root check states in the same way as the end of
                ' BuildTree.
                Dim root As TreeNode = Me.TreeView1.Nodes(0)
                Dim rootC As TreeNode = Me.TreeView1.Nodes(1)
                Dim c1 As Integer = 0
                root.Checked = False
                rootC.Checked = False
                For Each c In root.Nodes
                    c1 = 0
                    For Each o In c.Nodes
                        If CBool(o.Checked) Then
                            c1 = c1 + 1
                        End If
                    Next
                    If c1 = 0 Then
                        c.Checked = False
                    Else
                        c.Checked = True
                        root.Checked = True
                    End If
                Next
                ' set top 2  level
                c1 = 0
                For Each c In rootC.Nodes
                    c1 = 0
                    For Each o In c.Nodes
                        If CBool(o.Checked) Then
                            c1 = c1 + 1
                        End If
                    Next
                    If c1 = 0 Then
                        c.Checked = False
                    Else
                        c.Checked = True
                        rootC.Checked = True
                    End If
                Next
            Catch ex As Exception

            End Try

            ' stop publishing
            If Not Me.m_PubWorker Is Nothing Then

                ' CancelAsync only raises CancellationPending. DoWork checks it between files, so
                ' an upload already in progress still finishes.
                Me.m_PubWorker.CancelAsync()
            End If
            If Not Me.m_PubTimer Is Nothing Then
                Me.m_PubTimer.Enabled = False
            End If
            txtAutoPublish.Text = "Stopped"
        End If
        Me.butPublish.Enabled = True
        ' True after a successful start, False after a stop.
        RaiseEvent PublishStatus(m_PubRunning)

    End Sub
    ''' <summary>
    ''' Turns the combo text into milliseconds, e.g. "1 Hours" gives 3,600,000. Text outside the
    ''' list returns 0, the function's default value.
    ''' </summary>
    Private Function GetPublishTime() As Integer
        ' "1 Minutes", "5 Minutes", "10 Minutes", "15 Minutes", "30 Minutes", "1 Hours", "4 Hours"})
        Try
            ' Compared in lower case, so a different capitalisation still matches.
            Select Case Me.ComboBox1.Text.ToLower
                Case "1 minutes"
                    GetPublishTime = 60000
                    Exit Function
                Case "5 minutes"
                    GetPublishTime = 300000
                    Exit Function
                Case "10 minutes"
                    GetPublishTime = 600000
                    Exit Function
                Case "15 minutes"
                    GetPublishTime = 900000
                    Exit Function
                Case "30 minutes"
                    GetPublishTime = 1800000
                    Exit Function
                Case "1 hours"
                    GetPublishTime = 3600000
                    Exit Function
                Case "4 hours"
                    GetPublishTime = 14400000
                    Exit Function

            End Select
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Runs on a worker thread and uploads each entry of m_PubList2 whose file exists. Cancellation
    ''' is checked before every entry; when it is seen, e.Cancel is set so RunWorkerCompleted
    ''' receives Cancelled and does not re-arm the timer. Exceptions end the run silently.
    ''' </summary>
    Private Sub m_PubWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_PubWorker.DoWork
        Try

            Dim g As System.Data.DataSet

            Dim s As String
            Dim l As String
            Dim m As String
            Dim p As String
            Dim a() As String
            Dim rfilename As String
            Dim f As String

            ' private version
            For Each l In m_PubList2
                If Not e.Cancel AndAlso Not CType(sender, BackgroundWorker).CancellationPending Then
                    a = l.Split("|")
                    m = a(0)
                    p = a(1)
                    m_PubBlob.GetFileName(p, rfilename, f)

                    If System.IO.File.Exists(p) Then
                        ' upload
                        m_PubBlob.UploadTo(m, p, "")


                    End If

                Else
                    ' e.Cancel becomes e.Cancelled in RunWorkerCompleted.
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the two auto-start flags as text, e.g. "True|False", in the file that LoadTable reads.
    ''' If the write fails, both boxes are cleared so they do not show a state that was never saved.
    ''' </summary>
    Private Sub butSaveAS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveAS.Click
        Try
            Dim s As String = ""
            s = Me.chkASProcess.Checked.ToString & "|" & Me.chkASPublish.Checked.ToString
            System.IO.File.WriteAllText(m_PubBlob.CheckforSlash(g_RootData) & "common\preferences\" & m_PubBlob.GoUser.GoUID & "_AutoPublish.txt", s, System.Text.Encoding.ASCII)
        Catch ex As Exception
            Me.chkASProcess.Checked = False
            Me.chkASPublish.Checked = False
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. After a one-shot run, a form that is still running is switched back
    ''' through Button4_Click's stop path and the remote list is refreshed. After a repeat run, the
    ''' timer is re-armed unless the run was cancelled.
    ''' </summary>
    Private Sub m_PubWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_PubWorker.RunWorkerCompleted
        If Me.m_PublishRunOnce Then

            ' Button4 has FlatStyle Flat while running, so this call takes its stop branch. A user
            ' stop has already set m_PubRunning to False, so the call is skipped and the toggle is
            ' not flipped back on.
            If m_PubRunning Then Me.Button4_Click(Me.Button4, New System.EventArgs)
            Me.labDateTime.Text = Date.Now.ToLongTimeString
            ' butRefresh_Click exits when no project is selected.
            butRefresh_Click(Me.butRefresh, New System.EventArgs)

        Else

            If Not e.Cancelled Then

                ' A stop that cancelled the run leaves the timer off.
                Me.m_PubTimer.Enabled = True
            End If
            Me.txtAutoPublish.Text = "Running... Waiting"
            Me.labDateTime.Text = Date.Now.ToLongTimeString
        End If

    End Sub

    ''' <summary>
    ''' Starts each scheduled run. It does nothing after a stop, and it disables the timer first so
    ''' that a slow upload is not started a second time.
    ''' </summary>
    Private Sub m_PubTimer_Tick(sender As Object, e As System.EventArgs) Handles m_PubTimer.Tick

        If Not m_PubRunning Then
            ' not running

            Exit Sub
        End If
        m_PubTimer.Enabled = False
        Me.txtAutoPublish.Text = "Running... Publishing"

        Me.m_PubWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' One-shot publish toggle, with the same FlatStyle state pattern as butPublish_Click. It sets
    ''' m_PublishRunOnce to True so that completion resets the form, and on an empty selection it
    ''' warns and calls itself to return to the idle state.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Button4.Enabled = False

        Me.m_PubList.Clear()
        Me.m_PubList2.Clear()

        m_PubRunning = False
        If Me.Button4.FlatStyle = FlatStyle.System Then
            ' start thimg
            Me.Button4.FlatStyle = FlatStyle.Flat
            Me.Button4.BackColor = Color.LightGreen
            Me.butPublish.Enabled = False
            Dim gp As GoProjectEntity
            Dim o As Object
            Dim c As TreeNode
            Dim myreturn As String

            If Me.TreeView1.Nodes.Count > 1 Then

                For Each o In Me.TreeView1.Nodes(1).Nodes
                    o.backcolor = Color.White
                    o.checked = False
                    gp = o.tag

                    For Each c In o.nodes

                        If c.Checked Then
                            c.BackColor = Color.LightGreen
                            c.Parent.BackColor = Color.LightGreen
                            c.Parent.Checked = True
                            Me.m_PubList.Add(gp.GoProjectID & "|" & c.Name)
                        Else
                            c.BackColor = Color.White

                        End If

                    Next

                Next
            End If

            For Each o In Me.TreeView1.Nodes(0).Nodes
                o.backcolor = Color.White
                o.checked = False

                gp = o.tag

                For Each c In o.nodes

                    If c.Checked Then
                        c.BackColor = Color.LightGreen
                        c.Parent.BackColor = Color.LightGreen
                        c.Parent.Checked = True
                        Me.m_PubList2.Add(gp.GoProjectID & "|" & c.Name)

                    Else
                        c.BackColor = Color.White

                    End If

                Next

            Next
            If Me.m_PubList.Count > 0 Or Me.m_PubList2.Count > 0 Then

                txtAutoPublish.Text = "Running... Publishing"
                m_PubRunning = True
                m_PublishRunOnce = True

                If m_PubWorker Is Nothing Then
                    m_PubWorker = New System.ComponentModel.BackgroundWorker
                    m_PubWorker.WorkerSupportsCancellation = True
                End If
                If m_PubTimer Is Nothing Then
                    m_PubTimer = New Timer
                    ' Used only when a new timer has to be created; an existing timer keeps its
                    ' interval.
                    m_PubTimer.Interval = 900000  ' 15 min default
                    m_PubTimer.Enabled = False
                End If

                ' Same rule as in butPublish_Click: the worker must not be busy.
                m_PubWorker.RunWorkerAsync()
                Me.TreeView1.CheckBoxes = False


            Else
                ' empty
                MsgBox("Selected layer list is empty")
                Button4_Click(sender, New System.EventArgs)

            End If

        Else
            ' stop thing
            Me.Button4.FlatStyle = FlatStyle.System
            Me.butPublish.Enabled = True
            Me.TreeView1.CheckBoxes = True

            ' uncheck
            If Me.TreeView1.Nodes.Count > 1 Then
                For Each o As Object In Me.TreeView1.Nodes(1).Nodes
                    o.backcolor = Color.White
                    For Each c As TreeNode In o.nodes

                        If c.BackColor = Color.LightGreen Then
                            c.Checked = True
                            c.Parent.Checked = True
                        Else
                            c.Checked = False

                        End If
                        c.BackColor = Color.White


                    Next
                Next
            End If
            For Each o As Object In Me.TreeView1.Nodes(0).Nodes
                o.backcolor = Color.White
                For Each c As TreeNode In o.nodes

                    If c.BackColor = Color.LightGreen Then
                        c.Checked = True
                        c.Parent.Checked = True
                    Else
                        c.Checked = False

                    End If
                    c.BackColor = Color.White

                Next
            Next
            ' set top level
            Try

                Dim o As Object
                Dim c As Object

                Dim root As TreeNode = Me.TreeView1.Nodes(0)
                Dim rootC As TreeNode = Me.TreeView1.Nodes(1)
                Dim c1 As Integer = 0
                root.Checked = False
                rootC.Checked = False
                For Each c In root.Nodes
                    c1 = 0
                    For Each o In c.Nodes
                        If CBool(o.Checked) Then
                            c1 = c1 + 1
                        End If
                    Next
                    If c1 = 0 Then
                        c.Checked = False
                    Else
                        c.Checked = True
                        root.Checked = True
                    End If
                Next
                ' set top 2  level
                c1 = 0
                For Each c In rootC.Nodes
                    c1 = 0
                    For Each o In c.Nodes
                        If CBool(o.Checked) Then
                            c1 = c1 + 1
                        End If
                    Next
                    If c1 = 0 Then
                        c.Checked = False
                    Else
                        c.Checked = True
                        rootC.Checked = True
                    End If
                Next
            Catch ex As Exception

            End Try
            ' stop publishing
            If Not Me.m_PubWorker Is Nothing Then

                Me.m_PubWorker.CancelAsync()
            End If
            If Not Me.m_PubTimer Is Nothing Then
                Me.m_PubTimer.Enabled = False
            End If
            txtAutoPublish.Text = "Stopped"
        End If

        Me.Button4.Enabled = True


    End Sub

    ''' <summary>
    ''' Only user clicks are handled. Checking child nodes from code raises AfterCheck again with an
    ''' action other than ByMouse, so those nested events fall through and no recursion occurs.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        If e.Action = TreeViewAction.ByMouse Then
            ' child nodes
            For Each a As TreeNode In e.Node.Nodes
                ' A project click checks or clears all of its layers.
                a.Checked = e.Node.Checked
            Next

            ' parent node
            Dim myroot As TreeNode = Me.TreeView1.Nodes(0)
            Dim c As Object
            Dim o As Object
            Dim c1 As Integer = 0
            myroot.Checked = False
            ' Recounts only the "Basic Layers" root. Example: two projects with zero and two
            ' checked layers leave the first clear, the second checked and the root checked.
            For Each c In myroot.Nodes
                c1 = 0
                For Each o In c.Nodes
                    If CBool(o.Checked) Then
                        c1 = c1 + 1
                    End If
                Next
                If c1 = 0 Then
                    c.Checked = False

                Else
                    c.Checked = True
                    myroot.Checked = True
                End If
            Next
            c1 = 0

        End If

    End Sub

    ''' <summary>
    ''' Lists the blobs stored for a project, keeping names ending in ".gse.xml.ini" (image 1) or
    ''' ".gse.xml" (image 0). Columns are name, last modified UTC, type and length. The two suffixes
    ''' never both match the same name. A failure leaves the list partly filled.
    ''' </summary>
    Private Sub FillLSV(ByVal argProjectID As String)
        ' go to  azure end project
        Listview2.Items.Clear()
        Try


            Dim mylistviewitem As ListViewItem

            Dim col As List(Of clsPublicBlob.GoCloudBlob) = m_PubBlob.QueryBlobs(argProjectID)
            For Each ab In col
                If ab.Name.ToLower.EndsWith(".gse.xml.ini") Then

                    mylistviewitem = Me.ListView2.Items.Add(ab.Name)
                    mylistviewitem.SubItems.Add(ab.Blob.Properties.LastModifiedUtc.ToString)
                    mylistviewitem.Checked = False  ' show all
                    ' type
                    mylistviewitem.SubItems.Add("xml.ini")
                    mylistviewitem.SubItems.Add(ab.Blob.Properties.Length)
                    mylistviewitem.ImageIndex = 1
                End If
                If ab.Name.ToLower.EndsWith(".gse.xml") Then

                    mylistviewitem = Me.ListView2.Items.Add(ab.Name)
                    mylistviewitem.SubItems.Add(ab.Blob.Properties.LastModifiedUtc.ToString)
                    mylistviewitem.Checked = False  ' show all
                    mylistviewitem.SubItems.Add("gse.xml")
                    mylistviewitem.SubItems.Add(ab.Blob.Properties.Length)
                    mylistviewitem.ImageIndex = 0
                End If

            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Level 2 is a layer and level 1 is a project. For a layer, its project drives the remote
    ''' list, Publish Layer is enabled, and Delete Layer is enabled only under the first root.
    ''' Import is enabled only when a project under the first root is itself selected. Selecting a
    ''' root clears the list.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try


            Me.butPublishLayer.Enabled = False
            Me.butImportLayers.Enabled = False
            Me.butDeleteLayer.Enabled = False


            Dim o As TreeNode = e.Node

            If e.Node.Level = 2 Then
                ' get parent (file location)
                o = e.Node.Parent
                Me.butPublishLayer.Enabled = True
                ' Parent.Parent is the root node; index 0 is "Basic Layers".
                If e.Node.Parent.Parent.Index = 0 Then
                    Me.butDeleteLayer.Enabled = True
                End If

            End If

            If o.Level = 1 Then
                If TypeOf (o.Tag) Is GoProjectEntity Then
                    Me.ListView2.Items.Clear()
                    Me.ListView2.Tag = Nothing
                    Dim gp As GoProjectEntity = o.Tag
                    ' The Tag is what butRefresh_Click and butDeleteChecked_Click later use to
                    ' find the project.
                    Me.ListView2.Tag = gp
                    Me.FillLSV(gp.GoProjectID)
                    If e.Node.Level = 1 Then

                        If o.Parent.Index = 0 Then
                            Me.butImportLayers.Enabled = True
                        End If
                    End If

                End If

            Else
                Me.ListView2.Items.Clear()
                Me.ListView2.Tag = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TreeView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseClick

    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

    End Sub

    ''' <summary>
    ''' DoEvents lets the wait cursor paint before the blocking query.
    ''' </summary>
    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        If Me.ListView2.Tag Is Nothing Then
            Exit Sub

        End If
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim gp As GoProjectEntity = Me.ListView2.Tag
        Me.FillLSV(gp.GoProjectID)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub butRefreshLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshLocal.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Me.BuildTree()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' After confirmation, deletes each checked remote item by its text, which is the blob name,
    ''' then reloads the list.
    ''' </summary>
    Private Sub butDeleteChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteChecked.Click
        If Me.ListView2.Tag Is Nothing Then
            Exit Sub
        End If
        Dim gp As GoProjectEntity = Me.ListView2.Tag
        If MsgBox("Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim o As ListViewItem
            For Each o In Me.ListView2.CheckedItems
                Me.m_PubBlob.DeleteBlob(gp.GoProjectID, o.Text)

            Next
            Me.FillLSV(gp.GoProjectID)
            Me.Cursor = Cursors.Default
            MessageBox.Show("Checked files deleted", "GeoSync Go", MessageBoxButtons.OK, MessageBoxIcon.Information)


        End If


    End Sub

    ''' <summary>
    ''' Publishes the selected layer immediately, on the UI thread, behind the working dialog.
    ''' Layers under the first root go into the second list, the only one PublishLayer uploads. Any
    ''' exception skips straight to the cleanup at the end.
    ''' </summary>
    Private Sub butPublishLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublishLayer.Click
        ' get parent
        ' the publish layer from tree
        If Not Me.TreeView1.SelectedNode Is Nothing Then
            Try

                ' The button is enabled only for level-2 nodes, so Parent.Tag is the project.
                Dim gp As GoProjectEntity = Me.TreeView1.SelectedNode.Parent.Tag
                Dim filename As String = Me.TreeView1.SelectedNode.Name
                Dim mylist As New List(Of String)
                Dim mylist2 As New List(Of String)
                If Me.TreeView1.SelectedNode.Parent.Parent.Index = 0 Then
                    ' private
                    mylist2.Add(gp.GoProjectID & "|" & filename)

                Else
                    ' production
                    mylist.Add(gp.GoProjectID & "|" & filename)

                End If


                ShowWorkingGo(True, "Publishing...")
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                PublishLayer(mylist, mylist2)

                FillLSV(gp.GoProjectID)
            Catch ex As Exception

            End Try

        End If
        ShowWorkingGo(False, "")
        Me.Cursor = Cursors.Default
    End Sub

    Private WithEvents m_frmWorking As frmWorking
    ''' <summary>
    ''' True shows a modeless frmWorking owned by this form, centred over it, and disables this
    ''' form. False re-enables the form and disposes the dialog, setting it to Nothing so the next
    ''' call creates a fresh one.
    ''' </summary>
    Friend Sub ShowWorkingGo(ByVal argTrue As Boolean, ByVal argMessage As String)
        If argTrue Then

            If m_frmWorking Is Nothing Then
                m_frmWorking = New frmWorking
            End If
            Me.Enabled = False

            m_frmWorking.Label1.Text = argMessage  ' message
            m_frmWorking.TopLevel = True
            m_frmWorking.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            m_frmWorking.StartPosition = FormStartPosition.Manual
            ' Example: Left 100 and Width 800 with a 300-wide dialog gives 100 + 400 - 150 = 350.
            m_frmWorking.Left = Me.Left + (Me.Width / 2) - (m_frmWorking.Width / 2)
            m_frmWorking.Top = Me.Top + (Me.Height / 2) - (m_frmWorking.Height / 2)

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
    ''' Copies the files checked in frmPickFolder into the selected project's GeoSearchLayers
    ''' folder, overwriting any with the same name. The tree is rebuilt after each file and the
    ''' project node, found by its Name (the folder path), is selected again.
    ''' </summary>
    Private Sub butImportLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportLayers.Click

        Dim frm As New frmPickFolder
        ' Import is enabled only when a project node under the first root is selected, so Tag is a
        ' GoProjectEntity.
        Dim gp As GoProjectEntity = Me.TreeView1.SelectedNode.Tag
        ' This is the same folder BuildTree uses, since g_RootData is Documents plus the root and
        ' "\Manager", but here the project's own GoUID is used.
        Dim myfolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\Manager\GsGo\" & gp.GoUID & "\" & gp.GoProjectID & "\GeoSearchLayers"

        frm.FillTreeView()
        frm.ShowDialog()
        If Not frm.Cancel Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim o As ListViewItem
            Dim s, s2 As String
            For Each o In frm.ListView1.CheckedItems
                ' o.Name holds the source path; s receives the bare file name used for the
                ' destination.
                m_PubBlob.GetFileName(o.Name, s, s2)
                If IO.File.Exists(o.Name) Then
                    IO.File.Copy(o.Name, myfolder & "\" & s, True)
                End If

                BuildTree()
                ' Find matches Name exactly, so this relies on BuildTree setting project node
                ' names to the same folder string.
                Dim found() As TreeNode = Me.TreeView1.Nodes.Find(myfolder, True)
                If found.Length > 0 Then

                    Me.TreeView1.SelectedNode = found(0)
                    found(0).Expand()

                End If

            Next


        End If
        frm.Dispose()
        frm = Nothing
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Deletes the local layer file and then its node. If the delete throws, the node stays in the
    ''' tree.
    ''' </summary>
    Private Sub butDeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteLayer.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Try
            Dim file As String = Me.TreeView1.SelectedNode.Name
            System.IO.File.Delete(file)
            Me.TreeView1.Nodes.Remove(Me.TreeView1.SelectedNode)


        Catch ex As Exception

        End Try


        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the user's whole Settings string; unchecked boxes drop their entry. Example: both
    ''' boxes checked with pc1.d7 and pc2.d7 gives "processsecurity=pc1.d7|publishsecurity=pc2.d7|".
    ''' Values are lower-cased to fit the lower-case comparison in the checks.
    ''' </summary>
    Private Sub butSaveSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveSecurity.Click
        Dim s As String = ""
        If Me.chkRestrictProcesses.Checked Then

            s = s & "processsecurity=" & Me.txtRestrictProcesses.Text.ToLower & "|"
        End If


        If Me.chkRestrictPublishing.Checked Then

            s = s & "publishsecurity=" & Me.txtRestrictPublishing.Text.ToLower & "|"

        End If

        m_PubBlob.GoUser.Settings = s
        ' Sends the changed user back through the blob object.
        m_PubBlob.UpdateGoContainer(m_PubBlob.GoUser)

    End Sub

    Private Sub butSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveList.Click
        Dim gp As GoProjectEntity
        Try
            ' While idle, the lists are rebuilt from the tree with the Documents prefix
            ' lower-cased and replaced by "...". While running, the lists collected at start, with
            ' full paths, are saved instead. BuildTree accepts both forms, and both start buttons
            ' rebuild the lists, so the "..." paths are never uploaded.
            If Not m_PubRunning Then
                Me.m_PubList.Clear()

                If Me.TreeView1.Nodes.Count > 1 Then
                For Each o As Object In Me.TreeView1.Nodes(1).Nodes
                    o.backcolor = Color.White
                    o.checked = False

                    gp = o.tag

                    For Each c As TreeNode In o.nodes

                        If c.Checked Then
                            c.BackColor = Color.LightGreen
                            c.Parent.BackColor = Color.LightGreen
                            c.Parent.Checked = True
                            Dim myPath As String
                            myPath = c.Name.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")
                            Me.m_PubList.Add(gp.GoProjectID & "|" & myPath)
                        Else
                            c.BackColor = Color.White

                        End If

                    Next

                Next
                End If
                Me.m_PubList2.Clear()

                For Each o As Object In Me.TreeView1.Nodes(0).Nodes
                    o.backcolor = Color.White
                    o.checked = False

                    gp = o.tag

                    For Each c As TreeNode In o.nodes

                        If c.Checked Then
                            c.BackColor = Color.LightGreen
                            c.Parent.BackColor = Color.LightGreen
                            c.Parent.Checked = True
                            Dim myPath As String
                            myPath = c.Name.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")

                            Me.m_PubList2.Add(gp.GoProjectID & "|" & myPath)
                        Else
                            c.BackColor = Color.White

                        End If

                    Next

                Next

            End If
            ' One entry per line, ASCII; _Publishing2.txt is what BuildTree reads to restore
            ' checks.
            Dim s As String = ""
            For Each a As String In Me.m_PubList
                s = s & a & vbCrLf

            Next
            System.IO.File.WriteAllText(m_PubBlob.CheckforSlash(g_RootData) & "common\preferences\" & m_PubBlob.GoUser.GoUID & "_Publishing1.txt", s, System.Text.Encoding.ASCII)
            s = ""
            For Each a As String In Me.m_PubList2
                s = s & a & vbCrLf

            Next
            System.IO.File.WriteAllText(m_PubBlob.CheckforSlash(g_RootData) & "common\preferences\" & m_PubBlob.GoUser.GoUID & "_Publishing2.txt", s, System.Text.Encoding.ASCII)


        Catch ex As Exception

        End Try

    End Sub



    ''' <summary>
    ''' Connects with the typed ID and password on a fresh blob object. On success it loads the
    ''' projects, rebuilds the tree and shows free space. It clears the saved auto-connect values,
    ''' writing them again only when CheckBox1 is checked, so unchecking it removes the saved login.
    ''' </summary>
    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click

        Me.TabControl1.Enabled = True
        Me.Button4.Enabled = True

        m_PubBlob = Nothing
        m_PubBlob = New clsPublicBlob

        Me.TreeView1.Nodes.Clear()
        Me.ListView2.Items.Clear()

        Me.Text = "Publish Layers Tool " & Application.ProductVersion & " (Not Connected)"

        Me.labelDescription.Text = ""
        Me.labelGoUID.Text = ""
        Me.Cursor = Cursors.WaitCursor

        If m_PubBlob.ConnecttoAzure Then


            m_PubBlob.QueryGoUserbyWebID2(Me.txtWebID.Text, Me.txtPwd.Text)
            If Not m_PubBlob.GoUser Is Nothing Then
                m_Projects = m_PubBlob.QueryGoProjects(True)
                Me.labelDescription.Text = m_PubBlob.GoUser.Description

                Me.labelGoUID.Text = m_PubBlob.GoUser.GoUID
                Me.TabControl1.Enabled = True
                Me.Button4.Enabled = True
                butRefreshLocal_Click(Me.butRefreshLocal, New System.EventArgs)

                Me.Text = "Publish Layers Tool " & Application.ProductVersion & " (Connected)"
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                If Me.CheckBox1.Checked Then
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", Me.txtWebID.Text)
                    ' m_LastSPassword is saved here, not the typed text.
                    SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", m_PubBlob.m_LastSPassword)
                End If
                Dim dSpace As Double = m_PubBlob.SpaceAvailable
                If dSpace < 0 Then
                    Me.Panel1.Enabled = False
                    MsgBox("Account is out of space.")
                Else
                    Me.Label4.Text = "Available (" & Format(dSpace / 1000000, "0.00 MB") & ")"

                End If

            Else
                ' The account was reached but no matching user came back.
                MsgBox("Cannot connect to account.")

            End If
        Else
            MsgBox("Cannot connect to account.")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' m_PubBlob is dropped when the form closes.
    ''' </summary>
    Private Sub frmAutoPublish_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        m_PubBlob = Nothing

    End Sub

    ''' <summary>
    ''' Places the form from saved values, with Left reduced by 100, e.g. a saved 200 gives 100.
    ''' Negative results are reset to 200, and text that does not convert to a number throws and
    ''' keeps the designer position.
    ''' </summary>
    Private Sub frmAutoPublish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' to move off the screen
        Try

            Me.Left = GetSetting("GalveRioPublish", "Startup", "Left", 200) - 100
            Me.Top = GetSetting("GalveRioPublish", "Startup", "Top", 200)

            If Me.Left < 0 Then Me.Left = 200
            If Me.Top < 0 Then Me.Top = 200
        Catch ex As Exception

        End Try


    End Sub



    ''' <summary>
    ''' Shows the update dialog modally and closes this form when the dialog's m_Close is set.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim frm As New frmCheckforUpdate

        frm.ShowDialog()
        If frm.m_Close Then
            Me.Close()

        End If
        frm.Dispose()
        frm = Nothing


    End Sub
End Class
