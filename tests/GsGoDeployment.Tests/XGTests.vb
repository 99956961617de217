Imports Microsoft.WindowsAzure.StorageClient
Imports Xunit

''' <summary>
''' The XG sync window ("xg") and its report form. Both work under the fixed folder
''' c:\_XGPersonalLayers\XGLayer\GsGo, which is the nested folders c:/_XGPersonalLayers/XGLayer/GsGo of the working
''' folder here. Each test works in a temp working folder where it leaves what the XG field program leaves there.
''' </summary>
Public Class XGTests
    Implements IDisposable

    Private Const Root As String = "c:/_XGPersonalLayers/XGLayer/GsGo"
    ''' <summary>
    ''' Captured by the field initializer, which runs before the constructor changes the working
    ''' folder, so Dispose can put the original folder back.
    ''' </summary>
    Private ReadOnly m_OldFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A project id unique to each test instance: "p" followed by the first 8 of the 32 hex digits
    ''' of a fresh Guid in "N" form, giving 9 characters. It names the project folder under Root and
    ''' is the partition key in the cloud queries.
    ''' </summary>
    Private ReadOnly m_Prj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)

    Public Sub New()
        ' Invariant culture keeps text such as Date.UtcNow.ToString and "38.5" the same on every
        ' machine.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        ' xUnit builds a new instance for each test, so this resets the remembered user and the
        ' two stored preferences before every test.
        Storage.ForgetRememberedUser()
        SaveSetting("GalveRio", "Preferences", "RootMediaPath", "")
        SaveSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
        ' Each test gets its own folder under /tmp with an 8-hex-digit suffix, and it becomes the
        ' working folder, so the relative Root resolves inside it.
        Environment.CurrentDirectory = Directory.CreateDirectory("/tmp/gsgo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)).FullName
        For Each sFolder As String In {"Pending", m_Prj & "/insp", m_Prj & "/Forms"}
            ' CreateDirectory also makes every missing parent folder, so one call per entry builds
            ' Root, the project folder and its insp and Forms folders.
            Directory.CreateDirectory(Root & "/" & sFolder)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Read before the working folder is restored, because the folder to delete is the current
        ' one.
        Dim sFolder As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = m_OldFolder
        ' Waiting for rm means the folder is gone before the next test starts. The path is quoted
        ' so spaces in it do not split the argument.
        Process.Start("rm", "-rf """ & sFolder & """").WaitForExit()
    End Sub

    ''' <summary>The user points file of the XG product (its blank database) with one point.</summary>
    Private Shared Sub AddUserPoint(ByVal argMsg As String, ByVal argMUIDG As String)
        ' The file is copied from the blank database that sits under GeoSnap beside the Storage
        ' assembly. File.Copy without overwrite throws if GoUserPoint.mdb exists, so a test may
        ' call this at most once.
        File.Copy(Path.GetDirectoryName(GetType(Storage).Assembly.Location) & "/GeoSnap/geosnap.mdb.blank", Root & "/GoUserPoint.mdb")
        ' The connection is opened here and closed by Using, so the database is not held open when
        ' the window under test reads it.
        Using cn As New Odbc.OdbcConnection("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" & Root & "\GoUserPoint.mdb;")
            cn.Open()
            ' ODBC takes parameters by position for each "?". The names "m", "d" and "g" are not
            ' used, so the order of the AddWithValue calls must follow the column list.
            Dim cmd As New Odbc.OdbcCommand("insert into userpoint (usermsg, created, userflag, latitude, longitude, muid_g) values (?, ?, 'new', 38.5, -84.5, ?)", cn)
            cmd.Parameters.AddWithValue("m", argMsg)
            cmd.Parameters.AddWithValue("d", New Date(2024, 5, 1, 10, 0, 0))
            cmd.Parameters.AddWithValue("g", argMUIDG)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function UserFlag(ByVal argMUIDG As String) As String
        ' The point is read back through a separate connection, after the window has changed it.
        Using cn As New Odbc.OdbcConnection("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" & Root & "\GoUserPoint.mdb;")
            cn.Open()
            Dim cmd As New Odbc.OdbcCommand("select userflag from userpoint where muid_g = ?", cn)
            cmd.Parameters.AddWithValue("g", argMUIDG)
            ' ExecuteScalar gives the first column of the first row, or Nothing when no row has
            ' this muid_g, and ToString on Nothing throws. Call it only for points added by
            ' AddUserPoint.
            Return cmd.ExecuteScalar().ToString
        End Using
    End Function

    ''' <summary>A report form: one group of fields (two filled from the point) and the header fields the form sets.</summary>
    Private Shared Function FormDefinition() As String
        ' GetXml writes the data without a schema, so every column comes back as text when the
        ' form definition is read.
        Dim ds As New DataSet("form")
        Dim dt As DataTable = ds.Tables.Add("field")
        For Each sCol As String In {"key", "label", "type", "options"}
            dt.Columns.Add(sCol)
        Next
        ' The tests read these rows back by position. In the report layout's column 1, sorted by
        ' row, the group row is at index 0, the message at 1, the date at 2 and the condition at
        ' 3.
        dt.Rows.Add("grp1", "Inspection", "group", "")
        dt.Rows.Add("usermsg", "Message", "text", "")
        dt.Rows.Add("pntdate", "Point date", "text", "")
        ' The option entries are separated by commas, and each holds a value and a label split by
        ' ";". Typing the label "Bad" stores the value "bad", as the first test asserts.
        dt.Rows.Add("condition", "Condition", "text", ",good;Good,bad;Bad")
        ' These header rows take values the report form fills in itself. The first test reads
        ' linkid, formid, linkinfo and latitude back from the saved report.
        For Each sKey As String In {"projectid", "reportid", "deviceid", "linkid", "linkinfo", "gpsinfo", "formid", "latitude", "longitude", "lastupdated"}
            dt.Rows.Add(sKey, sKey, "header", "")
        Next
        Return ds.GetXml
    End Function

    <Fact>
    Public Sub ReportOnUserPoint_SavesListsOpensReport_MarksPoint_ShowsFeatureMedia()
        Dim usr() As String = Storage.AddUser("pw")
        ' The settings file holds the two ids from AddUser and the project id, joined by "|". The
        ' window is expected to show the project id in TextBox1.
        File.WriteAllText(Root & "/gosettings.txt", usr(0) & "|" & usr(1) & "|" & m_Prj)
        AddUserPoint("Broken sign", "pt1")
        Dim ds As New DataSet("goform")
        ' A goform file is one table "form" with FormID, FormName and FormDefinition. It is
        ' written with its schema so it reads back with the same columns.
        ds.Tables.Add("form").Columns.AddRange({New DataColumn("FormID"), New DataColumn("FormName"), New DataColumn("FormDefinition")})
        ds.Tables(0).Rows.Add("f1", "Sign inspection", FormDefinition())
        ds.WriteXml(Root & "/" & m_Prj & "/Forms/f1.goform.xml", XmlWriteMode.WriteSchema)
        ' Media for point pt1 go under the user's Documents folder, in a folder for usr(1), then
        ' LM, then the point's muid. The one-byte file only needs to exist to be listed.
        Dim sMedia As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/" & usr(1) & "/LM/pt1"
        Directory.CreateDirectory(sMedia)
        File.WriteAllBytes(sMedia & "/sign.jpg", New Byte() {1})

        ' The callbacks fill these strings, and they are checked after the window's Using block
        ' ends.
        Dim sForm As String = "", sPrefill As String = "", sOpened As String = "", sListed As String = "", sMediaListed As String = ""
        Using f As New frmXGGsGO
            f.Show()
            Assert.Equal(m_Prj, f.TextBox1.Text)
            ' On each point's row, the item text is the message, subitem 2 is the flag and subitem
            ' 5 is the muid.
            Assert.Equal({"Broken sign", "new", "pt1"}, {f.ListView1.Items(0).Text, f.ListView1.Items(0).SubItems(2).Text, f.ListView1.Items(0).SubItems(5).Text})
            ' The first tab and a selected point are set before butReports is clicked, so the
            ' report form opens for that point.
            f.TabControl1.SelectedTab = f.TabPage1
            f.ListView1.Items(0).Selected = True
            ' The callback is registered before the click on butReports below. The assertions
            ' after the Using block need it to have run.
            Storage.WhenShown(Of frmReport)(
                Sub(r)
                    sForm = CType(r.ComboBox1.SelectedItem, GoPFormEntity).FormName
                    r.butNewReport.PerformClick()
                    ' The editable controls are the ones in column 1 of the layout, ordered by
                    ' their row. With FormDefinition's row order, index 1 is the message and index
                    ' 3 is the condition.
                    Dim cells As List(Of Control) = r.TableLayoutPanel1.Controls.Cast(Of Control).Where(Function(c) r.TableLayoutPanel1.GetColumn(c) = 1).OrderBy(Function(c) r.TableLayoutPanel1.GetRow(c)).ToList
                    sPrefill = cells(1).Text
                    cells(3).Text = "Bad"
                    r.butSave.PerformClick()
                    ' The list shows the stored value, so a condition entered as "Bad" appears as
                    ' "bad".
                    sListed = String.Join(",", r.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("condition").Value))
                    ' Making a cell of row 0 current chooses that saved report for butOpenReport.
                    r.DataGridView1.CurrentCell = r.DataGridView1.Rows(0).Cells(1)
                    r.butOpenReport.PerformClick()
                    ' In the reopened report, column 1 of row 3 is the condition, shown by its
                    ' label.
                    sOpened = r.TableLayoutPanel1.GetControlFromPosition(1, 3).Text
                    ' The nested callback is registered before butFeatureMedia is clicked. It
                    ' reads the first list of the media window, which should show the file made
                    ' for pt1, and closes the window.
                    Storage.WhenShown(Of frmGoMedia)(
                        Sub(m)
                            sMediaListed = m.Controls.OfType(Of ListView).First.Items(0).Text
                            m.Close()
                        End Sub)
                    r.butFeatureMedia.PerformClick()
                    r.Close()
                End Sub)
            f.butReports.PerformClick()
            ' Once the report is saved, the point's flag reads ReportSaved in the list. UserFlag
            ' below checks that the database holds it too.
            Assert.Equal("ReportSaved", f.ListView1.Items(0).SubItems(2).Text)
        End Using
        Assert.Equal("Sign inspection", sForm)
        Assert.Equal("Broken sign", sPrefill)
        Assert.Equal("bad", sListed)
        Assert.Equal("Bad", sOpened)
        Assert.Equal("sign.jpg", sMediaListed)
        Assert.Equal("ReportSaved", UserFlag("pt1"))
        Dim report As New DataSet
        ' Single needs exactly one saved report in the project's insp folder.
        report.ReadXml(Directory.GetFiles(Root & "/" & m_Prj & "/insp", "*.goreport.xml").Single, XmlReadMode.ReadSchema)
        ' Looks up a header value by its key. The key goes inside quotes in the Select filter,
        ' which works for these plain keys.
        Dim value As Func(Of String, String) = Function(k) report.Tables(0).Select("key='" & k & "'")(0)("value").ToString
        Assert.Equal({"pt1", "f1", "source=XG", "38.5"}, {value("linkid"), value("formid"), value("linkinfo"), value("latitude")})
    End Sub

    ''' <summary>A user point whose message holds a comma: the new report gets the whole message and the point's date.</summary>
    <Fact>
    Public Sub ReportOnUserPoint_MessageWithComma_FillsMessageAndDate()
        Dim usr() As String = Storage.AddUser("pw")
        File.WriteAllText(Root & "/gosettings.txt", usr(0) & "|" & usr(1) & "|" & m_Prj)
        ' The comma checks that the message is passed whole, not cut at the comma.
        AddUserPoint("Broken, bent sign", "pt1")
        Dim ds As New DataSet("goform")
        ds.Tables.Add("form").Columns.AddRange({New DataColumn("FormID"), New DataColumn("FormName"), New DataColumn("FormDefinition")})
        ds.Tables(0).Rows.Add("f1", "Sign inspection", FormDefinition())
        ds.WriteXml(Root & "/" & m_Prj & "/Forms/f1.goform.xml", XmlWriteMode.WriteSchema)

        Dim sMsg As String = "", sDate As String = "", sCreated As String = ""
        Using f As New frmXGGsGO
            f.Show()
            f.TabControl1.SelectedTab = f.TabPage1
            f.ListView1.Items(0).Selected = True
            ' The date as the point list shows it. The new report's date field must hold the same
            ' text.
            sCreated = f.ListView1.Items(0).SubItems(1).Text
            Storage.WhenShown(Of frmReport)(
                Sub(r)
                    r.butNewReport.PerformClick()
                    Dim cells As List(Of Control) = r.TableLayoutPanel1.Controls.Cast(Of Control).Where(Function(c) r.TableLayoutPanel1.GetColumn(c) = 1).OrderBy(Function(c) r.TableLayoutPanel1.GetRow(c)).ToList
                    sMsg = cells(1).Text
                    sDate = cells(2).Text
                    r.Close()
                End Sub)
            f.butReports.PerformClick()
        End Using
        Assert.Equal("Broken, bent sign", sMsg)
        Assert.Equal(sCreated, sDate)
    End Sub

    ''' <summary>A form whose id has capitals, with a guid field: its saved report is listed and reopens with the guid it was saved with.</summary>
    <Fact>
    Public Sub ReportOfFormWithCapitalID_IsListed_ReopensWithItsGuid()
        Dim usr() As String = Storage.AddUser("pw")
        File.WriteAllText(Root & "/gosettings.txt", usr(0) & "|" & usr(1) & "|" & m_Prj)
        AddUserPoint("Broken sign", "pt1")
        Dim def As New DataSet
        ' Starts from the same form definition, read back so a row can be added to it.
        def.ReadXml(New StringReader(FormDefinition()))
        Dim rowGuid As DataRow = def.Tables(0).NewRow
        rowGuid.ItemArray = {"inspid", "Inspection id", "guid", ""}
        ' Inserted at index 4, after the condition and before the header rows, so its editable
        ' cell is in row 4 of the layout.
        def.Tables(0).Rows.InsertAt(rowGuid, 4)
        Dim ds As New DataSet("goform")
        ds.Tables.Add("form").Columns.AddRange({New DataColumn("FormID"), New DataColumn("FormName"), New DataColumn("FormDefinition")})
        ' The mixed-case id "Sign1" is used both as the FormID and in the form's file name.
        ds.Tables(0).Rows.Add("Sign1", "Sign inspection", def.GetXml)
        ds.WriteXml(Root & "/" & m_Prj & "/Forms/Sign1.goform.xml", XmlWriteMode.WriteSchema)

        Dim sOpened As String = ""
        Using f As New frmXGGsGO
            f.Show()
            f.TabControl1.SelectedTab = f.TabPage1
            f.ListView1.Items(0).Selected = True
            Storage.WhenShown(Of frmReport)(
                Sub(r)
                    r.butNewReport.PerformClick()
                    ' Saved with no fields edited, so the guid value is the one the form made
                    ' itself.
                    r.butSave.PerformClick()
                    r.DataGridView1.CurrentCell = r.DataGridView1.Rows(0).Cells(1)
                    r.butOpenReport.PerformClick()
                    ' Column 1 of row 4 is the guid field of the reopened report.
                    sOpened = r.TableLayoutPanel1.GetControlFromPosition(1, 4).Text
                    r.Close()
                End Sub)
            f.butReports.PerformClick()
        End Using
        Dim report As New DataSet
        report.ReadXml(Directory.GetFiles(Root & "/" & m_Prj & "/insp", "*.goreport.xml").Single, XmlReadMode.ReadSchema)
        Dim sSaved As String = report.Tables(0).Select("key='inspid'")(0)("value").ToString
        Assert.NotEqual("", sSaved)
        ' The reopened report must show the saved guid, not a newly made one.
        Assert.Equal(sSaved, sOpened)
    End Sub

    ''' <summary>A snap the XG product leaves in the project's insp folder (one row; line snaps add the geometry).</summary>
    Private Sub WriteSnap(ByVal argType As String, ByVal argMUIDG As String, ByVal argSubject As String)
        Dim ds As New DataSet("snap")
        Dim dt As DataTable = ds.Tables.Add("snap")
        ' These columns are untyped text. The three added below are typed, and the schema written
        ' with the file keeps them as Double and Date.
        For Each sCol As String In {"snaptype", "muid_g", "projectid", "subject", "message", "sendername", "senderid", "address", "addresssource", "city", "county", "country", "geometry"}
            dt.Columns.Add(sCol)
        Next
        dt.Columns.Add("ylat", GetType(Double))
        dt.Columns.Add("xlong", GetType(Double))
        dt.Columns.Add("messagedate", GetType(Date))
        ' Every snap gets the same two-vertex geometry text. The sync test expects the line layer
        ' to keep it unchanged.
        dt.Rows.Add(argType, argMUIDG, m_Prj, argSubject, "", "Ann", "xg-pc", "", "", "", "", "", "-84.5 38.5,-84.4 38.6", 38.5, -84.5, New Date(2024, 5, 1))
        ' Each snap file is named after its muid, so two calls with different muids make two files
        ' in insp.
        ds.WriteXml(Root & "/" & m_Prj & "/insp/" & argMUIDG & ".snap.xml", XmlWriteMode.WriteSchema)
    End Sub

    <Fact>
    Public Sub Sync_WritesFormsAndLayers_SendsReportsSnapsAndMedia_DownloadsMedia()
        Dim usr() As String = Storage.AddUser("pw")
        ' The device id is "xg-" followed by the lowercased machine name. The uploaded report is
        ' expected to carry the same string as its DeviceID.
        Dim sDevice As String = "xg-" & My.Computer.Name.ToLower
        Storage.AddRow("gopdevices", New clsPublicBlob.GoPDeviceEntity(m_Prj, sDevice))
        Storage.AddRow("gopforms", New GoPFormEntity(m_Prj, "f1") With {.FormName = "Sign inspection", .FormDefinition = FormDefinition()})
        Storage.AddRow("goposts", New GoPostEntity(m_Prj, "post-cloud") With {.Subject = "Pothole", .Latitude = 38.1, .Longitude = -84.1})
        ' The blob container is named by usr(1). It holds a layer under the project's prefix and a
        ' media file for point pt8 under lm.
        Dim container As CloudBlobContainer = Storage.Account.CreateCloudBlobClient.GetContainerReference(usr(1))
        container.CreateIfNotExist()
        container.GetBlobReference(m_Prj & "/roads.shp.gse.xml").UploadText("<layer/>")
        container.GetBlobReference("lm/pt8/cloud.jpg").UploadText("cloud media")
        ' The settings start with stale ids. After the sync, the file must hold the ids typed into
        ' the window.
        File.WriteAllText(Root & "/gosettings.txt", "old|old|" & m_Prj)
        ' what the XG product and the report form left to send: a report, a point and a line snap, a photo of pt9
        Dim report As New DataSet("report")
        report.Tables.Add("field").Columns.AddRange({New DataColumn("key"), New DataColumn("label"), New DataColumn("type"), New DataColumn("options"), New DataColumn("value")})
        ' Each pair becomes one field row, with the key also used as its label and a value column
        ' that the form definition does not have.
        For Each kv As String() In {({"reportid", "r1"}), ({"linkid", "pt1"}), ({"formid", "f1"}), ({"condition", "bad"}), ({"lastupdated", Date.UtcNow.ToString})}
            report.Tables(0).Rows.Add(kv(0), kv(0), "text", "", kv(1))
        Next
        report.WriteXml(Root & "/" & m_Prj & "/insp/r1.goreport.xml", XmlWriteMode.WriteSchema)
        WriteSnap("point", "snap-pt", "Sign down")
        WriteSnap("line", "snap-ln", "Crack")
        ' The muid is written in parentheses in the pending file's name. The sync is expected to
        ' upload it as lm/pt9/photo.jpg and empty Pending.
        File.WriteAllBytes(Root & "/Pending/(pt9)photo.jpg", New Byte() {7})
        ' the report form, opened before the sync, makes its folders
        Dim blob As New clsPublicBlob
        blob.SetGoUID(usr(1))
        blob.SetProjectID(m_Prj)
        Using r As New frmReport
            r.SetPublicBlob(blob)
        End Using

        Using f As New frmXGGsGO
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtGoUID.Text = usr(1)
            f.CheckBox1.Checked = True
            ' Every item in the pick list is checked before it closes. The second sync test closes
            ' the list without checking anything.
            Storage.WhenShown(Of frmPickList)(
                Sub(p)
                    For Each it As ListViewItem In p.ListView2.Items
                        it.Checked = True
                    Next
                    p.Close()
                End Sub)
            ' The sync finishes later than the click returns. The loop pumps window messages until
            ' the status text reports completion or 60 seconds pass, and the assertion after it
            ' fails on a timeout.
            f.Button1.PerformClick()
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do Until f.TextBox2.Text.Contains("Sync Complete") OrElse sw.ElapsedMilliseconds > 60000
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Contains("Sync Complete", f.TextBox2.Text)
        End Using

        Dim sPrj As String = Root & "/" & m_Prj
        Assert.Equal(usr(0) & "|" & usr(1) & "|" & m_Prj, File.ReadAllText(Root & "/gosettings.txt"))
        Assert.True(File.Exists(sPrj & "/Forms/f1.goform.xml"))
        Assert.Equal("<layer/>", File.ReadAllText(sPrj & "/Layers/roads.shp.gse.xml"))
        Dim points As New DataSet
        points.ReadXml(sPrj & "/Layers/PointSnap.gse.xml", XmlReadMode.ReadSchema)
        ' The point layer merges the cloud post ("Pothole") with the local point snap ("Sign
        ' down"). It is sorted before comparing so row order does not matter.
        Assert.Equal({"Pothole", "Sign down"}, points.Tables("GsLayer").Rows.Cast(Of DataRow).Select(Function(r) r("subject").ToString).OrderBy(Function(x) x))
        Dim lines As New DataSet
        lines.ReadXml(sPrj & "/Layers/LineSnap.gse.xml", XmlReadMode.ReadSchema)
        Assert.Equal("-84.5 38.5,-84.4 38.6", lines.Tables("GsLayer").Rows(0)("geometry"))
        ' Every sent file moves from insp to insp_sent, so insp is left empty.
        Assert.Equal({"r1.goreport.xml", "snap-ln.snap.xml", "snap-pt.snap.xml"}, Directory.GetFiles(sPrj & "/insp_sent").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x))
        Assert.Empty(Directory.GetFiles(sPrj & "/insp"))
        Using r As New frmReport
            r.SetPublicBlob(blob)
            r.GetForms()
            r.Show()
            ' The "sent" tab must list the moved report for the first form.
            r.TabControl1.SelectedTab = r.TabControl1.TabPages("sent")
            r.ComboBox1.SelectedIndex = 0
            Assert.Equal("r1.goreport.xml", r.DataGridView1.Rows(0).Cells(1).Value)
        End Using
        Dim ctx As TableServiceContext = Storage.Account.CreateCloudTableClient.GetDataServiceContext
        ' Single needs exactly one report row in this project's partition.
        Dim rep As GoReportEntity = (From r In ctx.CreateQuery(Of GoReportEntity)("goreports") Where r.PartitionKey = m_Prj Select r).Single
        Assert.Equal({"r1", "pt1", "f1", sDevice}, {rep.RowKey, rep.LinkID, rep.FormID, rep.DeviceID})
        Assert.Contains("<value>bad</value>", rep.ReportXML)
        Assert.Equal("Sign down", (From p In ctx.CreateQuery(Of GoPostEntity)("goposts") Where p.PartitionKey = m_Prj AndAlso p.RowKey = "snap-pt" Select p).Single.Subject)
        Assert.Equal("Crack", (From l In ctx.CreateQuery(Of GoLineEntity)("golines") Where l.PartitionKey = m_Prj Select l).Single.Subject)
        Assert.Contains("lm/pt9/photo.jpg", Storage.BlobNames(usr(1)))
        Assert.Empty(Directory.GetFiles(Root & "/Pending"))
        ' The sync downloads the cloud media of pt8 into the same local media tree the report form
        ' reads.
        Assert.Equal("cloud media", File.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/" & usr(1) & "/LM/pt8/cloud.jpg"))
    End Sub

    ''' <summary>A point snap sent by the sync keeps its own date in the cloud post.</summary>
    <Fact>
    Public Sub Sync_SendsPointSnapWithItsDate()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddRow("gopdevices", New clsPublicBlob.GoPDeviceEntity(m_Prj, "xg-" & My.Computer.Name.ToLower))
        File.WriteAllText(Root & "/gosettings.txt", usr(0) & "|" & usr(1) & "|" & m_Prj)
        WriteSnap("point", "snap-pt", "Sign down")
        Using f As New frmXGGsGO
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtGoUID.Text = usr(1)
            ' The pick list is closed with nothing checked. Only the point snap is there to send.
            Storage.WhenShown(Of frmPickList)(Sub(p) p.Close())
            f.Button1.PerformClick()
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do Until f.TextBox2.Text.Contains("Sync Complete") OrElse sw.ElapsedMilliseconds > 60000
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
        End Using
        Dim ctx As TableServiceContext = Storage.Account.CreateCloudTableClient.GetDataServiceContext
        Dim post As GoPostEntity = (From p In ctx.CreateQuery(Of GoPostEntity)("goposts") Where p.PartitionKey = m_Prj AndAlso p.RowKey = "snap-pt" Select p).Single
        ' Only the year is compared, which tells the snap's own date apart from the time of
        ' sending.
        Assert.Equal(2024, post.MessageDate.Year)
    End Sub

    ''' <summary>Media added to a feature in the linked media window are listed by the report form's Feature Media.</summary>
    <Fact>
    Public Sub MediaAddedInTheMediaWindow_AreListedByTheReportFormsFeatureMedia()
        Dim usr() As String = Storage.AddUser("pw")
        ' Made in the temp working folder. GetFullPath gives the absolute path the file dialog is
        ' answered with.
        File.WriteAllBytes("sign.jpg", New Byte() {1})
        Using f As New frmBeldaTia
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            ' The media window is set to feature pt5, the same link the report header below uses.
            f.GetMediaFiles("pt5")
            f.cboOption.SelectedIndex = 0
            ' Set up before butAddFiles is clicked, so the file dialog that click opens gets
            ' sign.jpg.
            Storage.WhenFileDialogShown(Path.GetFullPath("sign.jpg"))
            f.butAddFiles.PerformClick()
        End Using
        Dim blob As New clsPublicBlob
        blob.SetGoUID(usr(1))
        blob.SetProjectID(m_Prj)
        Dim sListed As String = ""
        Using r As New frmReport
            r.SetPublicBlob(blob)
            ' A header with only the LinkID set is enough for Feature Media to look up pt5's
            ' files.
            r.SetReportHeader(New GoReportHeaderEntity With {.LinkID = "pt5"})
            Storage.WhenShown(Of frmGoMedia)(Sub(m)
                                                 sListed = String.Join(",", m.Controls.OfType(Of ListView).First.Items.Cast(Of ListViewItem).Select(Function(x) x.Text))
                                                 m.Close()
                                             End Sub)
            r.butFeatureMedia.PerformClick()
        End Using
        Assert.Equal("sign.jpg", sListed)
    End Sub

    ''' <summary>The program started with "xgf|..." ends quietly when its report is done (here the values are too few for the fields, so the report stays shut).</summary>
    <Fact>
    Public Sub StartedWithXgf_EndsQuietly()
        ' Runs the built program under mono with one argument whose parts are joined by "|". The
        ' exe path is quoted because it may contain spaces.
        Dim pi As New ProcessStartInfo("mono", """" & Path.GetDirectoryName(GetType(Storage).Assembly.Location) & "/GsGoDeployment.exe"" ""xgf|38.5|-84.5|pt1|UserMsg,PntDate|Sign""")
        pi.UseShellExecute = False
        pi.RedirectStandardError = True
        Using p As Process = Process.Start(pi)
            ' WaitForExit returns False if the program is still running after 60 seconds, so a
            ' program that hangs fails the test.
            Assert.True(p.WaitForExit(60000))
            ' Standard error is redirected so any exception text the program prints can be checked
            ' for.
            Assert.DoesNotContain("Exception", p.StandardError.ReadToEnd)
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

End Class
