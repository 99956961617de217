Imports System.IO
Imports ESRI.ArcGIS.Desktop.AddIns
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports Xunit

''' <summary>The ArcMap stand-in host with the add-in loaded from its manifest, on a map of shapefiles written to a temp
''' folder (once: the add-in keeps the first application it is handed, as in ArcMap).</summary>
Public Class AddInFixture
    Implements IDisposable

    ''' <summary>
    ''' Projection text written as the .prj of every test shapefile. It is NAD 1983 UTM zone 16N,
    ''' with central meridian -87 and a false easting of 500000, so map units are metres. A point
    ''' 100 km east of the meridian, such as easting 600000, therefore lies near longitude -85.86.
    ''' The tests' expected degrees all rest on this.
    ''' </summary>
    Friend Const UTM16N As String = "PROJCS[""NAD_1983_UTM_Zone_16N"",GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_1980"",6378137.0,298.257222101]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",500000.0],PARAMETER[""False_Northing"",0.0],PARAMETER[""Central_Meridian"",-87.0],PARAMETER[""Scale_Factor"",0.9996],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1.0]]"

    ''' <summary>
    ''' Each fixture gets its own folder under the temp path, named by a 32-digit GUID with no
    ''' hyphens, so leftovers from an earlier run are never reused. Every file the tests write goes
    ''' below it, and Dispose removes it.
    ''' </summary>
    Friend ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "gsgo002_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read before the constructor changes HOME, so Dispose can put the runner's value back.
    ''' </summary>
    Private ReadOnly m_Home As String = Environment.GetEnvironmentVariable("HOME")
    ''' <summary>
    ''' The one application every test shares through IClassFixture. Tests that add layers to its
    ''' map remove them again in Finally, so later tests still see only roads and sites.
    ''' </summary>
    Friend ReadOnly App As ESRI.ArcGIS.ArcMapUI.MxApplication
    ''' <summary>
    ''' The add-in as loaded from its manifest. Its Shutdown in Dispose must come before the folder
    ''' holding the map's data is deleted.
    ''' </summary>
    Friend ReadOnly AddIn As ArcMap.AddIn

    ''' <summary>
    ''' Order matters here: the folder first, then HOME, then the shapefiles. OpenMap reads those
    ''' files, and the add-in is loaded last because it is handed the application OpenMap returns.
    ''' </summary>
    Public Sub New()
        ' CreateDirectory does nothing if the folder already exists, so a rerun inside the same
        ' folder would not fail here.
        Directory.CreateDirectory(Dir)
        ' a home of its own: no GoTools.cfg licence there
        Environment.SetEnvironmentVariable("HOME", Dir)
        ' One factory, with its default precision model, builds all the fixture's geometries.
        Dim f As New GeometryFactory()
        ' Roads carry a 50-character FULLNAME and an integer LFROM. Setting Projection makes the
        ' writer emit a .prj, which the map needs to know the layer is in UTM 16N.
        Dim roads As New ShapefileWriterOptions(ShapeType.PolyLine, New DbfField() {New DbfCharacterField("FULLNAME", 50), New DbfNumericInt32Field("LFROM")}) With {.Projection = UTM16N}
        ' The Using block closes the writer, which finishes the .shp, .shx and .dbf before the map
        ' opens them.
        Using w = Shapefile.OpenWrite(Path.Combine(Dir, "roads.shp"), roads)
            ' Each row is name, x1, y1, x2, y2. MAIN ST runs 500 m east along y = 4200000 from
            ' 600000 to 600500. OAK AVE runs 400 m north from that end, so the two meet only at
            ' (600500, 4200000), the crossing the intersection tests expect.
            For Each r In {({"MAIN ST", 600000.0, 4200000.0, 600500.0, 4200000.0}), ({"OAK AVE", 600500.0, 4200000.0, 600500.0, 4200400.0})}
                ' CDbl is needed because each row array is Object(), which holds the name and the
                ' four coordinates together.
                w.Geometry = f.CreateLineString({New Coordinate(CDbl(r(1)), CDbl(r(2))), New Coordinate(CDbl(r(3)), CDbl(r(4)))})
                ' FULLNAME comes from the row's first element.
                w.Fields(0).Value = r(0)
                ' Both roads get LFROM 1. The builder tests later read it back as "|1|" in every
                ' RoadsLayer row.
                w.Fields(1).Value = 1
                ' Write commits the geometry and field values set above as one record. The next
                ' loop pass overwrites them for the next road.
                w.Write()
            Next
        End Using
        ' Sites have NAME, FULLADD and MUID_G text fields. MUID_G is the key the media and builder
        ' tests look up, for example "site-1".
        Dim sites As New ShapefileWriterOptions(ShapeType.Point, New DbfField() {New DbfCharacterField("NAME", 40), New DbfCharacterField("FULLADD", 40), New DbfCharacterField("MUID_G", 40)}) With {.Projection = UTM16N}
        ' A separate writer and options object, so the point shapefile gets its own schema and
        ' .prj.
        Using w = Shapefile.OpenWrite(Path.Combine(Dir, "sites.shp"), sites)
            ' The single site lies 100 m east of MAIN ST's west end and 50 m north of the road. A
            ' click at (600130, 4200090) is sqrt(30² + 40²) = 50 m from it, the distance the GetXY
            ' test expects.
            w.Geometry = f.CreatePoint(New Coordinate(600100, 4200050))
            w.Fields(0).Value = "SCHOOL"
            w.Fields(1).Value = "100 Main St"
            w.Fields(2).Value = "site-1"
            ' One record only, so any "first feature" of sites is this school.
            w.Write()
        End Using
        ' Layers open in the order given, so map layer 0 is roads and layer 1 is sites. The
        ' hyperlink test indexes Layer(1) on that basis.
        App = ArcMap.Program.OpenMap({Path.Combine(Dir, "roads.shp"), Path.Combine(Dir, "sites.shp")})
        ' The manifest is read from the test's build output folder, so it must be copied there
        ' with the tests.
        AddIn = ArcMap.AddIn.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.esaddinx"), App)
    End Sub

    ''' <summary>
    ''' Shuts the add-in down first, then restores HOME, then deletes the folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Shutdown runs before the folder is deleted, while the data the map opened is still on
        ' disk.
        AddIn.Shutdown()
        ' HOME is set process-wide, so leaving the test folder in it would affect whatever runs
        ' next in the process.
        Environment.SetEnvironmentVariable("HOME", m_Home)
        ' A failure to delete, for example on a file still held open, leaves the temp folder
        ' behind rather than failing the run.
        Try
            Directory.Delete(Dir, True)
        Catch ex As Exception
        End Try
    End Sub

End Class

''' <summary>
''' Every test shares the fixture's map and folder. Each test names its own databases and output
''' folders, so one test's files do not feed another's assertions.
''' </summary>
Public Class AddInTests
    Implements IClassFixture(Of AddInFixture)

    ''' <summary>
    ''' The fixture's folder, where each test writes its databases, layers and outputs.
    ''' </summary>
    Private ReadOnly m_Dir As String
    ''' <summary>
    ''' The loaded add-in, used to find commands by ID and to build the host's main form.
    ''' </summary>
    Private ReadOnly m_AddIn As ArcMap.AddIn
    ''' <summary>
    ''' The host application. Tests read its active view's extent to see where a search centred the
    ''' map.
    ''' </summary>
    Private ReadOnly m_App As ESRI.ArcGIS.ArcMapUI.MxApplication

    Public Sub New(ByVal host As AddInFixture)
        m_Dir = host.Dir
        m_AddIn = host.AddIn
        m_App = host.App
    End Sub

    ''' <summary>Runs the command while closing each dialog it opens (a file dialog answered with file, typed and
    ''' accepted, where one is given); gives the other dialogs' texts.</summary>
    Private Shared Function DialogsOf(ByVal run As Action, Optional ByVal file As String = Nothing) As List(Of String)
        ' Texts are collected in the order the dialogs are closed. If run opens no dialog, the
        ' list comes back empty.
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and only while a message loop runs. The
        ' ticks therefore happen while run sits inside a modal dialog's loop. Disposing the timer
        ' at the end stops it ticking into later code.
        Using t As New Timer With {.Interval = 100}
            ' Each tick handles every modal form open at that moment, whichever dialog opened it.
            AddHandler t.Tick, Sub()
                                   ' ToList takes a snapshot, because closing a form removes it
                                   ' from OpenForms while the loop is still going.
                                   For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       ' A dialog answered with the file is neither recorded nor
                                       ' closed. Accepting it closes it.
                                       If file IsNot Nothing AndAlso AnswerFile(frm, file) Then Continue For
                                       ' The text is read before Close, while the form's controls
                                       ' still exist.
                                       texts.Add(TextOf(frm))
                                       ' Closing a modal form ends its loop, with the dialog
                                       ' result left as it was (Cancel for a message box), so the
                                       ' command goes on.
                                       frm.Close()
                                   Next
                               End Sub
            ' Started just before run, so no dialog is missed, and one tick at most 100 ms after a
            ' dialog opens handles it.
            t.Start()
            ' Runs on the calling thread. If run shows nothing modal and pumps no messages, no
            ' tick happens during it.
            run()
        End Using
        ' Returned after the timer is disposed, so no late tick can still add to the list.
        Return texts
    End Function

    ''' <summary>A dialog's text: its message (a message box or frmMessage) or else its title.</summary>
    Private Shared Function TextOf(ByVal frm As Form) As String
        ' The search covers all nested controls. lblStatus is preferred over label1, and
        ' FirstOrDefault gives Nothing when the form has neither.
        Dim shown = frm.Controls.Find("lblStatus", True).Concat(frm.Controls.Find("label1", True)).FirstOrDefault()
        ' (a message box: Mono's form holds its text in a field)
        Dim message = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A label's text wins. Otherwise the message box field is read if this form type has one,
        ' and only then the window title. So a plain input box or a file dialog gives its title.
        Return If(shown IsNot Nothing, shown.Text, If(message Is Nothing, frm.Text, CStr(message.GetValue(frm))))
    End Function

    ''' <summary>Answers frm with file, typed and accepted, if it is a file dialog (Mono's own window for Open/Save File).</summary>
    Private Shared Function AnswerFile(ByVal frm As Form, ByVal file As String) As Boolean
        ' The type is matched by name because the file dialog's form class is internal to Mono's
        ' Windows Forms. Any other form is left to the caller.
        If frm.GetType().Name <> "DialogForm" Then Return False
        ' (it opens on the desktop folder when the code's folder is missing, and stops on a message if that is missing too)
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        ' The file name box is the one combo box whose style is DropDown, so it can be typed in.
        ' First throws if there is none, which fails the test at once rather than hanging.
        AllControls(frm).First(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = file
        ' Clicking the accept button accepts the typed name as Enter would, and that closes the
        ' dialog.
        frm.AcceptButton.PerformClick()
        ' True tells DialogsOf and Drive's answer callers that the dialog is handled and must not
        ' be recorded or closed.
        Return True
    End Function

    ''' <summary>
    ''' Yields every descendant of c in depth-first order, each control before its own children. c
    ''' itself is not included.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        ' A control with no children yields nothing, which ends the recursion.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    ''' <summary>Runs a command that shows the modal form T: takes the steps on it once it is open, then closes it;
    ''' answers or closes every other dialog (message boxes) on the way.</summary>
    Private Shared Sub Drive(Of T As Form)(ByVal run As Action, ByVal steps As Action(Of T), Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        ' T stays open across many ticks, so this flag makes the steps run once only.
        Dim started = False
        ' Same 100 ms polling as DialogsOf. The timer is disposed when run returns.
        Using tm As New Timer With {.Interval = 100}
            ' Each tick walks a snapshot of the open modal forms.
            AddHandler tm.Tick, Sub()
                                    ' Other modal windows may sit on top of T, such as option
                                    ' dialogs or message boxes that the steps trigger. Each is
                                    ' handled on its own tick.
                                    For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        ' A form that is not T: the answer callback gets the first
                                        ' chance, and a False from it means the form is closed.
                                        If Not TypeOf frm Is T Then
                                            ' (a dialog the steps open: answered where answer takes it, else closed)
                                            If answer Is Nothing OrElse Not answer(frm) Then frm.Close()
                                        ElseIf Not started Then
                                            ' Set before the steps are posted, so later ticks that
                                            ' still see T open skip it.
                                            started = True
                                            ' (after this tick: a timer does not tick again while it ticks)
                                            frm.BeginInvoke(Sub()
                                                                Try
                                                                    ' The steps get T typed, so they reach its controls
                                                                    ' directly.
                                                                    steps(DirectCast(frm, T))
                                                                Finally
                                                                    ' In Finally, so T is closed even when a step
                                                                    ' throws. Closing T ends its modal loop and lets run
                                                                    ' return.
                                                                    frm.Close()
                                                                End Try
                                                            End Sub)
                                        End If
                                    Next
                                End Sub
            ' Started before run, so the first tick can find T as soon as run shows it.
            tm.Start()
            ' If run never shows T, the steps never run and Drive returns normally, so callers
            ' assert on what the steps recorded.
            run()
        End Using
    End Sub

    ''' <summary>The rows a query gives, each as its values joined by "|".</summary>
    Private Shared Function Rows(ByVal cn As dotNetDataConnection5.clsGsConn5, ByVal sql As String) As String()
        ' GetRecordset takes SQL here. The recordset is read forward from its first row until EOF.
        Dim rs = cn.GetRecordset(sql), values As New List(Of String)
        ' An empty result skips the loop and gives an empty array, which Assert.Empty checks.
        Do While Not rs.EOF
            ' Each field's Value is read late-bound with CallByName, because the fields come back
            ' as Object. Invariant culture keeps numbers culture-free: 600100.0 becomes "600100"
            ' and decimals keep a dot even under de-DE. A DBNull gives "", which is how empty
            ' columns appear between the bars.
            values.Add(String.Join("|", rs.Fields.Cast(Of Object)().Select(Function(f) Convert.ToString(CallByName(f, "Value", CallType.Get), Globalization.CultureInfo.InvariantCulture))))
            ' Without MoveNext the loop would never reach EOF.
            rs.MoveNext()
        Loop
        ' An array, so xUnit compares it element by element with the expected array.
        Return values.ToArray()
    End Function

    ''' <summary>Adds rows to tables: each row is its table's name, then field names and values in turn.</summary>
    Private Shared Sub AddRows(ByVal cn As dotNetDataConnection5.clsGsConn5, ByVal rows As Object()())
        ' Each row is {table, field, value, field, value, ...}. For example {"Inter", "STREET1",
        ' "MAIN ST", ...} sets STREET1 to MAIN ST. A row must have odd length, or row(i + 1) runs
        ' past its end.
        For Each row In rows
            ' Given a bare table name, the recordset opens that table so a row can be added.
            Dim rs = cn.GetRecordset(CStr(row(0)))
            ' AddNew starts a blank row. Fields not named keep their defaults.
            rs.AddNew()
            ' The step of 2 walks the field and value pairs: i = 1 is a field name and i + 1 its
            ' value.
            For i = 1 To row.Length - 1 Step 2
                ' The values are assigned as given. Numbers passed as Double, such as 600500.0,
                ' are stored as the column's type.
                rs.Fields(CStr(row(i))).Value = row(i + 1)
            Next
            ' Update commits this row before the next one, so later rows can rely on earlier ones,
            ' for example sessions before their layers.
            rs.Update()
        Next
    End Sub

    ''' <summary>Raises a control's event as the user's action would.</summary>
    Private Shared Sub Raise(ByVal ctl As Control, ByVal onEvent As String, Optional ByVal args As EventArgs = Nothing)
        ' Raise uses EventArgs.Empty when no arguments are given, so OnDropDown and
        ' OnSelectionChangeCommitted can be called bare.
        args = If(args, EventArgs.Empty)
        ' The protected OnXxx method is looked up by the runtime type of args, so a MouseEventArgs
        ' finds OnMouseDown(MouseEventArgs). If no such method exists, GetMethod gives Nothing and
        ' Invoke throws.
        ctl.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(ctl, {args})
    End Sub

    ''' <summary>A GeoSearch database from the builder's own template.</summary>
    Private Function NewGeoSearchDB(ByVal name As String) As String
        ' Each test passes its own file name, so no two tests share a database.
        Dim gse = Path.Combine(m_Dir, name)
        ' The template is the assembly's embedded resource. A wrong resource name gives Nothing,
        ' and CopyTo then throws.
        Using res = GetType(ExporttoGsGo.frmGeoSearch).Assembly.GetManifestResourceStream("ExporttoGsGo.XGGeoCodeTemplateDB.gse"), f = File.Create(gse)
            ' The copy is byte for byte, so each new database starts with the template's tables
            ' and settings.
            res.CopyTo(f)
        End Using
        ' The full path is returned, which the tests pass both to ConnectADO_Access and to the
        ' forms' text boxes.
        Return gse
    End Function

    ''' <summary>Declares the ODBC data source name for the SQLite file db as the README says, in an odbc.ini of the
    ''' test folder that ODBCINI names in place of ~/.odbc.ini.</summary>
    Private Sub DeclareDsn(ByVal name As String, ByVal db As String)
        ' The file is appended to, so DSNs declared by earlier tests in the same fixture stay
        ' declared.
        Dim ini = Path.Combine(m_Dir, "odbc.ini")
        ' The section header names the DSN, followed by Driver and Database lines ended with LF. A
        ' second call with the same name would add a duplicate section.
        File.AppendAllText(ini, "[" & name & "]" & vbLf & "Driver=SQLite3" & vbLf & "Database=" & db & vbLf)
        ' ODBCINI is set for the whole process and is not restored. Later connections keep reading
        ' this file.
        Environment.SetEnvironmentVariable("ODBCINI", ini)
    End Sub

    ''' <summary>A layer of a new shapefile in the map's projection, of text fields: each feature its geometry, then its
    ''' values.</summary>
    Private Function NewLayer(ByVal name As String, ByVal fields As String(), ByVal ParamArray features As Object()()) As ESRI.ArcGIS.Carto.FeatureLayer
        ' The name may hold subfolders, such as Data/Parcels, which must already exist.
        Dim shp = Path.Combine(m_Dir, name & ".shp")
        ' The shape type comes from the first feature's geometry: a LineString makes a polyline
        ' layer and anything else a point layer. At least one feature is required, and all must be
        ' of that kind.
        Dim type = If(TypeOf features(0)(0) Is LineString, ShapeType.PolyLine, ShapeType.Point)
        ' Every field is text of width 40, written with the map's projection so the layer lines up
        ' with roads and sites.
        Using w = Shapefile.OpenWrite(shp, New ShapefileWriterOptions(type, fields.Select(Function(f) CType(New DbfCharacterField(f, 40), DbfField)).ToArray()) With {.Projection = AddInFixture.UTM16N})
            ' Features are written in the order given, so their record numbers run 0, 1, 2... in
            ' that order. The selection test relies on this.
            For Each f In features
                ' Element 0 of each feature is its geometry.
                w.Geometry = CType(f(0), Geometry)
                ' Value i goes to field i - 1: {point, "SMITH", "private"} sets OWNER to SMITH and
                ' NOTE to private.
                For i = 1 To f.Length - 1
                    w.Fields(i - 1).Value = f(i)
                Next
                ' Each feature is its own record.
                w.Write()
            Next
        End Using
        ' The layer is only created here. Callers add it to the map and delete it again in
        ' Finally.
        Return ESRI.ArcGIS.Carto.FeatureLayer.FromShapefile(shp)
    End Function

    ''' <summary>
    ''' A point at map coordinates in metres, for the features of NewLayer.
    ''' </summary>
    Private Shared Function At(ByVal x As Double, ByVal y As Double) As Point
        Return New GeometryFactory().CreatePoint(New Coordinate(x, y))
    End Function

    ''' <summary>
    ''' Every command is expected to refuse because HOME points at the test folder, where no licence
    ''' file exists.
    ''' </summary>
    <Fact>
    Public Sub HostLoadsAddInFromManifestAndEveryCommandRefusesWithoutAuthorization()
        ' The IDs come in manifest order, with the common prefix stripped so the list stays short.
        Assert.Equal({"SignIn", "butExport", "butGeoSearchBuilder", "butGsGoSearch", "butXGPublisher", "butGetMedia", "butWebMap", "butGetXY"},
                     m_AddIn.Commands.Select(Function(c) c.ID.Replace("IxtaVik_Co_ExporttoGsGo_", "")).ToArray())
        ' the startup object holds the host's application: the commands see it
        Dim export = m_AddIn.FindCommand("IxtaVik_Co_ExporttoGsGo_butExport")
        ' Update runs the host's enabled check, so Enabled reflects the command's own state.
        AddInHost.Update(export.Command)
        ' Enabled shows that the command sees the host's application even though it is not
        ' authorized.
        Assert.True(export.Enabled)

        ' Every command is run in turn, each with its own dialog capture.
        For Each c In m_AddIn.Commands
            ' Only the dialogs each command opens are captured.
            Dim shown = DialogsOf(Sub()
                                      ' Tools are activated and buttons clicked, as the host would
                                      ' do for each kind of command.
                                      If c.IsTool Then AddInHost.Activate(DirectCast(c.Command, Tool)) Else AddInHost.Click(DirectCast(c.Command, Button))
                                  End Sub)
            ' The sign-in command states the status itself, so its message differs from the
            ' others'.
            If c.ID.EndsWith("SignIn") Then
                ' Exactly one dialog, with this text and nothing more.
                Assert.Equal({"Not Authorized"}, shown)
            Else
                ' Any other command shows only the refusal message.
                Assert.Equal({"Not properly authorized..."}, shown)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the export form on the fixture's map, checks its listing of roads, and exports roads
    ''' to see the coordinates converted to degrees.
    ''' </summary>
    <Fact>
    Public Sub ExportFormListsTheMapLayersAndExportsGeographicCoordinates()
        ' An output folder of its own, so the file read below can only come from this export.
        Dim outDir = Path.Combine(m_Dir, "out")
        Directory.CreateDirectory(outDir)
        ' A new form is built for each test. Showing it fills its list from the host's map.
        Using frm As New ExporttoGsGo.frmExport
            ' The form is shown non-modal, so the test drives it directly without the timer
            ' helpers.
            frm.Show()
            ' DoEvents lets pending messages, posted while the form shows, run before the list is
            ' read.
            Application.DoEvents()
            ' Keyed by item text. Two layers of the same name and kind would make ToDictionary
            ' throw.
            Dim items = frm.ListView1.Items.Cast(Of ListViewItem)().ToDictionary(Function(i) i.Text)
            ' Items are named layer<kind>. They are sorted before comparing, since the list order
            ' is not asserted.
            Assert.Equal({"roads<ShapeFile>", "sites<ShapeFile>"}, items.Keys.OrderBy(Function(k) k).ToArray())
            ' Columns 1 to 4 of roads hold the geometry type, the feature count (2 roads), the
            ' display field FULLNAME and a False flag.
            Assert.Equal({"Polyline", "2", "FULLNAME", "False"}, items("roads<ShapeFile>").SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Take(4).Select(Function(s) s.Text).ToArray())

            ' Only roads is checked, so only roads' file should be written.
            items("roads<ShapeFile>").Checked = True
            frm.txtFolder.Text = outDir
            ' The export runs under the dialog watcher. An empty list means it finished without
            ' any message.
            Dim shown = DialogsOf(Sub() frm.butExport2.PerformClick())
            Assert.Empty(shown)
        End Using
        ' The output is read back as XML with its embedded schema, so x1 and y1 keep their numeric
        ' types.
        Dim ds As New DataSet
        ' The file is named after the layer's source, layer name plus ".shp.gse.xml".
        ds.ReadXml(Path.Combine(outDir, "roads.shp.gse.xml"), XmlReadMode.ReadSchema)
        ' Table GsLayer holds one row per exported feature.
        Dim rows = ds.Tables("GsLayer").Rows.Cast(Of DataRow)().ToList()
        ' Both roads exported, one row each.
        Assert.Equal(2, rows.Count)
        ' UTM zone 16N (600000, 4200000) is near 85.86 W, 37.94 N
        Dim x = CDbl(rows(0)("x1")), y = CDbl(rows(0)("y1"))
        ' The range is 0.1 degrees wide around the expected longitude, loose enough for small
        ' projection differences.
        Assert.InRange(x, -85.9, -85.8)
        ' Latitude likewise, within 0.1 degrees.
        Assert.InRange(y, 37.9, 38.0)
        ' each line's vertices in degrees; the layer's settings: geographic, its extent in degrees around them
        Assert.Matches("^<Polyline><X>-85\.861\d*</X><Y>37\.942\d*</Y><X>-85\.856\d*</X><Y>37\.942\d*</Y></Polyline>$", CStr(rows(0)("geometry")))
        ' Settings holds one row for the whole layer.
        Dim settings = ds.Tables("Settings").Rows(0)
        ' The projection is stored as Geographic because the export writes degrees. The search
        ' prompt is built from the display field.
        Assert.Equal({"Geographic", "polyline", "Search by FULLNAME"}, {settings("Projection"), settings("geometrytype"), settings("SearchPrompt")})
        ' Rounded to 4 places. maxy comes from OAK AVE's north end, 400 m or about 0.0036 degrees
        ' north of MAIN ST, and minx from MAIN ST's west end.
        Assert.Equal({-85.8619, 37.9456}, {Math.Round(CDbl(settings("minx")), 4), Math.Round(CDbl(settings("maxy")), 4)})
    End Sub

    ''' <summary>
    ''' Searches a database holding one intersection row, then checks that choosing the result
    ''' centres the map on that row's coordinates.
    ''' </summary>
    <Fact>
    Public Sub IntersectionSearchFindsTheCrossingAndCentresTheMap()
        ' a GeoSearch database with one intersection written as the builder writes it
        Dim gse = NewGeoSearchDB("test.gse")
        ' The direct connection is used to seed the database before the form opens it.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' ConnectADO_Access returns True on success, so a bad template fails here rather than
        ' later.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The row gives both street names, the location text and the map coordinates of the
        ' crossing.
        AddRows(cn, {({"Inter", "STREET1", "MAIN ST", "STREET2", "OAK AVE", "LOCATION", "MAIN ST & OAK AVE", "X1", 600500.0, "Y1", 4200000.0})})
        ' Closed so the form opens the file on its own connection.
        cn.CloseConnection()

        ' Disposed at the end, after the map has already been moved.
        Using gs As New ExporttoGsGo.frmGeoSearch
            ' The form must be shown before its event handlers can run.
            gs.Show()
            ' The folder the file list is read from.
            gs.txtGeoSearchFolder.Text = m_Dir
            ' Setting the folder in code lists nothing. Raising OnDropDown runs the code that
            ' fills the list, as opening the drop-down would.
            Raise(gs.cboGeoSearchFile, "OnDropDown")
            ' FindStringExact gives -1 when the file is not listed, and SelectedIndex = -1 then
            ' selects nothing.
            gs.cboGeoSearchFile.SelectedIndex = gs.cboGeoSearchFile.FindStringExact("test.gse")
            ' Lower case and short street names: the search must match regardless of case and on
            ' partial names.
            gs.txtAddressSearch.Text = "main & oak"
            ' The search button fills DataGridView2 with the results.
            gs.butAddressSearch.PerformClick()
            ' Processes the messages the search posted.
            Application.DoEvents()
            ' One result row, the seeded intersection.
            Assert.Equal(1, gs.DataGridView2.Rows.Count)
            ' The Intersection column shows the LOCATION text as stored.
            Assert.Equal("MAIN ST & OAK AVE", gs.DataGridView2.Rows(0).Cells("Intersection").Value)
            ' Selecting a result row is what moves the map.
            gs.DataGridView2.Rows(0).Selected = True
            ' Lets the selection handler run before the form is disposed.
            Application.DoEvents()

        End Using
        ' The extent is read after the form is gone. Centring changes the host's view, not the
        ' form.
        Dim ext = m_App.MxDocument.ActiveView.Extent
        ' The centre is the mean of each extent's edges, matched to 6 decimal places against the
        ' row's X1.
        Assert.Equal(600500.0, (ext.XMin + ext.XMax) / 2, 6)
        ' The same for Y1, so the map is centred exactly on the stored crossing.
        Assert.Equal(4200000.0, (ext.YMin + ext.YMax) / 2, 6)
    End Sub

    ''' <summary>
    ''' Writes the sites layer as locations into a database reached through a DSN rather than a file
    ''' path.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderWritesTheLocationsOfAPointLayer()
        ' into a database named by a DSN
        Dim gse = NewGeoSearchDB("locations.gse")
        ' The DSN must be declared before the builder connects.
        DeclareDsn("Locations", gse)
        ' writable records whether the write button was enabled before it is clicked.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB, writable = False
        ' OnCreate hands the builder the host's application, as the host does before any click.
        builder.OnCreate(m_App)
        ' The builder's click opens its form modally, so Drive runs the steps inside it.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' A DSN connection string in place of a file path.
                frm.txtDB.Text = "DSN=Locations"
                ' Selects the sites layer by its exact name.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("sites")
                ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, which
                ' Windows Forms raises only for the user's choice. It is raised here so the
                ' layer's fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Pairs the layer's fields with the database's by name.
                frm.cmdMatchAll.PerformClick()
                ' Read before the click, since the write may change the button's state.
                writable = frm.cmdWrite.Enabled
                ' The write runs inside the steps, before Drive closes the form.
                frm.cmdWrite.PerformClick()
            End Sub)
        ' The write button was enabled once the fields were matched.
        Assert.True(writable)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' The same DSN, so the assertion reads the database the builder wrote.
        Assert.True(cn.ConnectADO_Access("DSN=Locations"))
        ' From FULLADD "100 Main St": the number 100 and street MAIN ST split out, the address
        ' upper-cased, the layer name upper-cased, X1 in map metres (600100, not degrees), and
        ' MUID_G kept.
        Assert.Equal({"SITES|100|MAIN ST|100 MAIN ST|600100|site-1"}, Rows(cn, "SELECT LayerName, ADD_NUM, FULLNAME, FULLADD, X1, MUID_G FROM qryaddsessions"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub

    ''' <summary>Runs the job with a stand-in of GsGoDeployment (part 010) where the add-in looks for it, which notes
    ''' its arguments after a second; gives them.</summary>
    Private Function DeploymentToolArguments(ByVal run As Action) As String
        ' The folder and file names keep backslashes. On this file system a backslash is an
        ' ordinary name character, so the names match the path string the add-in builds.
        Dim maker = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\IxtaVik", toolDir = maker & "\GeoSync Go Publish"
        ' made records whether the top folder was absent before, so cleanup removes only what this
        ' test created.
        Dim noted = Path.Combine(m_Dir, "launch.txt"), made = Not Directory.Exists(maker)
        ' Creates both levels of folders in one call.
        Directory.CreateDirectory(toolDir)
        ' The script waits one second, then writes its arguments to the noted file. If the add-in
        ' did not wait for it, the file would not exist yet when read below, and ReadAllText would
        ' throw.
        File.WriteAllText(toolDir & "\GsGoDeployment.exe", "#!/bin/sh" & vbLf & "sleep 1; echo ""$@"" > '" & noted & "'" & vbLf)
        ' The script must be executable before Process can run it. WaitForExit makes sure chmod
        ' has finished.
        Process.Start("chmod", "+x """ & Path.GetFullPath(toolDir & "\GsGoDeployment.exe") & """").WaitForExit()
        ' Cleanup runs even when the job or the read throws.
        Try
            ' A file left by an earlier call is removed, so only this run's arguments can be read.
            File.Delete(noted)
            ' The job runs on this thread and returns once the add-in's launch has finished.
            run()
            ' Trim drops the newline that echo appends.
            Return File.ReadAllText(noted).Trim()
        Finally
            ' The maker folder is removed only if this call made it. Otherwise only the script
            ' goes.
            If made Then Directory.Delete(maker, True) Else File.Delete(toolDir & "\GsGoDeployment.exe")
        End Try
    End Function

    ''' <summary>
    ''' Clicks the export form's launch button and expects the tool to have been called with its one
    ''' argument.
    ''' </summary>
    <Fact>
    Public Sub ExportFormLaunchesTheDeploymentToolAndWaitsForIt()
        ' The argument, written by the script, shows the tool was both called and awaited.
        Assert.Equal("geosnap", DeploymentToolArguments(Sub()
                                                            Using frm As New ExporttoGsGo.frmExport
                                                                frm.Show()
                                                                frm.butGeoSnap.PerformClick()
                                                            End Using
                                                        End Sub))
    End Sub

    ''' <summary>
    ''' Signs in through the tool and expects the status to stay unauthorized, since no licence file
    ''' is written.
    ''' </summary>
    <Fact>
    Public Sub SignInRunsTheSignInToolAndStaysUnauthorizedWithoutALicence()
        ' status is filled inside the steps, while the form is still open.
        Dim status = ""
        ' The sign-in command is found by its full ID. Without a licence its click opens
        ' frmAuthorization.
        Dim signIn = DirectCast(m_AddIn.FindCommand("IxtaVik_Co_ExporttoGsGo_SignIn").Command, Button)
        ' Drive runs inside the tool helper, so the script is in place when the sign-in button
        ' launches it.
        Assert.Equal("signin", DeploymentToolArguments(Sub() Drive(Of ExporttoGsGo.frmAuthorization)(Sub() AddInHost.Click(signIn),
                                                                                                           Sub(frm)
                                                                                                               ' The click launches the tool and waits for it
                                                                                                               ' before the label is read.
                                                                                                               frm.butSignIn.PerformClick()
                                                                                                               ' Read before Drive closes the form.
                                                                                                               status = frm.lblStatus.Text
                                                                                                           End Sub)))
        ' (the tool wrote no GoTools.cfg licence of this computer)
        Assert.Equal("Not Authorized", status)
    End Sub

    ''' <summary>
    ''' Lists a feature's media folder, adds a file from elsewhere, and checks the notes and the
    ''' database record it leaves.
    ''' </summary>
    <Fact>
    Public Sub GetMediaListsTheFeaturesMediaAndRecordsItThroughOdbc()
        ' Media folders are named by MUID_G, so the school's folder is site-1.
        Dim media = Path.Combine(m_Dir, "media")
        Directory.CreateDirectory(Path.Combine(media, "site-1"))
        ' 2500 bytes, listed below as "2.5 KB".
        File.WriteAllBytes(Path.Combine(media, "site-1", "photo.jpg"), New Byte(2499) {})
        ' The media form is driven directly and shown non-modal.
        Using frm As New ExporttoGsGo.frmGoMedia
            ' Shown before its controls are used.
            frm.Show()
            ' The media root, under which each feature has a folder.
            frm.TextBox1.Text = media
            ' as the tool fills the layers with muid_g and hands on an identified feature: its muid_g, name and WGS84 point
            Using export As New ExporttoGsGo.frmExport
                ' The export form fills the media form's layer list. It is only used to fill the
                ' list, then disposed.
                export.FillComboBoxWithMediaLayers(frm.ToolStripComboBox1.ComboBox, True, False)
            End Using
            ' Index 0 is the only layer with MUID_G, sites.
            frm.ToolStripComboBox1.ComboBox.SelectedIndex = 0
            ' The feature's point, already in degrees.
            frm.SetPoint(New ESRI.ArcGIS.Geometry.Point With {.X = -85.85, .Y = 37.94})
            ' Lists the folder of feature site-1, named SCHOOL.
            frm.GetMediaFiles("site-1", "SCHOOL")
            ' Name, extension, size and feature folder of the one file.
            Assert.Equal({"photo.jpg", "jpg", "2.5 KB", "site-1"}, frm.ListView2.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
            ' a plan added from another folder: copied into the feature's folder and listed
            Dim plan = Path.Combine(m_Dir, "plan.pdf")
            ' An empty file is enough to be copied.
            File.WriteAllText(plan, "")
            ' The add button's file dialog is answered with the plan's full path.
            DialogsOf(Sub() frm.butAddMedia.PerformClick(), plan)
            ' Sorted, since the list's order is not asserted.
            Assert.Equal({"photo.jpg", "plan.pdf"}, frm.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray())
        End Using
        ' The sync list notes each added file after a comma. Here it is the plan only, as the
        ' photo was already there.
        Assert.Equal(",plan.pdf", File.ReadAllText(Path.Combine(media, "site-1", "synclist.del")))
        ' The layer name and the point from SetPoint, separated by bars.
        Assert.Equal("sites<ShapeFile>|-85.85|37.94", File.ReadAllText(Path.Combine(media, "site-1", "MediaXY.del")))
        ' The media database is created in the media root.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' The file name is fixed by the form.
        Assert.True(cn.ConnectADO_Access(Path.Combine(media, "MediaFeatures.mdb")))
        ' One row per feature, keyed by muid_g.
        Dim rs = cn.GetRecordset("SELECT * FROM GsGoMediaFeatures WHERE muid_g = 'site-1'")
        ' Compared as invariant strings: hasmedia 1 and xlong -85.85 from the point.
        Assert.Equal({"sites<ShapeFile>", "1", "-85.85"}, {rs.Fields("featurelayer").Value, rs.Fields("hasmedia").Value, rs.Fields("xlong").Value}.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)).ToArray())
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub

    ''' <summary>
    ''' Seeds one road, its segment, one location and one intersection, then sends a map click and
    ''' checks each format and the nearest results.
    ''' </summary>
    <Fact>
    Public Sub GetXYShowsTheClickInEveryFormatAndTheNearestPlaceAndIntersection()
        ' a GeoSearch database with one road (MAIN ST, 101-199 on its left; not level: the search takes no level segment), one location and one intersection
        Dim gse = NewGeoSearchDB("xy.gse")
        ' Seeds the GetXY database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Fails here if the template copy cannot be opened.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The segment's FID ties it to road 1. Its LEN and STA of 500 match the road's LENGTH.
        AddRows(cn, {({"RoadsLayer", "FID", 1, "FULLNAME", "MAIN ST", "LFROM", 101, "LTO", 199, "LENGTH", 500.0}),
                         ({"Pnts", "FID", 1, "X1", 600000.0, "Y1", 4200000.0, "X2", 600500.0, "Y2", 4200010.0, "LEN", 500.0, "STA", 500.0}),
                         ({"AddressSessions", "LayerName", "SITES"}),
                         ({"AddressLayer", "SessionID", 1, "FULLADD", "100 MAIN ST", "X1", 600100.0, "Y1", 4200050.0}),
                         ({"Inter", "LOCATION", "MAIN ST & OAK AVE", "X1", 600500.0, "Y1", 4200000.0})})
        ' Closed before the form opens the file.
        cn.CloseConnection()

        ' The form is driven directly.
        Using frm As New ExporttoGsGo.frmGetXY
            ' Shown before use.
            frm.Show()
            ' The folder the file list is read from.
            frm.txtGeoSearchFolder.Text = m_Dir
            ' Fills the file list as opening it would.
            Raise(frm.cboGeoSearchFile, "OnDropDown")
            ' Selects the seeded database by name.
            frm.cboGeoSearchFile.SelectedIndex = frm.cboGeoSearchFile.FindStringExact("xy.gse")
            ' Turns on the address lookups that fill the four boxes asserted below.
            frm.chkGeocodeOn.Checked = True
            ' as the tool hands on a map click
            frm.UpdateXY(New ESRI.ArcGIS.Geometry.Point With {.X = 600130.0, .Y = 4200090.0}, m_App.MxDocument)
            ' The default format: map coordinates to 2 decimals, separated by a comma.
            Assert.Equal("600130.00, 4200090.00", frm.TextBox5.Text)
            ' After the format changes, the box holds a longitude in decimal degrees.
            Assert.InRange(CDbl(frm.TextBox4.Text), -85.9, -85.8)
            ' Format 5 shows degrees, minutes and seconds.
            frm.ComboBox1.SelectedIndex = 5
            ' 37°56' north and -85°5x' west, with seconds to 3 decimals.
            Assert.Matches("^37°56'\d\d\.\d{3}"", -85°5\d'\d\d\.\d{3}""$", frm.TextBox5.Text)
            ' 130 along the road's 500 from 101 to 199, odd side; the location 50 away; the intersection within 500
            Assert.Equal({"127 MAIN ST", "MAIN ST", "100 MAIN ST (Dist: 50)", "MAIN ST & OAK AVE"}, {frm.txtAdd.Text, frm.txtStreet.Text, frm.txtAdd2.Text, frm.txtPlace.Text})
        End Using
    End Sub

    <Fact>
    Public Sub XGPublisherPublishesTheMapWithItsSettingsAndSearchFile()
        ' (paths as the user types them: the form cuts them at backslashes)
        Dim pubDir = Path.Combine(m_Dir, "pub").Replace("/", "\"), gse = NewGeoSearchDB("pub.gse").Replace("/", "\")
        ' The folder must exist before publishing into it.
        Directory.CreateDirectory(pubDir)
        ' The toolbar file need not exist. Only its path is stored and read back.
        Dim publisher As New ExporttoGsGo.clsXGPub41, layerTree As String() = Nothing, toolbar = Path.Combine(m_Dir, "Tools.xtf")
        ' Hands the publisher the host's application before its click.
        publisher.OnCreate(m_App)
        ' The publisher's click opens frmXGPub41 modally.
        Drive(Of ExporttoGsGo.frmXGPub41)(AddressOf publisher.OnClick,
            Sub(frm)
                Raise(frm, "OnActivated") ' (under Xvfb with no window manager no window is activated)
                ' Top-level nodes are the map's layers, in map order.
                layerTree = frm.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                ' The search file to be copied into the published folder.
                frm.txtGeoSearch.Text = gse
                ' The custom toolbar path, read back below through the settings class.
                frm.txtToolbar.Text = toolbar
                ' The publish tab.
                frm.TabControl1.SelectedTab = frm.TabPage4
                ' what choosing the .pmf path in the file dialog (Button16) leaves
                frm.txtPubPath.Text = pubDir & "\map.pmf"
                ' PerformClick does nothing on a disabled button, so it is enabled by hand.
                frm.butPublish.Enabled = True
                ' Publishes inside the steps, before Drive closes the form.
                frm.butPublish.PerformClick()
            End Sub)
        ' Both fixture layers, in map order.
        Assert.Equal({"roads", "sites"}, layerTree)
        ' The map file named in txtPubPath.
        Assert.True(File.Exists(pubDir & "\map.pmf"))
        ' The search database is copied under XGSearchEngine, keeping its file name.
        Assert.True(File.Exists(pubDir & "\XGSearchEngine\pub.gse"))
        ' the .gss beside it: the map's layers and fields, its projection, the search file by name
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' The settings document is the map's file name plus ".gss".
        Assert.True(cn.ConnectADO_Access(pubDir & "\map.pmf.gss"))
        ' The shapefile's FID and SHAPE come first, then its attributes in schema order.
        Assert.Equal({"FID", "SHAPE", "NAME", "FULLADD", "MUID_G"}, Rows(cn, "SELECT FIELD FROM XGLAYERS WHERE LAYER = 'SITES'"))
        ' The projection's name from the .prj, then 0.
        Assert.Equal({"NAD_1983_UTM_Zone_16N|0"}, Rows(cn, "SELECT * FROM PROJECTION"))
        ' Only the file's name is stored, since the file is copied beside the map.
        Assert.Equal({"pub.gse"}, Rows(cn, "SELECT value FROM settings WHERE option = 'GEOCODEPATH'"))
        ' The connection is closed after reading.
        cn.CloseConnection()
        ' the chosen toolbar, as 006 reads it
        Dim settings As New IxtaVik.Shared5.clsXGSettings With {.XG = True, .XGDocument = pubDir & "\map.pmf.gss", .PMFDocument = pubDir & "\map.pmf"}
        ' Reads the published settings back the way a reader of them would.
        settings.ReadSettings()
        ' The toolbar path survives publishing unchanged.
        Assert.Equal(toolbar, settings.CustomToolbar)
    End Sub

    ''' <summary>
    ''' Writes the roads layer and finds their crossings with the builder's default intersection
    ''' search.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderWritesRoadsAndTheirIntersections()
        ' The database the roads are written into.
        Dim gse = NewGeoSearchDB("roads.gse")
        ' A new builder for this test.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' Hands it the host's application.
        builder.OnCreate(m_App)
        ' (the options dialog closes with its defaults: roads, and intersections by a search around each line end)
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Selecting a tab in code does not run the tab's mouse handler. A left click is
                ' raised so that code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database, typed as a path.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised by hand so the roads' fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Matches fields by name, so FULLNAME and LFROM are found.
                frm.cmdMatchAll.PerformClick()
                ' The roads write. Its options dialog is closed by Drive, which keeps its
                ' defaults.
                frm.cmdWrite2.PerformClick()
            End Sub)
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the written database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' Each road's end points, in map metres, as they were written to the shapefile.
        Assert.Equal({"MAIN ST|1|600000|4200000|600500|4200000", "OAK AVE|1|600500|4200000|600500|4200400"},
                     Rows(cn, "SELECT FULLNAME, LFROM, X1, Y1, X2, Y2 FROM RoadsLayer ORDER BY FULLNAME"))
        ' One row for each street order, both at the one shared point.
        Assert.Equal({"MAIN ST & OAK AVE|600500|4200000", "OAK AVE & MAIN ST|600500|4200000"}, Rows(cn, "SELECT LOCATION, X1, Y1 FROM Inter ORDER BY LOCATION"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub

    ''' <summary>
    ''' Saves the deploy template of a shapefile layer and a file geodatabase layer and checks that
    ''' each file or folder it lists exists.
    ''' </summary>
    <Fact>
    Public Sub ExportFormSavesTheDeployTemplateOfTheCheckedLayers()
        ' (in the documents folder, which Mono takes from the home the runner started with; an unsaved map takes the name of the last template, Normal.mxt)
        Dim deploy = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "GeoSync Go", "Deployments", "normal.mxt.deploy.xml")
        ' a shapefile and a file geodatabase under a capitalised folder
        Directory.CreateDirectory(Path.Combine(m_Dir, "Data", "Wells.GDB"))
        ' Opens the capitalised folder as a file geodatabase workspace, so the layer written into
        ' it below is listed as <FileGDB>.
        Call New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory().OpenFromFile(Path.Combine(m_Dir, "Data", "Wells.GDB"), 0)
        ' Parcels sits in Data as a shapefile, and wells inside Wells.GDB.
        Dim layers = {NewLayer(Path.Combine("Data", "Parcels"), {"NAME"}, {At(600200, 4200100), "p-1"}), NewLayer(Path.Combine("Data", "Wells.GDB", "wells"), {"NAME"}, {At(600300, 4200100), "w-1"})}
        ' Cleanup removes the deploy file and both layers even when an assertion fails.
        Try
            ' Both new layers are added to the shared map.
            For Each layer In layers
                ' Added in order, after roads and sites.
                m_App.MxDocument.FocusMap.AddLayer(layer)
            Next
            ' The export form lists the map's layers, including the two new ones.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before its list is used.
                frm.Show()
                ' Checks both new layers by their listed names.
                For Each item In {"Parcels<ShapeFile>", "wells<FileGDB>"}
                    ' First throws if a layer is not listed, which fails the test at once.
                    frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = item).Checked = True
                Next
                ' Single fails unless exactly one dialog was shown. Its text must start with the
                ' confirmation.
                Assert.StartsWith("Deploy file created.", DialogsOf(Sub() frm.butSaveTemplate.PerformClick()).Single())
            End Using
            ' Reads the deploy XML.
            Dim ds As New DataSet
            ' Read with its schema.
            ds.ReadXml(deploy, XmlReadMode.ReadSchema)
            ' One row per file or folder to deploy.
            Dim rows = ds.Tables("deploy").Rows.Cast(Of DataRow)()
            ' A shapefile is deployed as its four files, and a file geodatabase as one folder.
            Assert.Equal({"File|Parcels.dbf", "File|Parcels.prj", "File|Parcels.shp", "File|Parcels.shx", "Folder|Wells.GDB"},
                         rows.Select(Function(r) r("type") & "|" & r("name")).OrderBy(Function(r) r).ToArray())
            ' each where the deployment tool finds it
            Assert.All(rows, Sub(r) Assert.True(File.Exists(CStr(r("path"))) OrElse Directory.Exists(CStr(r("path"))), CStr(r("path"))))
        Finally
            ' Removes the deploy file so later runs start without it.
            File.Delete(deploy)
            ' Removes both layers from the shared map.
            For Each layer In layers
                ' Deleted by object, the same one that was added.
                m_App.MxDocument.FocusMap.DeleteLayer(layer)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' With no layer checked, the export must write nothing and show nothing.
    ''' </summary>
    <Fact>
    Public Sub ExportingWithNoLayerCheckedWritesNothingAndSaysNothing()
        ' A folder of its own, so its emptiness can be checked afterwards.
        Dim outDir = Path.Combine(m_Dir, "none")
        Directory.CreateDirectory(outDir)
        ' The export form with no layer checked.
        Using frm As New ExporttoGsGo.frmExport
            ' Shown before use.
            frm.Show()
            ' The output folder.
            frm.txtFolder.Text = outDir
            ' No message for an export of nothing.
            Assert.Empty(DialogsOf(Sub() frm.butExport2.PerformClick()))
            ' Button1 stays enabled after the empty export.
            Assert.True(frm.Button1.Enabled)
        End Using
        ' Nothing was written into the folder.
        Assert.Empty(Directory.GetFileSystemEntries(outDir))
    End Sub

    ''' <summary>
    ''' Builds a quick search file of two entries and checks that the search finds only the one that
    ''' starts with the typed text.
    ''' </summary>
    <Fact>
    Public Sub QuickSearchFindsTheEntryAndCentresTheMapOnIt()
        ' a quick search file as the search builder writes it
        Dim ds As New DataSet, t = ds.Tables.Add("Search")
        ' The three text columns, in the order the rows are given below.
        For Each c In {"SearchValue", "Description", "Type"}
            t.Columns.Add(c, GetType(String))
        Next
        ' Latitude and longitude stored as numbers.
        t.Columns.Add("Latitude", GetType(Double))
        t.Columns.Add("Longitude", GetType(Double))
        ' The school's point in degrees. It projects back to about (600130, 4200090) in the map.
        t.Rows.Add("SCHOOL", "100 MAIN ST", "sites", 37.9428820477574, -85.8604343157161)
        ' "sch" also occurs in OLD SCHOOL, but not at its start. Only SCHOOL is expected, so the
        ' search matches leading text.
        t.Rows.Add("OLD SCHOOL", "", "sites", 38.0, -85.0)
        ' Written with its schema, as the search reader reads it.
        ds.WriteXml(Path.Combine(m_Dir, "quick.search.xml"), XmlWriteMode.WriteSchema)
        ' The GeoSearch form.
        Using gs As New ExporttoGsGo.frmGeoSearch
            ' Shown before use.
            gs.Show()
            ' The quick search tab.
            gs.TabControl1.SelectedTab = gs.TabPage2
            ' The folder the file list is read from.
            gs.txtQuickSearchFolder.Text = m_Dir
            ' Fills the file list as opening it would.
            Raise(gs.cboQuickSearchFile, "OnDropDown")
            ' Selects the file by name.
            gs.cboQuickSearchFile.SelectedIndex = gs.cboQuickSearchFile.FindStringExact("quick.search.xml")
            ' Lower case, so the match ignores case.
            gs.TextBox1.Text = "sch"
            ' Runs the search, which fills TreeView1.
            gs.Button3.PerformClick()
            ' One node, SCHOOL.
            Assert.Equal({"SCHOOL"}, gs.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
            ' Selecting the node is what centres the map.
            gs.TreeView1.SelectedNode = gs.TreeView1.Nodes(0)
        End Using
        ' the point, projected into the map's UTM zone 16N
        Dim ext = m_App.MxDocument.ActiveView.Extent
        ' Within half a metre of the projected point.
        Assert.InRange((ext.XMin + ext.XMax) / 2, 600129.5, 600130.5)
        ' The same for the northing.
        Assert.InRange((ext.YMin + ext.YMax) / 2, 4200089.5, 4200090.5)
    End Sub

    ''' <summary>
    ''' Writes two quick search files and checks that each search reads the file currently chosen.
    ''' </summary>
    <Fact>
    Public Sub QuickSearchReadsTheFileChosenForEachSearch()
        ' two quick search files as the search builder writes them
        For Each f In {({"parks.search.xml", "PARK"}), ({"ponds.search.xml", "POND"})}
            ' Each file has one table with the same columns.
            Dim ds As New DataSet, t = ds.Tables.Add("Search")
            ' The same text columns as the other quick search test.
            For Each c In {"SearchValue", "Description", "Type"}
                t.Columns.Add(c, GetType(String))
            Next
            ' Latitude and longitude as numbers.
            t.Columns.Add("Latitude", GetType(Double))
            t.Columns.Add("Longitude", GetType(Double))
            ' One entry per file, each starting with "p". Which one the search finds shows which
            ' file it read.
            t.Rows.Add(f(1), "", "places", 37.94, -85.86)
            ' Written with its schema into the shared folder.
            ds.WriteXml(Path.Combine(m_Dir, f(0)), XmlWriteMode.WriteSchema)
        Next
        ' The GeoSearch form.
        Using gs As New ExporttoGsGo.frmGeoSearch
            ' Shown before use.
            gs.Show()
            ' The quick search tab.
            gs.TabControl1.SelectedTab = gs.TabPage2
            ' The folder with both files.
            gs.txtQuickSearchFolder.Text = m_Dir
            ' Lists both files.
            Raise(gs.cboQuickSearchFile, "OnDropDown")
            ' "p" matches both entries, so the file chosen alone decides the result.
            gs.TextBox1.Text = "p"
            ' The lambda selects a file, searches, and gives the node texts.
            Dim found = Function(file As String)
                            ' Chooses the file by name.
                            gs.cboQuickSearchFile.SelectedIndex = gs.cboQuickSearchFile.FindStringExact(file)
                            ' Searches again after each choice.
                            gs.Button3.PerformClick()
                            ' The tree's top-level nodes.
                            Return gs.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                        End Function
            ' The first file gives PARK.
            Assert.Equal({"PARK"}, found("parks.search.xml"))
            ' After switching, POND and not PARK, so the file is reread.
            Assert.Equal({"POND"}, found("ponds.search.xml"))
        End Using
    End Sub

    ''' <summary>
    ''' Copies the checked roads shapefile into a new file geodatabase and declines adding it to the
    ''' map.
    ''' </summary>
    <Fact>
    Public Sub GeodatabaseToolsCopyACheckedShapefileLayerIntoANewFileGeodatabase()
        ' The folder the new geodatabase goes in.
        Dim gdbDir = Path.Combine(m_Dir, "gdb")
        ' The folder is created before the tool uses it.
        Directory.CreateDirectory(gdbDir)
        ' The geodatabase tools form.
        Using frm As New ExporttoGsGo.frmGDBTools
            ' Shown before use.
            frm.Show()
            ' Matched on the start of the name, since the item text carries more after "roads".
            frm.lsvLayers.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("roads")).Checked = True
            ' The target folder.
            frm.txtFolder.Text = gdbDir
            ' The geodatabase is named copy.gdb from this.
            frm.cboName.Text = "copy"
            ' The question dialog is closed rather than answered Yes, which counts as No.
            Assert.Equal({"Add the GeoDatabase Layers to the project now?"}, DialogsOf(Sub() frm.butRunTool.PerformClick())) ' (closed, not Yes: no layers added)
        End Using
        ' Opens the new geodatabase directly.
        Dim fc = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory().OpenFromFile(Path.Combine(gdbDir, "copy.gdb"), 0)
        ' The feature class keeps the layer's name.
        Dim roads = CType(fc, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenFeatureClass("roads")
        ' Both roads copied.
        Assert.Equal(2, roads.FeatureCount(Nothing))
    End Sub

    ''' <summary>
    ''' Copies a new wells layer into a geodatabase and answers Yes, so the copy is added to the map
    ''' beside the original.
    ''' </summary>
    <Fact>
    Public Sub GeodatabaseToolsAddTheCopiedLayerToTheMapWhenAnsweredYes()
        ' The target folder.
        Dim gdbDir = Path.Combine(m_Dir, "gdbyes")
        ' Created before use.
        Directory.CreateDirectory(gdbDir)
        ' The shared map, from which both wells layers are removed at the end.
        Dim map = m_App.MxDocument.FocusMap
        ' One well, so each copy's count can be checked.
        map.AddLayer(NewLayer("wells", {"WELLID"}, {At(600200, 4200200), "W-1"}))
        ' The lambda is evaluated anew on each call, so it sees layers added since.
        Dim wells = Function() Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i)).Where(Function(l) l.Name = "wells").ToList()
        ' Cleanup removes every wells layer, the original and the copy.
        Try
            ' This timer answers instead of DialogsOf, because a Yes has to be clicked.
            Using frm As New ExporttoGsGo.frmGDBTools, answer As New Timer With {.Interval = 100}
                ' (the question answered Yes)
                AddHandler answer.Tick, Sub()
                                            ' A snapshot of the open modal forms.
                                            For Each dlg In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                                ' Strips the & of a mnemonic, so "&Yes" matches.
                                                Dim yes = AllControls(dlg).OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                                ' A dialog without Yes is closed. One with Yes has
                                                ' it clicked.
                                                If yes Is Nothing Then dlg.Close() Else yes.PerformClick()
                                            Next
                                        End Sub
                ' Shown before use.
                frm.Show()
                ' The new layer, found by its exact name.
                frm.lsvLayers.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "wells").Checked = True
                ' The target folder.
                frm.txtFolder.Text = gdbDir
                ' The geodatabase is named yes.gdb from this.
                frm.cboName.Text = "yes"
                ' Started just before the run, so it answers the question the run asks.
                answer.Start()
                ' Returns once the question has been answered and the copy added.
                frm.butRunTool.PerformClick()
            End Using
            ' the map's own layer and the geodatabase's copy of it
            Assert.Equal(2, wells().Count)
            ' Both layers hold the one well, so Distinct leaves a single count of 1.
            Assert.Equal(1, wells().Select(Function(l) DirectCast(l, ESRI.ArcGIS.Carto.IFeatureLayer).FeatureClass.FeatureCount(Nothing)).Distinct().Single())
        Finally
            ' Removes the original and the copy.
            wells().ForEach(Sub(l) map.DeleteLayer(l))
        End Try
    End Sub

    ''' <summary>
    ''' Seeds one roads session and one locations session, deletes the locations session in the
    ''' builder, and checks that only its rows are gone.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderDeletesTheChosenSessionOnly()
        ' a GeoSearch database with one roads session and one locations session
        Dim gse = NewGeoSearchDB("sessions.gse")
        ' Seeds the database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(gse))
        ' Each layer row's SessionID 1 ties it to the session of its own table.
        AddRows(cn, {({"RoadsSessions", "LayerName", "ROADS"}), ({"RoadsLayer", "SessionID", 1, "FULLNAME", "MAIN ST"}),
                         ({"AddressSessions", "LayerName", "SITES"}), ({"AddressLayer", "SessionID", 1, "FULLADD", "100 MAIN ST"})})
        ' sessions records the tagged nodes' tags and groups.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB, sessions As String() = Nothing
        ' Hands the builder the host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The database the sessions are read from.
                frm.txtDB.Text = gse
                ' The tab that lists the sessions.
                frm.TabControl1.SelectedIndex = 3
                ' Raised so the tab's code fills the tree.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' Sessions sit at the third level of the tree. Only nodes with a non-empty tag are
                ' sessions.
                Dim tagged = frm.TreeView1.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Where(Function(n) CStr(n.Tag) <> "").ToList()
                ' Each session's tag, then the name of its group two levels up.
                sessions = tagged.Select(Function(n) CStr(n.Tag) & " " & n.Parent.Parent.Text).ToArray()
                ' The second session is the locations one.
                frm.TreeView1.SelectedNode = tagged(1)
                ' Deletes the selected session.
                frm.cmdDelete.PerformClick()
            End Sub)
        ' The roads session first, then the locations session, with their tags.
        Assert.Equal({"ROADS1 Roads Layer", "PNTS1 Location Layers"}, sessions)
        ' The locations session's rows are gone.
        Assert.Empty(Rows(cn, "SELECT * FROM AddressLayer"))
        ' The session row itself is gone.
        Assert.Empty(Rows(cn, "SELECT * FROM AddressSessions"))
        ' The roads session is untouched.
        Assert.Equal({"MAIN ST"}, Rows(cn, "SELECT FULLNAME FROM RoadsLayer"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' Types a latitude and longitude and checks that the map is centred on the point projected
    ''' into the map's zone.
    ''' </summary>
    <Fact>
    Public Sub WebMapZoomsTheMapToATypedLatLong()
        ' (its browsers show nothing here: Mono's WebBrowser has no engine on this machine)
        Using frm As New ExporttoGsGo.frmWebMap
            ' The form is given the host through a hook before it is shown.
            frm.StartMap(New ESRI.ArcGIS.Controls.HookHelperClass With {.Hook = m_App})
            ' Shown after StartMap.
            frm.Show()
            ' Latitude first, then longitude, separated by a comma.
            frm.TextBox1.Text = "37.95,-85.85"
            ' Zooms the host's map.
            frm.butZoomTo.PerformClick()
        End Using
        ' The extent after the zoom.
        Dim ext = m_App.MxDocument.ActiveView.Extent
        ' the point, projected into the map's UTM zone 16N
        Assert.InRange((ext.XMin + ext.XMax) / 2, 601036.5, 601037.5)
        ' Within half a metre of the projected northing.
        Assert.InRange((ext.YMin + ext.YMax) / 2, 4200890.5, 4200891.5)
    End Sub
    ''' <summary>
    ''' Imports the settings of an earlier settings document into the publisher and checks they
    ''' survive a new publish.
    ''' </summary>
    <Fact>
    Public Sub XGPublisherImportsTheSettingsOfAnEarlierGssFile()
        ' an XG settings document as the publisher writes one beside its .pmf
        Dim gss = Path.Combine(m_Dir, "old.pmf.gss"), gse = NewGeoSearchDB("old.gse"), toolbar = Path.Combine(m_Dir, "Old Tools.xtf")
        ' The search database must state its projection for the import.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the search database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The projection row.
        AddRows(cn, {({"settings", "option", "PROJECTION", "value", "NAD_1983_UTM_Zone_16N"})})
        ' Closed before the settings document is opened on the same connection object.
        cn.CloseConnection()
        ' The settings document starts from the assembly's embedded template, as a new one would.
        Using res = GetType(ExporttoGsGo.frmGeoSearch).Assembly.GetManifestResourceStream("ExporttoGsGo._XG_TEMPLATE.pmf.gss"), f = File.Create(gss)
            ' A byte-for-byte copy.
            res.CopyTo(f)
        End Using
        ' The same connection object, reopened on the settings document.
        Assert.True(cn.ConnectADO_Access(gss))
        ' One settings row per option, plus the admin password's own table. Each row is read into
        ' a box below.
        AddRows(cn, {({"settings", "option", "ZOOMCLOSE", "value", "2000|4000"}), ({"settings", "option", "ASIST DB", "value", "YES"}), ({"settings", "option", "WEBBROWSER", "value", "NO"}),
                         ({"settings", "option", "GeoCodeDbOrigPath", "value", gse}), ({"settings", "option", "Authentication", "value", "Users|tblLogin|UserName|Pwd"}), ({"settings", "option", "CUSTOMTOOLBAR", "value", toolbar}),
                         ({"admin_password", "password", "pw1"})})
        ' The connection is closed after seeding.
        cn.CloseConnection()
        ' The publisher's form, driven directly.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The form is given the host's application before it is shown.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' Raised by hand so the activation code runs.
            Raise(frm, "OnActivated")
            ' Button9's file dialog is answered with the settings document, and its question is
            ' closed.
            Dim shown = DialogsOf(Sub() frm.Button9.PerformClick(), gss)
            ' The import question, recorded before it is closed.
            Assert.Equal({"Import Layer Settings?"}, shown)
            ' The boxes hold the document's path and its values.
            Assert.Equal({gss, "2000|4000", gse, "pw1", "Users|tblLogin|UserName|Pwd", toolbar}, {frm.txtPickFile.Text, frm.txtZoomClose.Text, frm.txtGeoSearch.Text, frm.txtPwd.Text, frm.txtAuth.Text, frm.txtToolbar.Text})
            ' The YES option is checked and the NO option is not.
            Assert.Equal({"asist db"}, frm.ListView1.CheckedItems.Cast(Of ListViewItem)().Select(Function(i) i.Name).ToArray())
            ' published again: the toolbar kept
            frm.TabControl1.SelectedTab = frm.TabPage4
            ' A new map file in the test folder, with backslashes as the form expects.
            frm.txtPubPath.Text = m_Dir.Replace("/", "\") & "\again.pmf"
            ' Enabled by hand, since PerformClick ignores a disabled button.
            frm.butPublish.Enabled = True
            ' Publishes under the dialog watcher.
            DialogsOf(Sub() frm.butPublish.PerformClick())
        End Using
        ' Reads the new settings back.
        Dim settings As New IxtaVik.Shared5.clsXGSettings With {.XG = True, .XGDocument = m_Dir & "\again.pmf.gss", .PMFDocument = m_Dir & "\again.pmf"}
        ' Reads them.
        settings.ReadSettings()
        ' The imported toolbar was written again.
        Assert.Equal(toolbar, settings.CustomToolbar)
    End Sub

    ''' <summary>
    ''' Connects the publisher to a login table through a DSN and expects its confirmation.
    ''' </summary>
    <Fact>
    Public Sub XGPublisherConnectsToTheLoginTableOfADsn()
        ' Any database copy serves. The login table is added to it.
        Dim db = NewGeoSearchDB("Users.mdb"), cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(db))
        ' Creates the login table.
        Assert.True(cn.RunQuery("CREATE TABLE tblLogin (UserName VARCHAR(50), Pwd VARCHAR(50))"))
        ' One user.
        AddRows(cn, {({"tblLogin", "UserName", "Ann", "Pwd", "pw"})})
        ' Closed before the DSN is declared.
        cn.CloseConnection()
        ' Declares the DSN for the database.
        DeclareDsn("Users", db)
        ' The publisher's form.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The host's application.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' The tab holding the login settings.
            frm.TabControl1.SelectedTab = frm.TabPage3
            ' The DSN, the table, the user field and the password field, separated by bars.
            frm.txtAuth.Text = "Users|tblLogin|UserName|Pwd"
            ' The one message shown is the confirmation.
            Assert.Equal({"Connected"}, DialogsOf(Sub() frm.Button31.PerformClick()))
        End Using
    End Sub

    ''' <summary>
    ''' Packages a published map into a zip holding the map, its settings document and its search
    ''' file.
    ''' </summary>
    <Fact>
    Public Sub XGPublisherPackagesThePublishedMapWithItsSettingsAndSearchFiles()
        ' a map published as the publisher leaves it
        Dim pubDir = Path.Combine(m_Dir, "pack"), pmf = Path.Combine(m_Dir, "pack", "map.pmf")
        ' The folder for the search file.
        Directory.CreateDirectory(Path.Combine(pubDir, "XGSearchEngine"))
        ' The three files a publish leaves.
        For Each f In {pmf, pmf & ".gss", Path.Combine(pubDir, "XGSearchEngine", "map.gse")}
            ' Placeholder content. Only the names are checked.
            File.WriteAllText(f, "x")
        Next
        ' The publisher's form.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The host's application.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' The publish tab.
            frm.TabControl1.SelectedTab = frm.TabPage4
            ' what choosing the .pmf path in the file dialog (Button16) leaves
            frm.txtPubPath.Text = pmf
            ' Enabled by hand.
            frm.butPackage.Enabled = True
            ' The package form opens modally, so Drive clicks its own package button.
            Drive(Of ExporttoGsGo.frmPackage)(Sub() frm.butPackage.PerformClick(), Sub(pack) pack.butPackage.PerformClick())
        End Using
        ' The zip is named after the map.
        Using zip = IO.Compression.ZipFile.OpenRead(Path.Combine(pubDir, "map.zip"))
            ' The entries keep their folder, with a forward slash.
            Assert.Equal({"map.pmf", "map.pmf.gss", "XGSearchEngine/map.gse"}, zip.Entries.Select(Function(e) e.FullName).ToArray())
        End Using
    End Sub
    ''' <summary>
    ''' Adds a hyperlink to the first site and writes the layer's hyperlinks into the database.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderWritesTheHyperlinksOfALayer()
        ' The target database.
        Dim gse = NewGeoSearchDB("links.gse")
        ' Layer index 1 is sites.
        Dim sites = DirectCast(m_App.MxDocument.FocusMap.Layer(1), ESRI.ArcGIS.Carto.IHyperlinkContainer)
        ' Feature 0 is the school.
        sites.AddHyperlink(New ESRI.ArcGIS.Carto.Hyperlink With {.Link = "http://127.0.0.1/school.html", .FeatureId = 0})
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The hyperlinks tab.
                frm.TabControl1.SelectedIndex = 2
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The sites layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("sites")
                ' Raised so the layer loads.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Writes the hyperlinks.
                frm.cmdWrite3.PerformClick()
            End Sub)
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The layer's name upper-cased, the feature's ID, the link, the folder of the data and the
        ' dataset's name.
        Assert.Equal({"SITES|0|http://127.0.0.1/school.html|" & m_Dir & "|sites"}, Rows(cn, "SELECT layer, fid, hyperlink, workspacepath, dataset FROM hyperlinks"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' Sets up media for sites under a browsed-to source folder, adds two linked tables, then
    ''' checks the tree again after reopening the window.
    ''' </summary>
    <Fact>
    Public Sub MediaSetupAddsALayersDatasetUnderItsWorkspaceWithAMediaFolder()
        ' the media source folder, browsed to: the empty sources database and the template of a dataset's media folder
        ' as shipped with the add-in
        Dim sources = Path.Combine(m_Dir, "Media Sources"), templates = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates")
        ' Copies the template folder as shipped.
        FileIO.FileSystem.CopyDirectory(Path.Combine(templates, "_MediaTemplate"), Path.Combine(sources, "_MediaTemplate"))
        ' The empty sources database.
        File.Copy(Path.Combine(templates, "XGMediaSources.mdb"), Path.Combine(sources, "XGMediaSources.mdb"))
        ' The saved path is the test folder, while the browse below moves to the sources folder.
        SaveSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", m_Dir)
        ' trees collects the tree's texts on each pass.
        Dim trees As New List(Of String()), shown = False
        ' Flattens each top-level node with its own children into one array of texts.
        Dim treeOf = Function(setup As ExporttoGsGo.frmMediaSetup) setup.TreeView1.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode)())).Select(Function(n) n.Text).ToArray()
        ' browse and add in one window; close it, open it again and browse again
        For Each reopen In {False, True}
            ' Each pass opens its own publisher.
            Using frm As New ExporttoGsGo.frmXGPub41
                ' The host's application.
                frm.SetApplication(m_App)
                ' Shown before use.
                frm.Show()
                ' The media setup form opens modally.
                Drive(Of ExporttoGsGo.frmMediaSetup)(Sub() frm.butMediaSetup.PerformClick(),
                    Sub(setup)
                        ' On reopening, the tree is recorded before browsing, to show it was kept.
                        If reopen Then trees.Add(treeOf(setup))
                        ' Browses to the sources folder.
                        setup.butBrowse.PerformClick()
                        ' The first pass only.
                        If Not reopen Then
                            ' Adds a dataset. Its layer list is answered with sites below.
                            setup.ToolStripButtonAdd.PerformClick()
                            ' two linked-table buttons of the dataset, each filled and updated
                            Raise(setup.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(setup.TreeView1.Nodes(0).Nodes(0), MouseButtons.Left, 1, 0, 0))
                            ' The linked tables tab.
                            setup.TabControl1.SelectedTab = setup.TabPage3
                            ' Each entry is name, table and default field.
                            For Each link In {({"Permits", "permit", "permitno"}), ({"Inspections", "inspection", "inspector"})}
                                ' Adds a new link.
                                setup.ToolStripButtonLinkAdd.PerformClick()
                                ' Selects the new link, which is last in the list.
                                setup.ListBox1.SelectedIndex = setup.ListBox1.Items.Count - 1
                                ' The button's name.
                                setup.txtBoxLinkName.Text = link(0)
                                ' The database of the linked table.
                                setup.txtBoxLinkDS.Text = "permits.mdb"
                                ' The linked table.
                                setup.cboLinkTable.Text = link(1)
                                ' The linked table's field.
                                setup.cboLinkFieldName.Text = "site"
                                ' The layer's matching field.
                                setup.cboLinkShpField.Text = "NAME"
                                ' The default field.
                                setup.cboDefLinkField.Text = link(2)
                                ' The image path, ending in a backslash.
                                setup.txtBoxLinkImage.Text = link(0) & "\"
                                ' The update flag.
                                setup.CheckBox1.Checked = True
                                ' Saves the link.
                                setup.butLinkUpdate.PerformClick()
                            Next
                        End If
                        ' Records the tree after browsing.
                        trees.Add(treeOf(setup))
                        ' the tree's rows, the dataset settings' boxes and the linked tables' buttons fit in the window as it opens
                        shown = setup.TreeView1.ClientSize.Height >= 2 * setup.TreeView1.ItemHeight AndAlso setup.TabControl1.DisplayRectangle.Width >= setup.butBrowseImage2.Right AndAlso setup.ToolStripButtonLinkDown.Placement = ToolStripItemPlacement.Main
                    End Sub,
                    Function(dlg)
                        ' The folder dialog is found by its title.
                        If dlg.Text = "Browse For Folder" Then
                            ' (Mono's folder dialog: the folder given, then OK)
                            Dim owner = dlg.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg)
                            ' Sets the folder chosen.
                            owner.GetType().GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(owner, sources)
                            ' OK, as a user would choose it.
                            dlg.DialogResult = DialogResult.OK
                            ' Handled, so it is not closed.
                            Return True
                        End If
                        ' the list of the map's layers: the user picks sites
                        Dim list = TryCast(dlg, ExporttoGsGo.frmList)
                        ' Any other dialog is closed.
                        If list Is Nothing Then Return False
                        ' Picks sites.
                        list.ListBox1.SelectedItem = "sites"
                        ' Accepts the choice.
                        list.Button2.PerformClick()
                        ' Handled.
                        Return True
                    End Function)
            End Using
        Next
        ' Three records, each with the folder and the dataset: after the first browse, and before
        ' and after the second.
        Assert.Equal(Enumerable.Repeat({m_Dir, "sites(sites)"}, 3), trees)
        ' The layout check passed.
        Assert.True(shown)
        ' Reads the sources database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "XGMediaSources.mdb")))
        ' The row of the sites dataset in the test folder gives its GUID.
        Dim guid = Rows(cn, "SELECT datasourcepath, featureclass, sourceguid FROM qryMediaSources").Single(Function(r) r.StartsWith(m_Dir & "|sites|")).Split("|"c).Last()
        ' the dataset's media folder: its media database stamped with the dataset
        Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "sites(" & guid & ")", "xgArcMediaLib", "xgimagedb_41.XGD")))
        ' The dataset's media database records the layer and the GUID.
        Assert.StartsWith("sites|" & guid & "|", Rows(cn, "SELECT value FROM tblsettingsxg WHERE option1 = 'ARCSOURCE'").Single())
        ' The sources database again.
        Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "XGMediaSources.mdb")))
        ' Both links in the order they were added, with the image path's backslash and the flag
        ' True.
        Assert.Equal({"Permits|permits.mdb|permit|site|NAME|permitno|Permits\|True", "Inspections|permits.mdb|inspection|site|NAME|inspector|Inspections\|True"},
                     Rows(cn, "SELECT button, rel_database, rel_table, rel_field, shp_field, defaultfield, image_path, [update] FROM tbllinkedtables ORDER BY b_order"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' Builds MUID_G values for a checked layer, giving a new GUID only to the feature without one.
    ''' </summary>
    <Fact>
    Public Sub ExportFormBuildsTheMissingMuidGValuesOfACheckedLayer()
        ' a layer of parcels, one with its muid_g and one without
        Dim parcels = NewLayer("parcels", {"MUID_G"}, {At(600200, 4200100), ""}, {At(600200, 4200100), "p-2"})
        ' Added for the export form's list.
        m_App.MxDocument.FocusMap.AddLayer(parcels)
        ' Cleanup removes the layer.
        Try
            ' The export form.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' Checks the new layer by name.
                frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "parcels<ShapeFile>").Checked = True
                ' The one message names the layer that was updated.
                Assert.Equal({"Updated MUID_G values for the following: " & vbCrLf & "parcels<ShapeFile>" & vbCrLf}, DialogsOf(Sub() frm.BuildMUIDGToolStripMenuItem.PerformClick()))
            End Using
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(parcels)
        End Try
        ' Reads the shapefile back directly.
        Dim values = Shapefile.ReadAllFeatures(Path.Combine(m_Dir, "parcels.shp")).Select(Function(f) CStr(f.Attributes("MUID_G"))).ToArray()
        ' The empty value became a GUID.
        Assert.True(Guid.TryParse(values(0), Nothing))
        ' The existing value is kept.
        Assert.Equal("p-2", values(1))
    End Sub
    ''' <summary>
    ''' Builds a quick search file from an exported layer and checks its definition and its single
    ''' entry.
    ''' </summary>
    <Fact>
    Public Sub ExportFormBuildsTheQuickSearchFileOfAnExportedLayer()
        ' an exported layer (as the export writes it: its fields with x1/y1 in degrees); one row has no name
        Dim folder = Path.Combine(m_Dir, "search")
        ' The folder the search builder reads from.
        Directory.CreateDirectory(folder)
        ' The exported layer's table.
        Dim layer As New DataSet, t = layer.Tables.Add("GsLayer")
        ' The search field.
        t.Columns.Add("NAME", GetType(String))
        ' The description field.
        t.Columns.Add("FULLADD", GetType(String))
        ' x1 is the longitude in degrees.
        t.Columns.Add("x1", GetType(Double))
        ' y1 is the latitude.
        t.Columns.Add("y1", GetType(Double))
        ' The school.
        t.Rows.Add("school", "100 Main St", -85.86, 37.94)
        ' The entry without a name is left out.
        t.Rows.Add("", "200 Main St", -85.85, 37.95)
        ' Written with its schema.
        layer.WriteXml(Path.Combine(folder, "sites.shp.gse.xml"), XmlWriteMode.WriteSchema)
        ' The export form.
        Using frm As New ExporttoGsGo.frmExport
            ' Shown before use.
            frm.Show()
            ' The search folder.
            frm.txtFolder.Text = folder
            ' The search builder opens modally.
            Drive(Of ExporttoGsGo.frmBuildSearch)(Sub() frm.BuildSearchFileToolStripMenuItem.PerformClick(),
                Sub(builder)
                    ' Adds a definition.
                    builder.butAdd.PerformClick()
                    ' Selects it.
                    builder.ListView1.Items(0).Selected = True
                    ' The exported layer.
                    builder.cboLayer.SelectedIndex = builder.cboLayer.FindStringExact("sites.shp.gse.xml")
                    ' The search field.
                    builder.cboSearchField.Text = "NAME"
                    ' The description field.
                    builder.cboDesc.Text = "FULLADD"
                    ' The type.
                    builder.txtType.Text = "sites"
                    ' Saves the definition.
                    builder.butUpdate.PerformClick()
                    ' Builds the file.
                    builder.Button1.PerformClick()
                End Sub)
        End Using
        ' Reads the file.
        Dim ds As New DataSet
        ' The builder names the file.
        ds.ReadXml(Path.Combine(folder, "GalveRio.search.xml"), XmlReadMode.ReadSchema)
        ' DescField is stored as "FULLADD||", the field followed by two empty slots.
        Assert.Equal({"sites.shp.gse.xml|NAME|FULLADD||"}, ds.Tables("Definition").Rows.Cast(Of DataRow)().Select(Function(r) r("Layer") & "|" & r("SearchField") & "|" & r("DescField")).ToArray())
        ' Values upper-cased, latitude and longitude taken from y1 and x1.
        Assert.Equal({"SCHOOL|100 MAIN ST|SITES|37.94|-85.86"}, ds.Tables("Search").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))).ToArray())
    End Sub
    ''' <summary>
    ''' Builds entries from two layers whose description names a field, ACRES, that only one of them
    ''' has.
    ''' </summary>
    <Fact>
    Public Sub QuickSearchBuilderLeavesOutADescriptionFieldThatOneLayerLacks()
        ' two exported layers; the definitions' second description field, ACRES, is only in parks
        Dim folder = Path.Combine(m_Dir, "search2")
        ' The folder for both layers and the definitions.
        Directory.CreateDirectory(folder)
        ' The definitions file holds a Search table and a Definition table.
        Dim defs As New DataSet, search = defs.Tables.Add("Search"), def = defs.Tables.Add("Definition")
        ' The search columns.
        For Each c In {"SearchValue", "Description", "Type"}
            search.Columns.Add(c, GetType(String))
        Next
        ' Latitude and longitude.
        search.Columns.Add("Latitude", GetType(Double))
        search.Columns.Add("Longitude", GetType(Double))
        ' The definition columns.
        For Each c In {"Layer", "SearchField", "DescField", "Type"}
            def.Columns.Add(c, GetType(String))
        Next
        ' One layer and one definition each.
        For Each name In {"parks", "ponds"}
            ' The layer's table.
            Dim layer As New DataSet, t = layer.Tables.Add("GsLayer")
            ' The name.
            t.Columns.Add("NAME", GetType(String))
            ' ACRES in parks only.
            If name = "parks" Then t.Columns.Add("ACRES", GetType(String))
            ' Longitude.
            t.Columns.Add("x1", GetType(Double))
            ' Latitude.
            t.Columns.Add("y1", GetType(Double))
            ' One row.
            Dim row = t.Rows.Add()
            ' Its name.
            row("NAME") = name & " one"
            ' Its acreage.
            If name = "parks" Then row("ACRES") = "12"
            ' Longitude.
            row("x1") = -85.86
            ' Latitude.
            row("y1") = 37.94
            ' Written with its schema.
            layer.WriteXml(Path.Combine(folder, name & ".shp.gse.xml"), XmlWriteMode.WriteSchema)
            ' The same definition for both: NAME, then NAME and ACRES as description.
            def.Rows.Add(name & ".shp.gse.xml", "NAME", "NAME|ACRES|", name)
        Next
        ' The definitions are written before the builder reads them.
        defs.WriteXml(Path.Combine(folder, "GalveRio.search.xml"), XmlWriteMode.WriteSchema)
        ' The export form.
        Using frm As New ExporttoGsGo.frmExport
            ' Shown before use.
            frm.Show()
            ' The folder.
            frm.txtFolder.Text = folder
            ' Button1 builds from the saved definitions.
            Drive(Of ExporttoGsGo.frmBuildSearch)(Sub() frm.BuildSearchFileToolStripMenuItem.PerformClick(), Sub(builder) builder.Button1.PerformClick())
        End Using
        ' Reads the result.
        Dim ds As New DataSet
        ' Reads it.
        ds.ReadXml(Path.Combine(folder, "GalveRio.search.xml"), XmlReadMode.ReadSchema)
        ' Parks' description is "PARKS ONE|12". Ponds' leaves ACRES out and is "PONDS ONE".
        Assert.Equal({"PARKS ONE|PARKS ONE|12|PARKS", "PONDS ONE|PONDS ONE|PONDS"}, ds.Tables("Search").Rows.Cast(Of DataRow)().Select(Function(r) r("SearchValue") & "|" & r("Description") & "|" & r("Type")).ToArray())
    End Sub
    ''' <summary>
    ''' Picks an account's layer folder and deletes a checked layer file there.
    ''' </summary>
    <Fact>
    Public Sub ExportFormPicksAnAccountsLayerFolderAndDeletesTheCheckedLayerFiles()
        ' a GsGo account's web map folder with two exported layers (in the documents folder, which Mono takes from the home the runner started with)
        Dim name = "acct" & Guid.NewGuid().ToString("N"), account = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "GeoSync Go", "Manager", "GsGo", name)
        ' The layers folder of the account's web map.
        Dim layers = Path.Combine(account, "web1", "GeoSearchLayers")
        ' Created with its parents.
        Directory.CreateDirectory(layers)
        ' The info file gives the group "County" and the map "Parks map".
        File.WriteAllText(Path.Combine(account, "web1", "GsGo.info.txt"), "County|Parks map")
        ' An empty exported layer.
        File.WriteAllText(Path.Combine(layers, "parks.shp.gse.xml"), "")
        ' A second layer, which is kept.
        File.WriteAllText(Path.Combine(layers, "trails.shp.gse.xml"), "")
        ' Cleanup removes the whole account.
        Try
            ' Recorded in the steps.
            Dim listed As String() = Nothing, picked = ""
            ' The export form.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' The pick form opens modally.
                Drive(Of ExporttoGsGo.frmPickFolder)(Sub() frm.butBrowse.PerformClick(),
                    Sub(pick)
                        ' The account's node shows its name and group.
                        Dim acct = pick.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name & " (County)")
                        ' The map's node.
                        pick.TreeView1.SelectedNode = acct.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Parks map")
                        ' The file names listed, sorted.
                        listed = pick.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) Path.GetFileName(i.Text)).OrderBy(Function(n) n).ToArray()
                        ' Checks parks.
                        pick.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.EndsWith("parks.shp.gse.xml")).Checked = True
                        ' Button3 deletes the checked file.
                        pick.Button3.PerformClick()
                        ' Button2 accepts the folder.
                        pick.Button2.PerformClick()
                    End Sub)
                ' The folder chosen.
                picked = frm.txtFolder.Text
            End Using
            ' Both files were listed before the delete.
            Assert.Equal({"parks.shp.gse.xml", "trails.shp.gse.xml"}, listed)
            ' Only trails is left.
            Assert.Equal({"trails.shp.gse.xml"}, Directory.GetFiles(layers).Select(Function(f) Path.GetFileName(f)).ToArray())
            ' The chosen path uses backslashes and is converted before comparing.
            Assert.Equal(Path.GetFullPath(layers), Path.GetFullPath(picked.Replace("\", "/")))
        Finally
            ' Removes the account.
            Directory.Delete(account, True)
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new SQLite database through the file dialog and sets it to the map's projection.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderCreatesANewSQLiteDatabaseInTheMapsProjection()
        ' The path typed into the dialog.
        Dim db = Path.Combine(m_Dir, "new.sqlite"), shown As New List(Of String), chosen = ""
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' Opens the file dialog.
                frm.cmdBrowse.PerformClick()
                ' The path the form took.
                chosen = frm.txtDB.Text
            End Sub,
            Function(dlg)
                ' The file dialog is answered with the path.
                If AnswerFile(dlg, db) Then Return True
                ' Other dialogs are recorded, then closed.
                shown.Add(TextOf(dlg))
                ' Not handled, so it is closed.
                Return False
            End Function)
        ' The form holds the path given.
        Assert.Equal(db, chosen)
        ' One warning, that the map's projection will be used.
        Assert.Equal({"Warning: Projection not set. " & vbCrLf & "NAD_1983_UTM_Zone_16N will be set as projection."}, shown)
        ' Reads the database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the new database.
        Assert.True(cn.ConnectADO_Access(db))
        ' The projection is written into settings.
        Assert.Equal({"NAD_1983_UTM_Zone_16N"}, Rows(cn, "SELECT value FROM settings WHERE option = 'PROJECTION'"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' A database whose file name cannot be made: expects one message, no projection warning, and
    ''' the label unchanged.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderSaysSoAndKeepsItsDatabaseWhenTheNewDatabaseCannotBeWritten()
        ' (a file name longer than the file system takes)
        Dim db = Path.Combine(m_Dir, New String("g"c, 300) & ".gse"), shown As New List(Of String), label = "", after = ""
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The label before browsing.
                label = frm.labProjection.Text
                ' Opens the file dialog.
                frm.cmdBrowse.PerformClick()
                ' The label after.
                after = frm.labProjection.Text
            End Sub,
            Function(dlg)
                ' Answers the file dialog with the long name.
                If AnswerFile(dlg, db) Then Return True
                ' Records other dialogs.
                shown.Add(TextOf(dlg))
                ' Closed after recording.
                Return False
            End Function)
        ' the failure itself, and no projection warnings about a database that was not made
        Assert.DoesNotContain("Warning", Assert.Single(shown))
        ' The label is the same as before.
        Assert.Equal(label, after)
    End Sub
    ''' <summary>
    ''' Cancelling the file dialog must leave the database and its label as they were.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderLeavesItsDatabaseAsItWasWhenTheFileDialogIsCancelled()
        ' Recorded in the steps.
        Dim shown As New List(Of String), label = "", afterCancel = ""
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The label before.
                label = frm.labProjection.Text
                ' Opens the file dialog.
                frm.cmdBrowse.PerformClick()
                ' The label after cancelling.
                afterCancel = frm.labProjection.Text
            End Sub,
            Function(dlg)
                ' the file dialog is closed: cancelled
                If dlg.GetType().Name <> "DialogForm" Then shown.Add(TextOf(dlg))
                ' Always closed, so the file dialog is cancelled too.
                Return False
            End Function)
        ' No other dialog.
        Assert.Empty(shown)
        ' The label is unchanged.
        Assert.Equal(label, afterCancel)
    End Sub
    ''' <summary>
    ''' Writes a road whose city is a typed constant and whose full name combines two fields.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderWritesRoadsWithAConstantAndACombinedName()
        ' streets whose name is in two fields; a saved (empty) template, which the combined name asks for
        Dim streets = NewLayer("streets", {"STNAME", "STTYPE"}, {New GeometryFactory().CreateLineString({New Coordinate(600000, 4200500), New Coordinate(600500, 4200500)}), "ELM", "STREET"})
        ' The template folder.
        Dim templates = Path.Combine(m_Dir, "templates")
        ' Created before the empty template is written.
        Directory.CreateDirectory(templates)
        ' An empty template is enough.
        File.WriteAllText(Path.Combine(templates, "gstemplate.gst"), "")
        ' Added for the builder's list.
        m_App.MxDocument.FocusMap.AddLayer(streets)
        ' The target database.
        Dim gse = NewGeoSearchDB("streets.gse")
        ' Cleanup removes the layer.
        Try
            ' A new builder.
            Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
            ' The host's application.
            builder.OnCreate(m_App)
            ' Drives the builder's form.
            Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
                Sub(frm)
                    ' The roads tab.
                    frm.TabControl1.SelectedIndex = 1
                    ' Raised so the tab's code runs.
                    Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    ' The target database.
                    frm.txtDB.Text = gse
                    ' The template folder.
                    frm.txtBoxTemplate.Text = templates
                    ' The streets layer.
                    frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("streets")
                    ' Raised so its fields load.
                    Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                    ' the city: a constant; the full name: the name then the type
                    frm.lsvMatch2.Items(8).Selected = True
                    ' Opens the input box for the city.
                    frm.cmdConstant.PerformClick()
                    ' Button3 opens the field picker for the full name.
                    frm.Button3.PerformClick()
                    ' Matches the rest by name.
                    frm.cmdMatchAll.PerformClick()
                    ' Writes the roads.
                    frm.cmdWrite2.PerformClick()
                End Sub,
                Function(dlg)
                    ' The field picker.
                    Dim pick = TryCast(dlg, ExporttoGsGo.frmPickFields)
                    ' When it is the picker.
                    If pick IsNot Nothing Then
                        ' STNAME then STTYPE, in that order.
                        For Each f In {"STNAME", "STTYPE"}
                            ' Selects the field.
                            pick.ListBox1.SelectedItem = f
                            ' Adds it.
                            pick.butAdd.PerformClick()
                        Next
                        ' Accepts.
                        pick.butOK.PerformClick()
                        ' Handled.
                        Return True
                    ElseIf dlg.GetType() Is GetType(Form) Then
                        ' the input box of the constant
                        AllControls(dlg).OfType(Of TextBox)().First().Text = "Louisville"
                        ' Accepts the constant.
                        dlg.AcceptButton.PerformClick()
                        ' Handled.
                        Return True
                    End If
                    ' Any other dialog is closed.
                    Return False
                End Function)
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(streets)
        End Try
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The name and type joined with a space, and the constant city upper-cased.
        Assert.Equal({"ELM STREET|ELM STREET|LOUISVILLE"}, Rows(cn, "SELECT RAWNAME, FULLNAME, CITY FROM RoadsLayer"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' A house-number constant with a letter stops the write with a message, followed by the
    ''' completion message.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderSaysSoWhenTheRoadsStopOnAnAddressConstantThatIsNoNumber()
        ' The target database, and the dialogs recorded.
        Dim gse = NewGeoSearchDB("badconst.gse"), shown As New List(Of String)
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised so its fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' the right-side "to" number: a constant with a letter
                frm.lsvMatch2.Items(5).Selected = True
                ' Opens the input box for the constant.
                frm.cmdConstant.PerformClick()
                ' Matches the rest.
                frm.cmdMatchAll.PerformClick()
                ' Writes the roads.
                frm.cmdWrite2.PerformClick()
            End Sub,
            Function(dlg)
                ' The input box is a plain Form.
                If dlg.GetType() Is GetType(Form) Then
                    ' the input box of the constant
                    AllControls(dlg).OfType(Of TextBox)().First().Text = "12A"
                    ' Accepts.
                    dlg.AcceptButton.PerformClick()
                    ' Handled.
                    Return True
                End If
                ' The write options.
                Dim options = TryCast(dlg, ExporttoGsGo.frmPickOption)
                ' Anything else is recorded, then closed.
                If options Is Nothing Then
                    ' Recorded.
                    shown.Add(TextOf(dlg))
                    ' Not handled.
                    Return False
                End If
                ' roads only
                options.CheckBox2.Checked = False
                ' Accepts.
                options.butOK.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' An error and the completion.
        Assert.Equal(2, shown.Count)
        ' The second message is the completion.
        Assert.StartsWith("Process complete.", shown(1))
    End Sub
    ''' <summary>
    ''' A numeric house-number constant is written to every road, and the crossings are still found.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderWritesTheIntersectionsOfRoadsWithAnAddressConstant()
        ' The target database.
        Dim gse = NewGeoSearchDB("rtoconst.gse")
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised so its fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' the right-side "to" number: a constant (the options dialog closes with its defaults)
                frm.lsvMatch2.Items(5).Selected = True
                ' Opens the input box.
                frm.cmdConstant.PerformClick()
                ' Matches the rest.
                frm.cmdMatchAll.PerformClick()
                ' Writes the roads.
                frm.cmdWrite2.PerformClick()
            End Sub,
            Function(dlg)
                ' Only the plain Form input box is handled here.
                If dlg.GetType() IsNot GetType(Form) Then Return False
                ' the input box of the constant
                AllControls(dlg).OfType(Of TextBox)().First().Text = "199"
                ' Accepts.
                dlg.AcceptButton.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' Every road gets the constant 199.
        Assert.Equal({"MAIN ST|199", "OAK AVE|199"}, Rows(cn, "SELECT FULLNAME, RTO FROM RoadsLayer ORDER BY FULLNAME"))
        ' Both crossings are found as before.
        Assert.Equal({"MAIN ST & OAK AVE|600500|4200000", "OAK AVE & MAIN ST|600500|4200000"}, Rows(cn, "SELECT LOCATION, X1, Y1 FROM Inter ORDER BY LOCATION"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' The definition query limits what is listed and exported, and a selection within it narrows
    ''' the export further.
    ''' </summary>
    <Fact>
    Public Sub ExportFormListsAndExportsOnlyTheFeaturesOfTheDefinitionQueryOrTheSelection()
        ' The output folder.
        Dim outDir = Path.Combine(m_Dir, "lots")
        ' Created before the export.
        Directory.CreateDirectory(outDir)
        ' Records 0, 1 and 2 are A, B and C.
        Dim lots = NewLayer("lots", {"NAME"}, {At(600300, 4200300), "A"}, {At(600300, 4200300), "B"}, {At(600300, 4200300), "C"})
        ' Leaves out C.
        lots.DefinitionExpression = "NAME <> 'C'"
        ' Added for the export form.
        m_App.MxDocument.FocusMap.AddLayer(lots)
        ' The lambda checks the layer, exports it, and gives the exported names.
        Dim exported = Function(frm As ExporttoGsGo.frmExport) As String()
                           ' Checks lots.
                           frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "lots<ShapeFile>").Checked = True
                           ' The output folder.
                           frm.txtFolder.Text = outDir
                           ' Overwrites the file on each call.
                           frm.butExport2.PerformClick()
                           ' Reads it.
                           Dim ds As New DataSet
                           ' Read with its schema.
                           ds.ReadXml(Path.Combine(outDir, "lots.shp.gse.xml"), XmlReadMode.ReadSchema)
                           ' The names exported.
                           Return ds.Tables("GsLayer").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("NAME"))).ToArray()
                       End Function
        ' Cleanup removes the layer.
        Try
            ' The first form, with no selection.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' The layer's item.
                Dim item = frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "lots<ShapeFile>")
                ' The count column shows 2, so C is not counted.
                Assert.Equal("2", item.SubItems(2).Text)
                ' Not green without a selection in use.
                Assert.NotEqual(Color.LightGreen, item.BackColor)
                ' A and B.
                Assert.Equal({"A", "B"}, exported(frm))
            End Using
            ' a selection (within the definition query) goes before it where the export is told to use it
            lots.SelectionSet.Add(1)
            ' A new form, so the selection is read.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' Use the selection.
                frm.chkUseSelection.Checked = True
                ' Green marks the layer with a selection in use.
                Assert.Equal(Color.LightGreen, frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "lots<ShapeFile>").BackColor)
                ' Only record 1, B.
                Assert.Equal({"B"}, exported(frm))
            End Using
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(lots)
        End Try
    End Sub
    ''' <summary>
    ''' Notes the location of every feature that has a media folder, and records the folders.
    ''' </summary>
    <Fact>
    Public Sub GetMediaNotesTheLocationOfEveryFeatureWithAMediaFolderAndRecordsTheFolders()
        ' A media root of its own.
        Dim media = Path.Combine(m_Dir, "media2")
        ' The school's folder.
        Directory.CreateDirectory(Path.Combine(media, "site-1"))
        ' One file.
        File.WriteAllBytes(Path.Combine(media, "site-1", "photo.jpg"), New Byte(9) {})
        ' The media form.
        Using frm As New ExporttoGsGo.frmGoMedia
            ' Shown before use.
            frm.Show()
            ' The root.
            frm.TextBox1.Text = media
            Using export As New ExporttoGsGo.frmExport
                ' Fills the layer list.
                export.FillComboBoxWithMediaLayers(frm.ToolStripComboBox1.ComboBox, True, False)
            End Using
            ' sites.
            frm.ToolStripComboBox1.ComboBox.SelectedIndex = 0
            ' Updates the features.
            frm.UpdateGsGOMediaFeaturesToolStripMenuItem.PerformClick()
            ' Updates from the folders.
            frm.UpdateFromFoldersToolStripMenuItem.PerformClick()
        End Using
        ' Reads the media database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(Path.Combine(media, "MediaFeatures.mdb")))
        ' The one feature with media.
        Assert.Equal({"site-1|sites<ShapeFile>|1"}, Rows(cn, "SELECT muid_g, featurelayer, hasmedia FROM GsGoMediaFeatures"))
        ' The connection is closed after reading.
        cn.CloseConnection()
        ' the school, (600100, 4200050) in UTM zone 16N, in degrees
        Dim noted = File.ReadAllText(Path.Combine(media, "site-1", "MediaXY.del")).Split("|"c)
        ' The layer's name.
        Assert.Equal("sites<ShapeFile>", noted(0))
        ' The longitude range covers the school.
        Assert.InRange(CDbl(noted(1)), -85.8610, -85.8605)
        ' The latitude range.
        Assert.InRange(CDbl(noted(2)), 37.9423, 37.9427)
    End Sub
    ''' <summary>
    ''' Seeds one street in two segments and one in one segment, then runs the analysis and checks
    ''' its summary.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderAnalysesTheRoadsForGapsBreaksAndChanges()
        ' MAIN ST in two segments: 100 apart on the ground, 199 then 205 in the addresses, in two cities; OAK AVE in one
        Dim gse = NewGeoSearchDB("analysis.gse")
        ' Seeds the roads.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' MAIN ST runs from 0 to 500 and from 600 to 900, a 100-unit gap. Its addresses go from
        ' 199 to 205 and its city from A to B. OAK AVE starts at MAIN ST's end, (500, 0).
        AddRows(cn, {({"RoadsLayer", "SessionID", 1, "FULLNAME", "MAIN ST", "LOW", 101, "HIGH", 199, "CITY", "A", "REVERSED", "N", "X1", 0.0, "Y1", 0.0, "X2", 500.0, "Y2", 0.0}),
                         ({"RoadsLayer", "SessionID", 1, "FULLNAME", "MAIN ST", "LOW", 205, "HIGH", 299, "CITY", "B", "REVERSED", "N", "X1", 600.0, "Y1", 0.0, "X2", 900.0, "Y2", 0.0}),
                         ({"RoadsLayer", "SessionID", 1, "FULLNAME", "OAK AVE", "LOW", 1, "HIGH", 99, "CITY", "A", "REVERSED", "N", "X1", 500.0, "Y1", 0.0, "X2", 500.0, "Y2", 400.0})})
        ' Closed before the builder opens the database.
        cn.CloseConnection()
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The database.
                frm.txtDB.Text = gse
                ' The analysis tab.
                frm.TabControl1.SelectedIndex = 3
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' Runs the analysis.
                frm.Button5.PerformClick()
            End Sub)
        ' Reopens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' name, network, overlap, gap, city changes, low, high, segments
        Assert.Equal({"MAIN ST|N|N|Y|Y|101|299|2", "OAK AVE|Y|N|N|N|1|99|1"},
                     Rows(cn, "SELECT fullname, network, overlap, gap, commvar, low, high, segments FROM roadanalysis ORDER BY fullname"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' Saves a layer's field matches as a template and restores them when the layer is chosen
    ''' again.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderSavesTheMatchOfALayerAsTemplateAndRestoresIt()
        ' The template folder.
        Dim templates = Path.Combine(m_Dir, "gst")
        ' Created before use.
        Directory.CreateDirectory(templates)
        ' Recorded in the second pass.
        Dim matched As String() = Nothing
        ' One builder for both passes.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Chooses sites with the template folder set.
        Dim chooseSites = Sub(frm As ExporttoGsGo.frmGeoCodeDBBuilder)
                              ' The template folder.
                              frm.txtBoxTemplate.Text = templates
                              ' The sites layer.
                              frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("sites")
                              ' Raised so the layer loads and its template is read.
                              Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                          End Sub
        ' the full address matched and a constant city, saved
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' Chooses sites.
                chooseSites(frm)
                ' Matches by name.
                frm.cmdMatchAll.PerformClick()
                ' Item 3 is City.
                frm.lsvMatch.Items(3).Selected = True
                ' Opens the input box.
                frm.cmdConstant.PerformClick()
                ' Button2 saves the template.
                frm.Button2.PerformClick()
            End Sub,
            Function(dlg)
                ' Only the plain Form input box is handled.
                If dlg.GetType() IsNot GetType(Form) Then Return False
                ' the input box of the constant
                AllControls(dlg).OfType(Of TextBox)().First().Text = "Louisville"
                ' Accepts.
                dlg.AcceptButton.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' The template's section for the layer, then the full address matched to FULLADD.
        Assert.StartsWith("[LOCATIONS_SITES]" & vbCrLf & "FULLADDRESS;FULLADD|", File.ReadAllText(Path.Combine(templates, "gstemplate.gst")).Trim())
        ' the next time the layer is chosen
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' Chooses sites again.
                chooseSites(frm)
                ' Only matched items have a second column.
                matched = frm.lsvMatch.Items.Cast(Of ListViewItem)().Where(Function(i) i.SubItems.Count > 1).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
            End Sub)
        ' The full address and the constant city come back.
        Assert.Equal({"FullAddress=FULLADD", "City=CONSTANT: LOUISVILLE"}, matched)
    End Sub
    ''' <summary>
    ''' Intersections found by SQL on the roads written, with each location kept once.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderFindsIntersectionsBySqlOnTheRoadsWritten()
        ' The target database.
        Dim gse = NewGeoSearchDB("sqlinter.gse")
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised so its fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Matches by name.
                frm.cmdMatchAll.PerformClick()
                ' Writes the roads.
                frm.cmdWrite2.PerformClick()
            End Sub,
            Function(dlg)
                ' the write's options: intersections by SQL on the roads written (each location once)
                Dim options = TryCast(dlg, ExporttoGsGo.frmPickOption)
                ' Other dialogs are closed.
                If options Is Nothing Then Return False
                ' By SQL.
                options.CheckBox4.Checked = True
                ' Each location once. The two street orders are both still written.
                options.CheckBox5.Checked = True
                ' Accepts.
                options.butOK.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' Both street orders at the one crossing.
        Assert.Equal({"MAIN ST & OAK AVE|600500|4200000", "OAK AVE & MAIN ST|600500|4200000"}, Rows(cn, "SELECT LOCATION, X1, Y1 FROM Inter ORDER BY LOCATION"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' SQL intersections at a point must still work where the culture's decimal mark is a comma.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderFindsIntersectionsBySqlAtAPointWhereTheDecimalMarkIsAComma()
        ' The culture is saved to be restored.
        Dim gse = NewGeoSearchDB("sqlcomma.gse"), culture = Threading.Thread.CurrentThread.CurrentCulture
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' In de-DE, 0.1 is written "0,1".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        ' The culture is restored even on failure.
        Try
            ' Drives the builder's form.
            Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
                Sub(frm)
                    ' The roads tab.
                    frm.TabControl1.SelectedIndex = 1
                    ' Raised so the tab's code runs.
                    Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    ' The target database.
                    frm.txtDB.Text = gse
                    ' The roads layer.
                    frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                    ' Raised so its fields load.
                    Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                    ' Matches by name.
                    frm.cmdMatchAll.PerformClick()
                    ' Writes the roads.
                    frm.cmdWrite2.PerformClick()
                End Sub,
                Function(dlg)
                    ' intersections by SQL, searched at the line ends (a tolerance of 0.1)
                    Dim options = TryCast(dlg, ExporttoGsGo.frmPickOption)
                    ' Other dialogs are closed.
                    If options Is Nothing Then Return False
                    ' By SQL.
                    options.CheckBox4.Checked = True
                    ' At a point.
                    options.ComboBox1.SelectedItem = "POINT"
                    ' Accepts.
                    options.butOK.PerformClick()
                    ' Handled.
                    Return True
                End Function)
        Finally
            ' Restores the culture.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' Reads the results.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The same crossings as with a dot.
        Assert.Equal({"MAIN ST & OAK AVE|600500|4200000", "OAK AVE & MAIN ST|600500|4200000"}, Rows(cn, "SELECT LOCATION, X1, Y1 FROM Inter ORDER BY LOCATION"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' A tolerance typed with its unit stops the SQL search with a message naming it.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderSaysSoWhenTheSqlIntersectionsStopOnAToleranceItCannotRead()
        ' The target database, and the dialogs recorded.
        Dim gse = NewGeoSearchDB("sqlbadtol.gse"), shown As New List(Of String)
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised so its fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Matches by name.
                frm.cmdMatchAll.PerformClick()
                ' Writes the roads.
                frm.cmdWrite2.PerformClick()
            End Sub,
            Function(dlg)
                ' intersections by SQL, the tolerance typed with its unit
                Dim options = TryCast(dlg, ExporttoGsGo.frmPickOption)
                ' Anything else is recorded.
                If options Is Nothing Then
                    ' Recorded.
                    shown.Add(TextOf(dlg))
                    ' Closed.
                    Return False
                End If
                ' By SQL.
                options.CheckBox4.Checked = True
                ' A unit after the number.
                options.TextBox1.Text = "2m"
                ' Accepts.
                options.butOK.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' An error and the completion.
        Assert.Equal(2, shown.Count)
        ' The error names the text.
        Assert.Contains("2m", shown(0))
        ' Then the completion.
        Assert.StartsWith("Process complete.", shown(1))
    End Sub
    ''' <summary>
    ''' The same unreadable tolerance with the default search also stops with a message.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderSaysSoWhenTheIntersectionsStopOnAToleranceItCannotRead()
        ' The target database, and the dialogs recorded.
        Dim gse = NewGeoSearchDB("badtol.gse"), shown As New List(Of String)
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The roads tab.
                frm.TabControl1.SelectedIndex = 1
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The target database.
                frm.txtDB.Text = gse
                ' The roads layer.
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                ' Raised so its fields load.
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                ' Matches by name.
                frm.cmdMatchAll.PerformClick()
                ' Writes the roads.
                frm.cmdWrite2.PerformClick()
            End Sub,
            Function(dlg)
                ' intersections by a search around each line end, the tolerance typed with its unit
                Dim options = TryCast(dlg, ExporttoGsGo.frmPickOption)
                ' Anything else is recorded.
                If options Is Nothing Then
                    ' Recorded.
                    shown.Add(TextOf(dlg))
                    ' Closed.
                    Return False
                End If
                ' A unit after the number.
                options.TextBox1.Text = "2m"
                ' Accepts.
                options.butOK.PerformClick()
                ' Handled.
                Return True
            End Function)
        ' An error and the completion.
        Assert.Equal(2, shown.Count)
        ' The error names the text.
        Assert.Contains("2m", shown(0))
        ' Then the completion.
        Assert.StartsWith("Process complete.", shown(1))
    End Sub
    ''' <summary>
    ''' Adds a web map, saves the list, and loads it into a new window.
    ''' </summary>
    <Fact>
    Public Sub XGPublisherSavesItsWebMapListAndLoadsItAgain()
        ' The list file.
        Dim list = Path.Combine(m_Dir, "maps.lst"), loaded As String() = Nothing
        ' The first window.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The host's application.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' The web map tab.
            frm.TabControl1.SelectedTab = frm.TabPage5
            ' a new web map, edited, then the list saved
            frm.Button25.PerformClick()
            ' The new map is last.
            frm.ListView2.Items(frm.ListView2.Items.Count - 1).Selected = True
            ' Raised so the edit boxes fill.
            Raise(frm.ListView2, "OnSelectedIndexChanged") ' (Mono raises it only on a click)
            ' Its name.
            frm.TextBox11.Text = "County Map"
            ' Its address.
            frm.TextBox13.Text = "http://127.0.0.1/county"
            ' Stores the edit.
            frm.Button26.PerformClick()
            ' Button28's file dialog is answered with the list path.
            DialogsOf(Sub() frm.Button28.PerformClick(), list)
        End Using
        ' A second window.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The host's application.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' The web map tab.
            frm.TabControl1.SelectedTab = frm.TabPage5
            ' Cleared, so only the loaded entries remain.
            frm.ListView2.Items.Clear()
            ' Button29 loads the list.
            DialogsOf(Sub() frm.Button29.PerformClick(), list)
            ' Each item's columns joined by bars.
            loaded = frm.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(si) si.Text))).ToArray()
        End Using
        ' The new map, with its default type and projection.
        Assert.Equal("County Map|ArcIMS|http://127.0.0.1/county|GCS_WGS_1984", loaded.Last())
        ' One loaded item per non-empty entry between the ^ marks.
        Assert.Equal(File.ReadAllText(list).Split("^"c).Count(Function(r) r <> ""), loaded.Length)
    End Sub
    ''' <summary>
    ''' Choosing a search result draws its marker at the centre of the host's map.
    ''' </summary>
    <Fact>
    Public Sub GsGoSearchMarksTheChosenResultOnTheHostsMap()
        ' The database.
        Dim gse = NewGeoSearchDB("marker.gse")
        ' Seeds it.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(gse))
        ' One intersection.
        AddRows(cn, {({"Inter", "STREET1", "MAIN ST", "STREET2", "OAK AVE", "LOCATION", "MAIN ST & OAK AVE", "X1", 600500.0, "Y1", 4200000.0})})
        ' Closed before the form opens the file.
        cn.CloseConnection()
        ' The host's main form draws the map.
        Using host As New ArcMap.MainForm(m_App, m_AddIn), gs As New ExporttoGsGo.frmGeoSearch
            ' Shown first.
            host.Show()
            ' Then the search form.
            gs.Show()
            ' The folder.
            gs.txtGeoSearchFolder.Text = m_Dir
            ' Added directly in place of listing the folder.
            gs.cboGeoSearchFile.Items.Add("marker.gse")
            ' The file.
            gs.cboGeoSearchFile.SelectedIndex = 0
            ' The search text.
            gs.txtAddressSearch.Text = "main & oak"
            ' Searches.
            gs.butAddressSearch.PerformClick()
            ' Chooses the result.
            gs.DataGridView2.Rows(0).Selected = True
            ' Lets it draw.
            Application.DoEvents()
            ' the map is centred on the result: its marker (red at the middle) is drawn after the layers
            Dim view = host.Controls.Find("MapView", True).Single()
            ' A bitmap the size of the view.
            Using shot As New Bitmap(view.Width, view.Height)
                ' Draws the view into it.
                view.DrawToBitmap(shot, New Rectangle(0, 0, view.Width, view.Height))
                ' The centre pixel, found by integer division, is pure red.
                Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), shot.GetPixel(view.Width \ 2, view.Height \ 2).ToArgb())
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Saving a description twice keeps only the last one.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderKeepsOneDescriptionOfTheDatabase()
        ' The database.
        Dim gse = NewGeoSearchDB("described.gse")
        ' A new builder.
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        ' The host's application.
        builder.OnCreate(m_App)
        ' Drives the builder's form.
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                ' The database.
                frm.txtDB.Text = gse
                ' The settings tab.
                frm.TabControl1.SelectedIndex = 3
                ' Raised so the tab's code runs.
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' Saves two descriptions in turn.
                For Each description In {"County roads", "County roads 2026"}
                    ' The description.
                    frm.TextBox1.Text = description
                    ' Saves it.
                    frm.Button6.PerformClick()
                Next
            End Sub)
        ' Reads the result.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens the database.
        Assert.True(cn.ConnectADO_Access(gse))
        ' One row, the second description.
        Assert.Equal({"County roads 2026"}, Rows(cn, "SELECT value FROM settings WHERE option = 'DESCRIPTION'"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>
    ''' The publisher's tree shows each layer's media and linked tables from the media sources.
    ''' </summary>
    <Fact>
    Public Sub XGPublisherTakesTheLayersMediaAndLinkedTablesFromTheMediaSources()
        ' the media sources: the sites dataset of the map's folder with its media library, photos and one linked table
        Dim sources = Path.Combine(m_Dir, "sources2")
        ' The sources folder.
        Directory.CreateDirectory(sources)
        ' The sources database.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "XGMediaSources.mdb"), Path.Combine(sources, "XGMediaSources.mdb"))
        ' Seeds it.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "XGMediaSources.mdb")))
        ' The source is the test folder, its dataset is SITES, and one linked table belongs to
        ' that dataset.
        AddRows(cn, {({"tbldatasources", "idguid", "src1", "datasourcepath", m_Dir, "datasourcetype", "SHAPEFILE"}),
                         ({"tblmediadb", "sourceguid", "src1", "featureguid", "ds1", "featureclass", "SITES", "mediadb", "medialib1", "imagepath", "photos"}),
                         ({"tbllinkedtables", "sourceguid", "ds1", "button", "Permits", "b_order", 1, "rel_database", "permits.mdb", "rel_table", "permit", "rel_field", "site", "shp_field", "NAME", "defaultfield", "site", "image_path", ""})})
        ' The connection is closed after seeding.
        cn.CloseConnection()
        ' Points the setting at these sources.
        SaveSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", sources)
        ' Recorded from the tree.
        Dim sites As String() = Nothing
        ' The publisher's form.
        Using frm As New ExporttoGsGo.frmXGPub41
            ' The host's application.
            frm.SetApplication(m_App)
            ' Shown before use.
            frm.Show()
            ' Raised so the tree fills.
            Raise(frm, "OnActivated")
            ' The children of the sites node.
            sites = frm.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "sites").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
        End Using
        ' The photo folder.
        Assert.Contains("PhotoPath: photos", sites)
        ' The media library.
        Assert.Contains("MediaViewer: medialib1", sites)
        ' One linked table.
        Assert.Contains("TabCnt: 1", sites)
    End Sub
    ''' <summary>
    ''' Exports with aliases as column names and leaves hidden fields out.
    ''' </summary>
    <Fact>
    Public Sub ExportFormNamesTheColumnsByTheLayersAliasesAndLeavesHiddenFieldsOut()
        ' The output folder.
        Dim outDir = Path.Combine(m_Dir, "owners")
        ' Created before use.
        Directory.CreateDirectory(outDir)
        ' One owner, with a note.
        Dim owners = NewLayer("owners", {"OWNER", "NOTE"}, {At(600300, 4200300), "SMITH", "private"})
        ' in the layer's properties: OWNER shown as "Owner Name", NOTE hidden
        Dim fields = DirectCast(owners, ESRI.ArcGIS.Carto.ILayerFields)
        ' The alias is "Owner Name".
        fields.FieldInfo(fields.FindField("OWNER")).Alias = "Owner Name"
        ' NOTE is hidden.
        fields.FieldInfo(fields.FindField("NOTE")).Visible = False
        ' Added for the form.
        m_App.MxDocument.FocusMap.AddLayer(owners)
        ' Cleanup removes the layer.
        Try
            ' The export form.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' Use aliases.
                frm.chkUseAlias.Checked = True
                ' Checks owners.
                frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "owners<ShapeFile>").Checked = True
                ' The output folder.
                frm.txtFolder.Text = outDir
                ' Exports.
                frm.butExport2.PerformClick()
            End Using
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(owners)
        End Try
        ' Reads the export.
        Dim ds As New DataSet
        ' Read with its schema.
        ds.ReadXml(Path.Combine(outDir, "owners.shp.gse.xml"), XmlReadMode.ReadSchema)
        ' The layer's table.
        Dim layer = ds.Tables("GsLayer")
        ' The space in the alias becomes an underscore in the column name.
        Assert.Equal("SMITH", layer.Rows(0)("Owner_Name"))
        ' The hidden field is left out.
        Assert.False(layer.Columns.Contains("NOTE"))
    End Sub
    ''' <summary>
    ''' A layer whose display field is hidden is still exported, silently, without that field.
    ''' </summary>
    <Fact>
    Public Sub ExportFormExportsALayerWhoseDisplayFieldIsHidden()
        ' The output folder.
        Dim outDir = Path.Combine(m_Dir, "tenants")
        ' Created before use.
        Directory.CreateDirectory(outDir)
        ' One tenant.
        Dim tenants = NewLayer("tenants", {"TENANT", "ROOM"}, {At(600300, 4200300), "JONES", "12"})
        ' TENANT, the layer's display field, hidden in the layer's properties
        Dim fields = DirectCast(tenants, ESRI.ArcGIS.Carto.ILayerFields)
        ' The display field is hidden.
        fields.FieldInfo(fields.FindField("TENANT")).Visible = False
        ' Added for the form.
        m_App.MxDocument.FocusMap.AddLayer(tenants)
        ' Set inside the Try block.
        Dim shown As List(Of String)
        ' Cleanup removes the layer.
        Try
            ' The export form.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' The layer's item.
                Dim item = frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "tenants<ShapeFile>")
                ' It is still listed as the display field.
                Assert.Equal("TENANT", item.SubItems(3).Text)
                ' Checked.
                item.Checked = True
                ' The output folder.
                frm.txtFolder.Text = outDir
                ' Exports under the dialog watcher.
                shown = DialogsOf(Sub() frm.butExport2.PerformClick())
            End Using
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(tenants)
        End Try
        ' No message.
        Assert.Empty(shown)
        ' Reads the export.
        Dim ds As New DataSet
        ' Read with its schema.
        ds.ReadXml(Path.Combine(outDir, "tenants.shp.gse.xml"), XmlReadMode.ReadSchema)
        ' ROOM is kept.
        Assert.Equal("12", ds.Tables("GsLayer").Rows(0)("ROOM"))
        ' TENANT is left out.
        Assert.False(ds.Tables("GsLayer").Columns.Contains("TENANT"))
    End Sub
    ''' <summary>
    ''' After an export in degrees, the builder in the same session still writes the layer's own
    ''' coordinates.
    ''' </summary>
    <Fact>
    Public Sub ExportThenGeoSearchBuilderInOneSessionWritesTheLayersOwnCoordinates()
        ' the export takes each feature's point into degrees; the builder after it in the same session gets the layer's
        Dim outDir = Path.Combine(m_Dir, "stops")
        ' The output folder.
        Directory.CreateDirectory(outDir)
        ' One stop.
        Dim stops = NewLayer("stops", {"NAME", "FULLADD", "MUID_G"}, {At(600250, 4200030), "DEPOT", "250 Main St", "stop-1"})
        ' The database.
        Dim gse = NewGeoSearchDB("stops.gse")
        ' Added for both forms.
        m_App.MxDocument.FocusMap.AddLayer(stops)
        ' Cleanup removes the layer.
        Try
            ' The export first.
            Using frm As New ExporttoGsGo.frmExport
                ' Shown before use.
                frm.Show()
                ' Checks stops.
                frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "stops<ShapeFile>").Checked = True
                ' The output folder.
                frm.txtFolder.Text = outDir
                ' Exports.
                frm.butExport2.PerformClick()
            End Using
            ' Then the builder.
            Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
            ' The host's application.
            builder.OnCreate(m_App)
            ' Drives the builder's form.
            Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
                Sub(frm)
                    ' The database.
                    frm.txtDB.Text = gse
                    ' The stops layer.
                    frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("stops")
                    ' Raised so its fields load.
                    Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                    ' Matches by name.
                    frm.cmdMatchAll.PerformClick()
                    ' Writes the locations.
                    frm.cmdWrite.PerformClick()
                End Sub)
        Finally
            ' Removes the layer.
            m_App.MxDocument.FocusMap.DeleteLayer(stops)
        End Try
        ' Reads the export.
        Dim ds As New DataSet
        ' Read with its schema.
        ds.ReadXml(Path.Combine(outDir, "stops.shp.gse.xml"), XmlReadMode.ReadSchema)
        ' The export wrote degrees.
        Assert.InRange(CDbl(ds.Tables("GsLayer").Rows(0)("x1")), -85.9, -85.8)
        ' Reads the database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(gse))
        ' The builder wrote map metres.
        Assert.Equal({"STOPS|600250|4200030"}, Rows(cn, "SELECT LayerName, X1, Y1 FROM qryaddsessions"))
        ' The connection is closed after reading.
        cn.CloseConnection()
    End Sub
    ''' <summary>Runs the job in a new working folder (where this machine keeps the code's c:\ folders); gives the folder.</summary>
    Private Function InWorkingFolder(ByVal run As Action) As String
        ' A new folder for each call, and the old working folder saved.
        Dim work = Path.Combine(m_Dir, "work" & Guid.NewGuid().ToString("N")), old = Environment.CurrentDirectory
        ' Created before use.
        Directory.CreateDirectory(work)
        ' Relative paths, including ones beginning with "c:", now resolve inside it.
        Environment.CurrentDirectory = work
        ' Restored even on failure.
        Try
            ' The job runs here.
            run()
        Finally
            ' Restores the old folder.
            Environment.CurrentDirectory = old
        End Try
        ' The caller finds the job's files under this folder.
        Return work
    End Function

    ''' <summary>
    ''' With no database given, the builder creates one in its default folder and saves its template
    ''' to the settings folder.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchBuilderMakesItsDatabaseAndSavesItsTemplateInItsDefaultFolders()
        ' Runs in a new working folder.
        Dim work = InWorkingFolder(Sub()
                                       ' the template folder the user keeps; the builder makes its own
                                       Directory.CreateDirectory(Path.Combine("c:", "_xgpersonallayers", "common", "settings"))
                                       ' A new builder.
                                       Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
                                       ' The host's application.
                                       builder.OnCreate(m_App)
                                       ' Drives the builder's form.
                                       Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
                                           Sub(frm)
                                               ' Opens the file dialog.
                                               frm.cmdBrowse.PerformClick()
                                               ' The sites layer.
                                               frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("sites")
                                               ' Raised so its fields load.
                                               Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                                               ' Matches by name.
                                               frm.cmdMatchAll.PerformClick()
                                               ' Saves the template.
                                               frm.Button2.PerformClick()
                                           End Sub,
                                           Function(dlg) AnswerFile(dlg, "city.gse"))
                                   End Sub)
        ' Reads the database.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' The database is under the working folder's "c:" folder.
        Assert.True(cn.ConnectADO_Access(Path.Combine(work, "c:", "_xgpersonallayers", "geosearchbuilder", "city.gse")))
        ' The map's projection is set.
        Assert.Equal({"NAD_1983_UTM_Zone_16N"}, Rows(cn, "SELECT value FROM settings WHERE option = 'PROJECTION'"))
        ' The connection is closed after reading.
        cn.CloseConnection()
        ' The template is in the settings folder.
        Assert.StartsWith("[LOCATIONS_SITES]", File.ReadAllText(Path.Combine(work, "c:", "_xgpersonallayers", "common", "settings", "gstemplate.gst")))
    End Sub

    <Fact>
    Public Sub GeodatabaseToolsCopyIntoTheirDefaultFolder()
        ' (an empty working folder: no c:\_xgpersonallayers, so the tools fall back to c:\)
        Dim work = InWorkingFolder(Sub()
                                       ' The geodatabase tools form.
                                       Using frm As New ExporttoGsGo.frmGDBTools
                                           ' Shown before use.
                                           frm.Show()
                                           ' Checks roads.
                                           frm.lsvLayers.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("roads")).Checked = True
                                           ' The name.
                                           frm.cboName.Text = "copy"
                                           ' Runs the copy. The question is closed.
                                           DialogsOf(Sub() frm.butRunTool.PerformClick())
                                       End Using
                                   End Sub)
        ' The geodatabase is under "c:".
        Dim gdb = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory().OpenFromFile(Path.Combine(work, "c:", "copy.gdb"), 0)
        ' Both roads copied.
        Assert.Equal(2, CType(gdb, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenFeatureClass("roads").FeatureCount(Nothing))
    End Sub

    ''' <summary>
    ''' Listing a feature's media creates the pending folder under the working folder.
    ''' </summary>
    <Fact>
    Public Sub GetMediaMakesThePendingFolderWhereTheXGSyncReadsIt()
        ' The media root.
        Dim media = Path.Combine(m_Dir, "media3")
        ' Created before use.
        Directory.CreateDirectory(media)
        ' Runs in a new working folder.
        Dim work = InWorkingFolder(Sub()
                                       ' The media form.
                                       Using frm As New ExporttoGsGo.frmGoMedia
                                           ' Shown before use.
                                           frm.Show()
                                           ' The root.
                                           frm.TextBox1.Text = media
                                           ' Lists the feature's media.
                                           frm.GetMediaFiles("site-1", "SCHOOL")
                                       End Using
                                   End Sub)
        ' (part 010's XG sync: c:\_XGPersonalLayers\XGLayer\GsGo\Pending)
        Assert.True(Directory.Exists(Path.Combine(work, "c:", "_XGPersonalLayers", "XGLayer", "GsGo", "Pending")))
    End Sub

    ''' <summary>
    ''' With no saved path, media setup works in the default source folder, and each dataset gets
    ''' its own tab.
    ''' </summary>
    <Fact>
    Public Sub MediaSetupWorksInTheDefaultMediaSourceFolder()
        Try
            ' Deleting a setting that is not there throws ArgumentException, which is ignored.
            DeleteSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath")
        Catch ex As ArgumentException
        End Try
        ' All of these are set inside the job and read after it.
        Dim sources = "", folders As String() = Nothing, layer = "sites", roadsTab As String() = Nothing, cn As New dotNetDataConnection5.clsGsConn5
        ' Runs in a new working folder.
        Dim work = InWorkingFolder(Sub()
                                       ' Capital C, unlike the "c:" of the other tests, since
                                       ' folder names are case-sensitive here.
                                       sources = Path.GetFullPath(Path.Combine("C:", "_xgpersonallayers", "XGMediaSources"))
                                       ' The template folder.
                                       FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "_MediaTemplate"), Path.Combine(sources, "_MediaTemplate"))
                                       ' The sources database.
                                       File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "XGMediaSources.mdb"), Path.Combine(sources, "XGMediaSources.mdb"))
                                       ' a category in the template, so in each dataset's media database
                                       Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "_MediaTemplate", "xgArcMediaLib", "xgimagedb_41.XGD")))
                                       ' A category added to the template is copied into each
                                       ' dataset's database.
                                       AddRows(cn, {({"tblCategoryPath", "categoryguid", "c1", "category", "Photos", "cat_type", "_URL"})})
                                       ' Closed.
                                       cn.CloseConnection()
                                       ' The publisher's form.
                                       Using frm As New ExporttoGsGo.frmXGPub41
                                           ' The host's application.
                                           frm.SetApplication(m_App)
                                           ' Shown before use.
                                           frm.Show()
                                           ' The media setup form opens modally.
                                           Drive(Of ExporttoGsGo.frmMediaSetup)(Sub() frm.butMediaSetup.PerformClick(),
                                               Sub(setup)
                                                   ' Adds sites.
                                                   setup.ToolStripButtonAdd.PerformClick()
                                                   ' the dataset's media tab: the source folder's folders offered as media folders
                                                   Dim dataset = setup.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = m_Dir).Nodes(0)
                                                   ' Clicks its node.
                                                   Raise(setup.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(dataset, MouseButtons.Left, 1, 0, 0))
                                                   ' The media folders offered.
                                                   folders = setup.cboMediaFolder.Items.Cast(Of String)().ToArray()
                                                   ' its media field saved; then a second dataset added and chosen: its own tab
                                                   setup.cboMediaFields.Text = "NAME"
                                                   ' Saves the field.
                                                   setup.butMediaUpdate.PerformClick()
                                                   ' The answer lambda reads this variable when the
                                                   ' list opens, so the next pick is roads.
                                                   layer = "roads"
                                                   ' Adds roads.
                                                   setup.ToolStripButtonAdd.PerformClick()
                                                   ' The second dataset.
                                                   dataset = setup.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = m_Dir).Nodes(1)
                                                   ' Clicks it.
                                                   Raise(setup.TreeView1, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(dataset, MouseButtons.Left, 1, 0, 0))
                                                   ' Roads' media folder, field and workspace, then its
                                                   ' categories.
                                                   roadsTab = {setup.cboMediaFolder.Text, setup.cboMediaFields.Text, setup.txtBoxMediaWS.Text}.Concat(setup.TreeView2.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text)).ToArray()
                                               End Sub,
                                               Function(dlg)
                                                   ' The layer list.
                                                   Dim list = TryCast(dlg, ExporttoGsGo.frmList)
                                                   ' Other dialogs are closed.
                                                   If list Is Nothing Then Return False
                                                   ' The current layer.
                                                   list.ListBox1.SelectedItem = layer
                                                   ' Accepts.
                                                   list.Button2.PerformClick()
                                                   ' Handled.
                                                   Return True
                                               End Function)
                                       End Using
                                   End Sub)
        ' Reads the sources database.
        Assert.True(cn.ConnectADO_Access(Path.Combine(sources, "XGMediaSources.mdb")))
        ' The GUID of sites.
        Dim guid = Rows(cn, "SELECT datasourcepath, featureclass, sourceguid FROM qryMediaSources").Single(Function(r) r.StartsWith(m_Dir & "|sites|")).Split("|"c).Last()
        ' The connection is closed after reading.
        cn.CloseConnection()
        ' The dataset's media database exists.
        Assert.True(File.Exists(Path.Combine(sources, "sites(" & guid & ")", "xgArcMediaLib", "xgimagedb_41.XGD")))
        ' Everything after the last slash, since the backslashes are name characters.
        Assert.Equal({"sites(" & guid & ")\xgArcMediaLib\"}, folders.Where(Function(f) Not f.Contains("_MediaTemplate")).Select(Function(f) f.Substring(f.LastIndexOf("/") + 1)).ToArray())
        ' Roads' own folder path, empty field and workspace, and the copied category.
        Assert.Equal({Path.Combine(work, "C:\_xgpersonallayers\XGMediaSources\roads(" & guid & ")\xgArcMediaLib\"), "", "", "Photos"}, roadsTab)
    End Sub
    ''' <summary>A new media folder (an xgArcMediaLib), its media database from the template with the rows given;
    ''' gives the folder.</summary>
    Private Function NewMediaLib(ByVal mediaLib As String, ByVal rows As Object()()) As String
        ' Creates the media folder.
        Directory.CreateDirectory(mediaLib)
        ' The template's database.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "_MediaTemplate", "xgArcMediaLib", "xgimagedb_41.XGD"), Path.Combine(mediaLib, "xgimagedb_41.XGD"))
        ' Seeds it.
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' Opens it.
        Assert.True(cn.ConnectADO_Access(Path.Combine(mediaLib, "xgimagedb_41.XGD")))
        ' The given rows.
        AddRows(cn, rows)
        ' Closed.
        cn.CloseConnection()
        ' The folder.
        Return mediaLib
    End Function

    ''' <summary>
    ''' A media folder beside the map is named from the map's folder, refreshed, and checked for
    ''' missing files.
    ''' </summary>
    <Fact>
    Public Sub MediaSetupRefreshesAndChecksTheMediaOfAFolderBesideTheMap()
        ' the map document's folder holds the media folder, so the media folder box names it from the map's folder (in
        ' capitals, as the add-in names such a folder)
        Dim mapDir = Path.Combine(m_Dir, "map" & Guid.NewGuid().ToString("N"))
        ' A linked-file category and a library category, with one file each for site-1.
        NewMediaLib(Path.Combine(mapDir, "XGARCMEDIALIB"), {({"tblCategoryPath", "categoryguid", "c1", "category", "Photos", "cat_type", "_LINKEDFILE", "basepath", mapDir & "/"}),
                             ({"tblCategoryPath", "categoryguid", "c2", "category", "Books", "cat_type", "_LIBRARY", "basepath", "books\"}),
                             ({"tblmedia", "mediaguid", "m1", "categoryguid", "c1", "displayname", "front", "filename", "front.jpg", "gislinkid", "site-1"}),
                             ({"tblmedia", "mediaguid", "m2", "categoryguid", "c2", "displayname", "manual", "filename", "manual.pdf", "gislinkid", "site-1"})})
        ' The library's folder.
        Directory.CreateDirectory(Path.Combine(mapDir, "XGARCMEDIALIB", "books"))
        ' Its file exists.
        File.WriteAllText(Path.Combine(mapDir, "XGARCMEDIALIB", "books", "manual.pdf"), "")
        ' The globals are saved to be restored.
        Dim oldMxd = ExporttoGsGo.modXGConstant.g_MXDFile, oldSettings = ExporttoGsGo.modXGConstant.g_XGSettings
        ' Recorded.
        Dim media As String() = Nothing, manual As Color
        ' The globals are restored even on failure.
        Try
            ' The map's file, in the media folder's parent.
            ExporttoGsGo.modXGConstant.g_MXDFile = Path.Combine(mapDir, "city.mxd")
            ' Creates settings if there are none.
            If oldSettings Is Nothing Then ExporttoGsGo.modXGConstant.g_XGSettings = New IxtaVik.Shared5.clsXGSettings
            ' The setup form, driven directly.
            Using setup As New ExporttoGsGo.frmMediaSetup
                ' Shown before use.
                setup.Show()
                ' The placeholder names the map's folder.
                setup.cboMediaFolder.Text = "<PMFPATH>\XGARCMEDIALIB\"
                ' Runs both under the dialog watcher.
                DialogsOf(Sub()
                              ' Refreshes the list.
                              setup.ToolStripMenuItemRefresh.PerformClick()
                              ' Flags missing files.
                              setup.FlagMissingFilesToolStripMenuItem.PerformClick()
                          End Sub)
                ' Both items, found by key.
                media = {"m1", "m2"}.SelectMany(Function(k) setup.TreeView2.Nodes.Find(k, True)).Select(Function(n) n.Text).ToArray()
                ' The library file's colour.
                manual = setup.TreeView2.Nodes.Find("m2", True).Select(Function(n) n.BackColor).FirstOrDefault()
            End Using
        Finally
            ' Restores the map file.
            ExporttoGsGo.modXGConstant.g_MXDFile = oldMxd
            ' Restores the settings.
            ExporttoGsGo.modXGConstant.g_XGSettings = oldSettings
        End Try
        ' Both are listed.
        Assert.Equal({"front", "manual"}, media)
        ' the library's file is there, so it is not marked missing
        Assert.Equal(Color.LightGray, manual)
    End Sub

    ''' <summary>
    ''' A row of a category absent from the tree is skipped without a message, and the others are
    ''' listed.
    ''' </summary>
    <Fact>
    Public Sub MediaListSkipsARowOfACategoryNotInTheTreeAndListsTheRest()
        ' a library category missing from the tree, and a linked-file category in it
        Dim mediaLib = NewMediaLib(Path.Combine(m_Dir, "media" & Guid.NewGuid().ToString("N"), "xgArcMediaLib"),
                              {({"tblCategoryPath", "categoryguid", "c1", "category", "Photos", "cat_type", "_LINKEDFILE", "basepath", m_Dir & "/"}),
                               ({"tblCategoryPath", "categoryguid", "c2", "category", "Books", "cat_type", "_LIBRARY", "basepath", "books\"}),
                               ({"tblmedia", "mediaguid", "m1", "categoryguid", "c1", "displayname", "front", "filename", "front.jpg", "gislinkid", "site-1"}),
                               ({"tblmedia", "mediaguid", "m2", "categoryguid", "c2", "displayname", "manual", "filename", "manual.pdf", "gislinkid", "site-1"})})
        ' A tree holding only the linked-file category.
        Dim tree As New TreeView
        ' Its node.
        Dim photos = tree.Nodes.Add("c1", "Photos")
        ' The base path node.
        photos.Nodes.Add(m_Dir & "/")
        ' The node the files go under.
        photos.Nodes.Add("LinkedFiles", "LinkedFiles")
        ' Fills the tree under the dialog watcher.
        Dim shown = DialogsOf(Sub() Call New ExporttoGsGo.clsXGMapTools().FillToolView(tree, Path.Combine(mediaLib, "xgimagedb_41.XGD")))
        ' No message.
        Assert.Empty(shown)
        ' Only front.
        Assert.Equal({"front"}, photos.Nodes("LinkedFiles").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Sub

    ''' <summary>
    ''' A row that stops the list shows a message and resets the progress.
    ''' </summary>
    <Fact>
    Public Sub MediaListThatStopsOnARowSaysSoAndClearsItsProgress()
        ' a linked file not yet linked to a feature (no gislinkid)
        Dim mediaLib = NewMediaLib(Path.Combine(m_Dir, "media" & Guid.NewGuid().ToString("N"), "xgArcMediaLib"),
                              {({"tblCategoryPath", "categoryguid", "c1", "category", "Photos", "cat_type", "_LINKEDFILE", "basepath", m_Dir & "/"}),
                               ({"tblmedia", "mediaguid", "m1", "categoryguid", "c1", "displayname", "front", "filename", "front.jpg"})})
        ' A tree like the one above.
        Dim tree As New TreeView
        ' Its node.
        Dim photos = tree.Nodes.Add("c1", "Photos")
        ' The base path.
        photos.Nodes.Add(m_Dir & "/")
        ' The files node.
        photos.Nodes.Add("LinkedFiles", "LinkedFiles")
        ' The progress values are recorded.
        Dim tools As New ExporttoGsGo.clsXGMapTools, progress As New List(Of Integer)
        ' Each reported percentage.
        AddHandler tools.UpdateProgressbar, Sub(pct) progress.Add(pct)
        ' Fills the tree under the dialog watcher.
        Dim shown = DialogsOf(Sub() tools.FillToolView(tree, Path.Combine(mediaLib, "xgimagedb_41.XGD")))
        ' One message.
        Assert.Single(shown)
        ' Its start.
        Assert.StartsWith("The media list was not fully loaded", shown(0))
        ' The last value reported is 0.
        Assert.Equal(0, progress.Last())
    End Sub
End Class
