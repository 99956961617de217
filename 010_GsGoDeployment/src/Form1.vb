' Manages deployment templates and uploads them to blob storage. Each template is a DataSet saved
' as "*.deploy.xml" under a Deployments folder in the user's Documents. Sign-in through m_PubBlob
' enables the tabs and loads the first template into ListView1, where files, shapefiles and
' folders can be added or removed. Saving rebuilds the XML from the list, and deploying saves
' first, then uploads the template, a comma list of all template names, and every listed file. The
' constructor also acts as a launcher: a recognised command line opens another form and hides this
' one, and that form's closing closes this one too.
Imports System.IO
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.Services.Client
Imports System.Security.Cryptography


Public Class Form1

    ''' <summary>
    ''' Shared by sign-in and deployment; every upload and query goes through this one instance, so
    ''' it must be connected by butConnect before Button2 is used.
    ''' </summary>
    Dim WithEvents m_PubBlob As New clsPublicBlob
    ''' <summary>
    ''' Created lazily by ShowWorking(True) and disposed and cleared by ShowWorking(False), so
    ''' Nothing means no progress window is open.
    ''' </summary>
    Dim WithEvents m_frmWorking As frmWorking
    ''' <summary>
    ''' Set only by the constructor from the command line; each child form's closing handler
    ''' disposes it, clears the field and closes this form.
    ''' </summary>
    Dim WithEvents m_frmPublish As frmAutoPublish = Nothing
    Dim WithEvents m_BeldaTia As frmBeldaTia = Nothing
    Dim WithEvents m_GeoSnaps As frmGeoSnap = Nothing
    Dim WithEvents m_Sign As frmSignIN = Nothing
    Dim WithEvents m_Copy As frmTileCopy = Nothing
    Dim WithEvents m_XG As frmXGGsGO = Nothing

    ''' <summary>
    ''' Starts as the app folder under Documents; Form1_Load appends "\Deployments", and every later
    ''' template path is built on that value.
    ''' </summary>
    Dim m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "GeoSync Go"
    ''' <summary>
    ''' Connects only once, then looks up the user by web ID and password and makes sure the
    ''' "&lt;GoUID&gt;-pub" container exists. Only when both succeed are the tabs enabled; selecting
    ''' index 0 then fires ComboBox1_SelectedIndexChanged, which loads that template.
    ''' </summary>
    Private Sub butConnect_Click(sender As System.Object, e As System.EventArgs) Handles butConnect.Click

        If m_PubBlob.IsConnected = False Then
            m_PubBlob.ConnecttoAzure()
        End If

        ' Cleared first so a failed sign-in leaves no ID from an earlier account on screen.
        txtGoUID.Text = ""
        m_PubBlob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)
        If m_PubBlob.GoUser IsNot Nothing Then
            If m_PubBlob.CreateContainer(m_PubBlob.GoUID & "-pub") = True Then
                txtGoUID.Text = m_PubBlob.GoUID
                TabControl1.Enabled = True
                If ComboBox1.Items.Count > 0 Then
                    ComboBox1.SelectedIndex = 0
                End If
            Else
                MsgBox("Folder creation failed")
            End If
        Else
            MsgBox("Cannot connect to account.")
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only the web ID is kept in user settings, so the next Form1_Load refills it; the
        ' password is not stored.
        My.Settings.WebID = txtWebID.Text
        My.Settings.Save()

        If m_XG IsNot Nothing Then
            m_XG.Close()
            m_XG.Dispose()
            m_XG = Nothing
        End If

    End Sub

    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Text = Me.Text & " " & Application.ProductVersion
        txtWebID.Text = My.Settings.WebID

        ' With an xgf command the constructor has already launched the report, so this form only
        ' closes. BeginInvoke queues Close to run after Load returns instead of inside it.
        If Command().ToLower.StartsWith("xgf") Then
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Exit Sub
        End If

        ' CreateDirectory does nothing when the folder exists, so this runs on every start; errors
        ' are ignored.
        Try
            System.IO.Directory.CreateDirectory(m_Root)
        Catch ex As Exception

        End Try

        ' From here on m_Root is the Deployments folder holding the templates, with a Temp folder
        ' inside it.
        m_Root = m_Root & "\" & "Deployments"

        Try
            System.IO.Directory.CreateDirectory(m_Root)
            System.IO.Directory.CreateDirectory(m_Root & "\" & "Temp")

        Catch ex As Exception

        End Try


        ' ComboBox2 picks which kind of item Button1 adds; "File" is the default.
        ComboBox2.Text = "File"

        FillComboBox()

    End Sub

    ''' <summary>
    ''' Lists only files directly in m_Root whose full path ends with ".deploy.xml"
    ''' (case-sensitive). Each item is the file name with its extension, which the load and save
    ''' code appends to m_Root.
    ''' </summary>
    Private Sub FillComboBox()
        ComboBox1.Items.Clear()
        Dim pathes() As String = System.IO.Directory.GetFiles(m_Root)
        For Each pth As String In pathes
            Dim sName As String
            Dim sPath As String
            GetFileName(pth, sName, sPath)

            If pth.EndsWith(".deploy.xml") = True Then
                ComboBox1.Items.Add(sName)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Splits at the last backslash (or slash, which Mono puts between a folder and the names it lists).
    ''' For "C:\a\b.txt" it gives name "b.txt" and path "C:\a\", keeping the trailing backslash. With
    ''' no backslash, both ByRef values are left unchanged.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Try
            For n As Integer = Len(fName) To 1 Step -1
                If Mid(fName, n, 1) = "\" Or Mid(fName, n, 1) = "/" Then
                    ReturnName = Mid(fName, n + 1)
                    ReturnPath = fName.Substring(0, n)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub butNew_Click(sender As System.Object, e As System.EventArgs) Handles butNew.Click

        ' InputBox returns an empty string on Cancel, so cancelling and entering nothing both exit
        ' here.
        Dim tmp As String = InputBox("Enter new deployment name without extension:")
        If tmp = "" Then Exit Sub

        Dim sPath As String = m_Root & "\" & tmp & ".deploy.xml"

        If IO.File.Exists(sPath) = True Then
            MsgBox("File Already Exists")
            Exit Sub
        End If

        ' Writes an empty template with its schema so ReadXml with ReadSchema can later restore
        ' the typed columns.
        Dim templateDS As DataSet = CreateDS()

        templateDS.WriteXml(sPath, XmlWriteMode.WriteSchema)

        ' The name shown in ComboBox1 is what SaveTemplate and Button2 use as the template file
        ' name.
        ComboBox1.Items.Add(tmp & ".deploy.xml")
        ComboBox1.Text = tmp & ".deploy.xml"

    End Sub

    ''' <summary>
    ''' Builds the template layout. "deploy" is added first, so the code reaches it as Tables(0),
    ''' with one row per list item. "settings" holds exactly one row: a fresh GUID version and an
    ''' empty relative prefix. SaveTemplate rebuilds from here on each save, so every save writes a
    ''' new version GUID. Returns Nothing if building fails.
    ''' </summary>
    Private Function CreateDS() As DataSet
        Try
            Dim tmpDS As New DataSet
            Dim tmpDT As DataTable = tmpDS.Tables.Add("deploy")
            tmpDT.Columns.Add("type", GetType(String))
            tmpDT.Columns.Add("name", GetType(String))
            tmpDT.Columns.Add("date", GetType(DateTime))
            tmpDT.Columns.Add("size", GetType(Double))
            tmpDT.Columns.Add("path", GetType(String))
            tmpDT.Columns.Add("muid_g", GetType(String))

            tmpDT = tmpDS.Tables.Add("settings")
            tmpDT.Columns.Add("version", GetType(String))
            tmpDT.Columns.Add("relative", GetType(String))

            Dim tmpDR As DataRow = tmpDT.Rows.Add
            tmpDR("version") = Guid.NewGuid.ToString
            tmpDR("relative") = ""

            Return tmpDS
        Catch ex As Exception
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Rebuilds ListView1 from the selected template. Each row's path has "&lt;relative&gt;"
    ''' replaced by the stored prefix. Items still on disk are green with their current date and
    ''' size; missing ones are coral with the saved values. Columns are type, name, date, size in MB
    ''' and full path, and each item's Name carries its muid_g GUID, which Button2 uses as the
    ''' upload container.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ListView1.Items.Clear()

        If ComboBox1.SelectedIndex >= 0 Then
            Button1.Enabled = True
            Button2.Enabled = True
            LinkLabel1.Enabled = True
            LinkLabel2.Enabled = True
            Dim templatePath As String = m_Root & "\" & ComboBox1.Text

            Dim templateDS As New DataSet
            templateDS.ReadXml(templatePath, XmlReadMode.ReadSchema)

            ' DataColumn lookup ignores case when the name is unique, so "Relative" finds the
            ' "relative" column.
            TextBox1.Text = templateDS.Tables("settings").Rows(0).Item("Relative")

            ' Rows whose type is not shp, file or folder add nothing, and an error on one row is
            ' swallowed so the remaining rows still load.
            For Each DR In templateDS.Tables(0).Rows
                Dim fPath As String = DR("path").ToString.Replace("<relative>", TextBox1.Text)
                Try
                    Dim FI As New System.IO.FileInfo(fPath)
                    Debug.WriteLine(DR("type"))
                    Select Case DR("type").ToString.ToLower
                        Case "shp", "file"
                            If FI.Exists Then
                                Dim lv As ListViewItem = ListView1.Items.Add(DR("type"))
                                lv.SubItems.Add(DR("name"))
                                lv.SubItems.Add(FI.LastWriteTime)
                                ' Size is shown in MB of 1,000,000 bytes; for example, a
                                ' 2,500,000-byte file shows 2.5.
                                lv.SubItems.Add(FI.Length / 1000000)
                                lv.SubItems.Add(DR("path").ToString.Replace("<relative>", TextBox1.Text))
                                lv.BackColor = Color.LightGreen
                                lv.Name = DR("muid_g")
                            Else
                                Dim lv As ListViewItem = ListView1.Items.Add(DR("type"))
                                lv.SubItems.Add(DR("name"))
                                lv.SubItems.Add(DR("date"))
                                lv.SubItems.Add(DR("size"))
                                lv.SubItems.Add(DR("path").ToString.Replace("<relative>", TextBox1.Text))
                                lv.BackColor = Color.LightCoral
                                lv.Name = DR("muid_g")

                            End If
                        Case "folder"
                            If Directory.Exists(fPath) Then
                                Dim lv As ListViewItem = ListView1.Items.Add(DR("type"))

                                lv.SubItems.Add(DR("name"))
                                lv.SubItems.Add(Directory.GetLastWriteTime(fPath))
                                ' FI was built from the folder path, so FullName is the folder
                                ' itself; only the files directly inside it are counted.
                                lv.SubItems.Add(CalculateFolderSize(FI.FullName) / 1000000)
                                lv.SubItems.Add(DR("path").ToString.Replace("<relative>", TextBox1.Text))
                                lv.BackColor = Color.LightGreen
                                lv.Name = DR("muid_g")
                            Else
                                Dim lv As ListViewItem = ListView1.Items.Add(DR("type"))

                                lv.SubItems.Add(DR("name"))
                                lv.SubItems.Add(DR("date"))
                                lv.SubItems.Add(DR("size"))
                                lv.SubItems.Add(DR("path").ToString.Replace("<relative>", TextBox1.Text))
                                lv.BackColor = Color.LightCoral
                                lv.Name = DR("muid_g")

                            End If

                    End Select
                Catch ex As Exception

                End Try
            Next


        End If

        UpdateTotalSize()
    End Sub
    ''' <summary>
    ''' Any ComboBox2 text other than the three types adds nothing; the total is refreshed either
    ''' way.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Select Case ComboBox2.Text.ToLower
            Case "shp"
                AddShapeFiles()
            Case "file"
                AddFiles()
            Case "folder"
                AddFolder()
        End Select

        UpdateTotalSize()

    End Sub

    ''' <summary>
    ''' Each chosen file becomes a "File" row with its lower-cased name, last write time, size in MB
    ''' to two decimals, full path and a new GUID as Name. Cancel adds nothing, and any error is
    ''' swallowed.
    ''' </summary>
    Private Sub AddFiles()
        Try

            Dim ofd As New OpenFileDialog
            With ofd
                .Filter = "Shape Files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "Select Files to Copy"
                .Multiselect = True
            End With

            If ofd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                For Each FileName As String In ofd.FileNames
                    Dim sName As String
                    Dim sPath As String
                    GetFileName(FileName, sName, sPath)

                    Dim FI As New System.IO.FileInfo(FileName)
                    Dim lv As ListViewItem = ListView1.Items.Add("File")

                    lv.SubItems.Add(sName.ToLower)
                    lv.SubItems.Add(FI.LastWriteTime)
                    lv.SubItems.Add(Format(FI.Length / 1000000, "0.00"))
                    lv.SubItems.Add(FileName)
                    lv.Name = Guid.NewGuid.ToString
                Next

            End If
            ofd.Dispose()
            ofd = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sums the lengths of the files directly in argPth; subfolders are not included. For example,
    ''' files of 1,200,000 and 300,000 bytes give 1,500,000, shown as 1.50 MB. Returns -1 when the
    ''' folder cannot be read.
    ''' </summary>
    Private Function CalculateFolderSize(argPth As String) As Double
        Try
            Dim Files() As String = Directory.GetFiles(argPth)
            Dim TotalSize As Double
            For Each f As String In Files
                Dim FI As New System.IO.FileInfo(f)
                TotalSize = TotalSize + FI.Length
            Next

            Return TotalSize

        Catch ex As Exception
        End Try
        Return -1

    End Function
    ''' <summary>
    ''' The user picks any file, and that file's containing folder is added as a "Folder" row. Exit
    ''' For stops after the first pick.
    ''' </summary>
    Private Sub AddFolder()
        Try

            Dim ofd As New OpenFileDialog
            With ofd
                .Filter = "Shape Files (*.*)|*.*"
                .FilterIndex = 1
                .Title = "Select File - Folder will be stored"
                .Multiselect = False
            End With

            If ofd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                For Each FileName As String In ofd.FileNames
                    Dim sName As String
                    Dim sPath As String
                    GetFileName(FileName, sName, sPath)

                    Dim FI As New System.IO.FileInfo(FileName)
                    Dim lv As ListViewItem = ListView1.Items.Add("Folder")

                    lv.SubItems.Add(FI.Directory.Name.ToLower)
                    lv.SubItems.Add(FI.Directory.LastWriteTime)
                    ' The form is disabled while the size is summed; DoEvents lets the working
                    ' window paint before the blocking file scan.
                    ShowWorking(True, "Calculating folder size")
                    Application.DoEvents()
                    lv.SubItems.Add(Format(CalculateFolderSize(FI.Directory.FullName) / 1000000, "0.00"))
                    lv.SubItems.Add(FI.Directory.FullName)
                    lv.Name = Guid.NewGuid.ToString
                    Exit For
                Next

            End If
            ofd.Dispose()
            ofd = Nothing
        Catch ex As Exception

        End Try
        ' Runs after the Try block, so the form is re-enabled after a cancel or an error as well.
        ShowWorking(False, "")
    End Sub
    ''' <summary>
    ''' Adds up the size column (index 3) across all rows. Val reads leading digits and gives 0 for
    ''' non-numeric text; for example, 1.50 and 2.25 give "TotalSize = 3.75 MB". An error stops the
    ''' sum and shows the partial total.
    ''' </summary>
    Private Sub UpdateTotalSize()

        Dim TotalSize As Double = 0
        Try
            For Each itm In ListView1.Items
                TotalSize = TotalSize + Val(itm.subitems(3).text)
            Next
        Catch ex As Exception

        End Try

        LabelTotalSize.Text = "TotalSize = " & Format(TotalSize, "0.00") & " MB"

    End Sub
    ''' <summary>
    ''' Same as AddFiles but filtered to *.shp and typed "SHP". Only the chosen .shp file is listed,
    ''' not other files beside it.
    ''' </summary>
    Private Sub AddShapeFiles()
        Try

            Dim ofd As New OpenFileDialog
            With ofd
                .Filter = "Shape Files (*.shp)|*.shp"
                .FilterIndex = 1
                .Title = "Select Files to Copy"
                .Multiselect = True
            End With

            If ofd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                For Each FileName As String In ofd.FileNames
                    Dim sName As String
                    Dim sPath As String
                    GetFileName(FileName, sName, sPath)

                    Dim FI As New System.IO.FileInfo(FileName)
                    Dim lv As ListViewItem = ListView1.Items.Add("SHP")

                    lv.SubItems.Add(sName.ToLower)
                    lv.SubItems.Add(FI.LastWriteTime)
                    lv.SubItems.Add(Format(FI.Length / 1000000, "0.00"))
                    lv.SubItems.Add(FileName)
                    lv.Name = Guid.NewGuid.ToString
                Next

            End If
            ofd.Dispose()
            ofd = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True disables this form, creates the working window if needed, centres it over this form and
    ''' shows the wait cursor. False re-enables the form and closes and disposes the window. Calls
    ''' must be paired, or this form stays disabled.
    ''' </summary>
    Friend Sub ShowWorking(ByVal argTrue As Boolean, ByVal argMessage As String)

        If argTrue = True Then
            If m_frmWorking Is Nothing Then
                m_frmWorking = New frmWorking

            End If
            Me.Enabled = False
            m_frmWorking.Label1.Text = argMessage

            With m_frmWorking
                .TopLevel = True
                .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                .StartPosition = FormStartPosition.Manual
                ' Centring example: Left 100, Width 800 and a 300-wide window give 100 + 400 - 150
                ' = 350.
                .Left = Me.Left + (Me.Width / 2) - (m_frmWorking.Width / 2)
                .Top = Me.Top + (Me.Height / 2) - (m_frmWorking.Height / 2)
                .Show(Me)
            End With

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
    ''' Deploys the selected template. The tabs are locked during the run. The template is saved
    ''' first so the uploaded XML matches the list. Any exception stops the remaining uploads and
    ''' shows a message, and the UI is restored after the Try block either way.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        ProgressBar1.Value = 0
        ProgressBar1.Maximum = ListView1.Items.Count + 1
        TabControl1.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        SaveTemplate()

        Dim sName As String, sPath As String

        Dim sfileNames() As String
        Try

            ' Update the list
            m_PubBlob.UploadTo("templates", m_Root & "\" & ComboBox1.Text, "", "", ComboBox1.Text.ToLower)

            ' Rebuilds deploylist.txt from every blob in "templates", including the one just
            ' uploaded.
            Dim lstblobs As List(Of String) = m_PubBlob.QueryBlobsList("templates")
            Dim tmpstr As String = ""

            ' Blob names can include "/" segments, so only the last segment is kept. For example,
            ' "a/x.deploy.xml" and "y.deploy.xml" give "x.deploy.xml,y.deploy.xml" after the
            ' trailing comma is trimmed.
            For Each sItem As String In lstblobs
                '.. chop it up
                sfileNames = sItem.Split("/")
                tmpstr = tmpstr & sfileNames(sfileNames.Length - 1) & ","
            Next
            tmpstr = tmpstr.TrimEnd(",")
            File.WriteAllText(m_Root & "\deploylist.txt", tmpstr)
            m_PubBlob.UploadTo("list", m_Root & "\deploylist.txt", "")

            For Each lv As ListViewItem In ListView1.Items

                ' One step per item; DoEvents repaints the bar and label while uploads block the
                ' UI thread.
                ProgressBar1.Value = ProgressBar1.Value + 1
                Application.DoEvents()

                Select Case lv.Text.ToLower
                    Case "file", "shp"
                        Label6.Visible = True
                        Label6.Text = lv.SubItems(1).Text
                        Application.DoEvents()

                        ' The item's GUID Name is the target container and the lower-cased file
                        ' name is the blob name. The path comes from column 4, which holds the
                        ' expanded full path.
                        m_PubBlob.UploadTo(lv.Name, lv.SubItems(4).Text, "", "", lv.SubItems(1).Text.ToLower)

                    Case "folder"
                        ' Only files directly in the folder are uploaded, each under its
                        ' lower-cased name into the folder item's container.
                        Dim sfiles() As String = System.IO.Directory.GetFiles(lv.SubItems(4).Text)

                        Label6.Visible = True
                        Label6.Text = lv.SubItems(1).Text
                        Application.DoEvents()

                        For Each str As String In sfiles
                            GetFileName(str, sName, sPath)
                            Label6.Text = lv.SubItems(1).Text & "\" & sName.ToLower
                            Application.DoEvents()

                            m_PubBlob.UploadTo(lv.Name, str, "", "", sName.ToLower)

                        Next

                End Select

            Next

        Catch ex As Exception
            MsgBox("Deployment failed: " & ex.Message)
        End Try
        TabControl1.Enabled = True
        ProgressBar1.Value = 0
        Label6.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Checked items are copied into an array first, because removing them changes CheckedItems
        ' while it is being read. With nothing checked the array is empty and nothing happens.
        ' Removals reach the template file only when it is saved.
        Dim lv(ListView1.CheckedItems.Count - 1) As ListViewItem

        ' Copy our checked items into the array.
        ListView1.CheckedItems.CopyTo(lv, 0)

        For x As Integer = 0 To lv.Length - 1
            ListView1.Items.Remove(lv(x))

        Next
    End Sub

    ''' <summary>
    ''' Writes a new template from the current ListView1 rows over the selected file. Paths that
    ''' start with TextBox1's prefix are stored relative. Any error shows a message, and the file is
    ''' written only at the end.
    ''' </summary>
    Private Sub SaveTemplate()
        Try

            Dim templatePath As String = m_Root & "\" & ComboBox1.Text

            Dim tmpstr As String = TextBox1.Text.ToLower

            ' An empty prefix is replaced by "||", which does not appear in ordinary Windows
            ' paths, so no part of a path is replaced.
            If tmpstr = "" Then tmpstr = "||"

            Dim templateDS As DataSet = CreateDS()
            templateDS.Tables("settings").Rows(0).Item("relative") = TextBox1.Text

            For Each lv In ListView1.Items
                Dim tmpDR As DataRow = templateDS.Tables(0).Rows.Add
                tmpDR("type") = lv.text

                tmpDR("name") = lv.subitems(1).text
                tmpDR("date") = lv.subitems(2).text
                ' Val turns the displayed MB text back into a number; for example, "2.50" is
                ' stored as 2.5.
                tmpDR("size") = Val(lv.subitems(3).text)
                ' The relative prefix is swapped out ignoring case. For example, with relative
                ' "c:\data", the path "C:\Data\roads.shp"
                ' is stored as "<relative>\roads.shp".
                tmpDR("path") = Replace(lv.subitems(4).text.ToString, tmpstr, "<relative>", Compare:=CompareMethod.Text)

                tmpDR("muid_g") = lv.name

                ' Each folder also gets its own table, named by the item's GUID, listing the names
                ' of the files directly in the folder at save time.
                If tmpDR("type").ToString.ToLower = "folder" Then
                    ' The path was just made relative, so "<relative>" is expanded again to read
                    ' the real folder.
                    Dim lvfiles() As String = IO.Directory.GetFiles(tmpDR("path").ToString.Replace("<relative>", TextBox1.Text))
                    Dim tmpDT As DataTable = templateDS.Tables.Add(lv.name)
                    tmpDT.Columns.Add("name")
                    Dim fPath As String, fName As String
                    For Each lvf As String In lvfiles
                        GetFileName(lvf, fName, fPath)

                        Dim newDR As DataRow = tmpDT.Rows.Add
                        newDR.Item(0) = fName


                    Next
                    tmpDT.AcceptChanges()
                End If


            Next
            templateDS.Tables(0).AcceptChanges()

            ' WriteSchema keeps the column types so ReadXml with ReadSchema restores date and size
            ' as typed values.
            templateDS.WriteXml(templatePath, XmlWriteMode.WriteSchema)

        Catch ex As Exception
            MsgBox("Template was not saved: " & ex.Message)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        SaveTemplate()

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reloads the template names from disk, then puts back the previous ComboBox1 text.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim tmp As String = ComboBox1.Text

        FillComboBox()

        If tmp <> "" Then
            Try
                ComboBox1.Text = tmp
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the folder exists afterwards, including when it already existed, and False
    ''' on any error.
    ''' </summary>
    Private Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' InitializeComponent must run first because the code below uses the form's properties. The
    ''' command line is stored in the VB per-user settings store, and the app folders under
    ''' Documents are created. Each known command then opens its form and hides this one. Most
    ''' commands match exactly after lower-casing; "medi" and "xgf" match as prefixes. The values
    ''' differ, so at most one branch runs.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Dim tmp As String

        Try
            SaveSetting("GalveRioPublish", "Startup", "Command", Command())
        Catch ex As Exception

        End Try


        '# Make the folder if it does not exist
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        CreateFolder(tmp)
        tmp = tmp & "\GeoSync Go"
        CreateFolder(tmp)
        tmp = tmp & "\GsGo"
        CreateFolder(tmp)

        If Command.ToLower = "tilecopy" Then

            m_Copy = New frmTileCopy
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_Copy.Show()
        End If

        '.. If "SIGNIN" passed then ..
        If Command.ToLower = "signin" Then

            m_Sign = New frmSignIN
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_Sign.Show()
        End If

        '.. If "PUBLISH" passed then ..
        If Command.ToLower = "publish" Then

            m_frmPublish = New frmAutoPublish
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_frmPublish.Show()
        End If

        '.. If "MEDIALINK" passed then ..
        If Command.ToLower.StartsWith("medi") Then

            m_BeldaTia = New frmBeldaTia
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_BeldaTia.Show()
        End If

        '.. If "XG" passed then ..
        If Command.ToLower = "xg" Then

            m_XG = New frmXGGsGO
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_XG.Show()
        End If

        '.. If "XGF" passed then ..
        If Command.ToLower.StartsWith("xgf") Then

            m_XG = New frmXGGsGO
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized

            ' The xgf command carries "|"-separated parts, and indexes 1 to 5 are passed on, so at
            ' least six parts are needed, for example "xgf|a|b|c|d|e". Form1_Load then closes this
            ' form.
            Dim sParams() As String = Command.Split("|")
            m_XG.LaunchReportForm(sParams(1), sParams(2), sParams(3), sParams(4), sParams(5))
        End If

        '.. If "GEOSNAP" passed then ..
        If Command.ToLower = "geosnap" Then
            m_GeoSnaps = New frmGeoSnap
            Me.ShowInTaskbar = False

            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
            m_GeoSnaps.Show()
        End If

    End Sub

    ''' <summary>
    ''' Disposes and clears the child form, then closes this hidden launcher so it does not stay
    ''' open after the form it opened. The handlers below do the same for the other launched forms.
    ''' </summary>
    Private Sub m_frmPublish_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmPublish.FormClosed
        Try
            m_frmPublish.Dispose()
            m_frmPublish = Nothing

        Catch ex As Exception

        End Try
        Me.Close()

    End Sub

    Private Sub m_frmPublish_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_frmPublish.FormClosing

    End Sub
    Private Sub m_BeldaTia_Click(sender As System.Object, e As System.EventArgs) Handles m_BeldaTia.Click


    End Sub

    Private Sub m_BeldaTia_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_BeldaTia.FormClosing
        Try
            m_BeldaTia.Dispose()
            m_BeldaTia = Nothing

        Catch ex As Exception

        End Try
        Me.Close()

    End Sub
    Private Sub m_GeoSnaps_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_GeoSnaps.FormClosing
        Try
            m_GeoSnaps.Dispose()
            m_GeoSnaps = Nothing

        Catch ex As Exception

        End Try
        Me.Close()

    End Sub
    Private Sub m_Sign_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_Sign.FormClosing
        Try
            m_Sign.Dispose()
            m_Sign = Nothing

        Catch ex As Exception

        End Try
        Me.Close()

    End Sub
    Private Sub m_XG_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_XG.FormClosing
        Try
            m_XG.Dispose()
            m_XG = Nothing
        Catch ex As Exception

        End Try
        Me.Close()

    End Sub

    Private Sub m_Copy_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_Copy.FormClosing
        Try
            m_Copy.Dispose()
            m_Copy = Nothing
        Catch ex As Exception

        End Try
        Me.Close()

    End Sub
End Class
