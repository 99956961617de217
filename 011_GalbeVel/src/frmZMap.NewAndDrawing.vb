Imports GMap.NET
Imports GMap.NET.Internals
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Centres the map on g_ZMapLat, g_ZMapLng and g_ZMapZoom, caches tiles under g_rootData\zmap, makes the
    ''' overlays the map tool draws on (reference layers, drawn features, selection, pick point) and joins
    ''' the controls to their handlers.
    ''' </summary>
    Public Sub New()
        ' InitializeComponent has to run first: it creates MainMap, the buttons and the other
        ' controls that every later line of this constructor sets up or hooks.
        Me.InitializeComponent()
        ' Tiles are cached on disk under the data root; CreateFolder makes missing parents too and
        ' only returns False on failure, so a bad path is not reported here.
        Dim vFolder As String = g_rootData & "\zmap"
        CreateFolder(vFolder)
        With MainMap
            .CacheLocation = vFolder
            .MapProvider = OpenStreetMapProvider.Instance
            ' The access mode is set on the shared GMaps singleton, so it applies to every map
            ' control in the process: tiles are read from the cache when present, and fetched from
            ' the server and then stored when not.
            Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            .Position = New PointLatLng(g_ZMapLat, g_ZMapLng)
            ' A g_MaxZoom of zero or less falls back to 19; any positive value, such as the module
            ' default of 21, is used as is.
            .MaxZoom = If(g_MaxZoom > 0, g_MaxZoom, 19)
            .MinZoom = 1
            .Zoom = g_ZMapZoom
            ' Overlays are kept and drawn in the order they are added, so the reference layers lie
            ' at the bottom and m_Top, which holds the pick marker, is drawn over everything else.
            m_RefOverlay = New GMapOverlay(MainMap, "reference")
            .Overlays.Add(m_RefOverlay)
            m_Ref1Overlay = New GMapOverlay(MainMap, "reference1")
            .Overlays.Add(m_Ref1Overlay)
            m_GsOverlay = New GMapOverlay(MainMap, "gsoverlay")
            .Overlays.Add(m_GsOverlay)
            m_SelOverlay = New GMapOverlay(MainMap, "selection")
            .Overlays.Add(m_SelOverlay)
            m_Top = New GMapOverlay(MainMap, "top")
            .Overlays.Add(m_Top)
        End With
        ' The pick marker starts hidden at the opening centre; MainMap_MouseDown moves it and
        ' shows it on the first right click.
        m_PickPnt = New GMapMarkerGoogleRed(MainMap.Position)
        m_PickPnt.IsVisible = False
        m_Top.Markers.Add(m_PickPnt)

        ' The handlers are joined here in code, once per form instance, so each named method must
        ' exist with the matching event signature.
        AddHandler Me.Load, AddressOf frmZMap_Load
        AddHandler Button1.Click, AddressOf SaveRect_Click
        AddHandler Button2.Click, AddressOf Button2_Click
        AddHandler Button3.Click, AddressOf Button3_Click
        AddHandler Button4.Click, AddressOf Button4_Click
        AddHandler Button5.Click, AddressOf DrawLine_Click
        AddHandler Button6.Click, AddressOf SaveLine_Click
        AddHandler Button7.Click, AddressOf SavePoly_Click
        AddHandler Button8.Click, AddressOf Button8_Click
        AddHandler butZoomIn.Click, AddressOf butZoomIn_Click
        AddHandler butZoomOut.Click, AddressOf butZoomOut_Click
        AddHandler butZoomTo.Click, AddressOf butZoomTo_Click
        AddHandler butFind.Click, AddressOf butFind_Click
        AddHandler CheckBox1.CheckedChanged, AddressOf CheckBox1_CheckedChanged
        AddHandler CustomMapToolStripMenuItem.CheckedChanged, AddressOf CustomMapToolStripMenuItem_CheckedChanged
        AddHandler linkGoogleMaps.Click, AddressOf linkGoogleMaps_Click
        AddHandler linkNationalMap.Click, AddressOf linkNationalMap_Click
        AddHandler linkCheckforLidar.Click, AddressOf linkCheckforLidar_Click
        AddHandler linkOpenXML.LinkClicked, AddressOf linkOpenXML_LinkClicked
        AddHandler linkNewHotspot.LinkClicked, AddressOf linkNewHotspot_LinkClicked
        AddHandler linkAddHotspot.LinkClicked, AddressOf linkAddHotspot_LinkClicked
        AddHandler linkExportHotspot.LinkClicked, AddressOf linkExportHotspot_LinkClicked
        AddHandler linkScanImageFolder.LinkClicked, AddressOf linkScanImageFolder_LinkClicked
        AddHandler linkEditTypeList.LinkClicked, AddressOf linkEditTypeList_LinkClicked
        AddHandler linkOpenXMLLayer.LinkClicked, AddressOf linkOpenXMLLayer_LinkClicked
        AddHandler linkZoomTileCenter.LinkClicked, AddressOf linkZoomTileCenter_LinkClicked
        AddHandler cboHotSpot.DropDown, AddressOf cboHotSpot_DropDown
        AddHandler cboHotSpot.SelectedIndexChanged, AddressOf cboHotSpot_SelectedIndexChanged
        AddHandler cboHotSpot.TextChanged, AddressOf cboHotSpot_TextChanged
        AddHandler cboReferenceLayer.DropDown, AddressOf cboReferenceLayer_DropDown
        AddHandler cboReferenceLayer.SelectedIndexChanged, AddressOf cboReferenceLayer_SelectedIndexChanged
        AddHandler cboReferenceLayer.TextChanged, AddressOf cboReferenceLayer_TextChanged
        AddHandler DataGridView1.CellContentClick, AddressOf DataGridView1_CellContentClick
        AddHandler DataGridView1.CellContentDoubleClick, AddressOf DataGridView1_CellContentDoubleClick
        AddHandler DataGridView1.MouseDoubleClick, AddressOf DataGridView1_MouseDoubleClick
        AddHandler DataGridView1.SelectionChanged, AddressOf DataGridView1_SelectionChanged
        AddHandler PictureBox1.Click, AddressOf PictureBox1_Click
        AddHandler PictureBox1.DoubleClick, AddressOf PictureBox1_DoubleClick
        AddHandler MainMap.Load, AddressOf MainMap_Load
        AddHandler MainMap.Paint, AddressOf MainMap_Paint
        AddHandler MainMap.OnMarkerClick, AddressOf MainMap_OnMarkerClick
        AddHandler MainMap.MouseDown, AddressOf MainMap_MouseDown
    End Sub

    ''' <summary>A right click puts the pick point (the point Add Point records) where the mouse is.</summary>
    Private Sub MainMap_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only the right button moves the pick point; other buttons are left to the map control's
        ' own panning and selection.
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' FromLocalToLatLng turns the click's pixel position in the control into latitude and
        ' longitude for the current zoom and centre.
        m_PickPnt.Position = MainMap.FromLocalToLatLng(e.X, e.Y)
        m_PickPnt.IsVisible = True
        ' Latitude comes first and both have six decimals, for example "38.123456, -84.654321".
        statusLatLng.Text = Format(m_PickPnt.Position.Lat, "0.000000") & ", " & Format(m_PickPnt.Position.Lng, "0.000000")
        ' Invalidate makes the control repaint, so the marker shows at once.
        MainMap.Invalidate()
    End Sub

    Private Sub DrawLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' DrawLine clears the previous route first, so pressing the button again after changing
        ' the checks redraws from scratch.
        DrawLine()
    End Sub

    ''' <summary>The checked points of ListView1 as X longitude, Y latitude.</summary>
    Private Function CheckedPoints() As List(Of PNT2D)
        ' Column 1 holds latitude and column 2 longitude, the same columns DrawLine reads; rows
        ' with fewer than three sub-items are skipped, and the list order of the checked rows is
        ' the point order.
        Dim pts As New List(Of PNT2D)
        For Each itm As ListViewItem In ListView1.Items
            If itm.Checked AndAlso itm.SubItems.Count > 2 Then
                Dim p As PNT2D
                ' Val reads leading numeric text and gives 0 for text that is not a number, so a
                ' blank cell yields a coordinate of 0 rather than an error; "38.2" and "-84.5"
                ' give Y 38.2 and X -84.5.
                p.Y = Val(itm.SubItems(1).Text)
                p.X = Val(itm.SubItems(2).Text)
                pts.Add(p)
            End If
        Next
        Return pts
    End Function

    ''' <summary>Asks for a layer name and writes the layer into the project's xml folder as &lt;name&gt;.shp.gse.xml.</summary>
    Private Sub SaveLayer(ByVal argDS As DataSet, ByVal argDefault As String)
        ' The dialog is modal, so the name is read only after it closes.
        Dim objSetting As New frmSettingValue
        objSetting.Label1.Text = "Layer name..."
        objSetting.TextBox1.Text = argDefault
        objSetting.ShowDialog()
        ' Spaces become underscores after trimming, so " new rect " is saved as
        ' new_rect.shp.gse.xml; an all-blank name saves nothing.
        Dim nm As String = objSetting.TextBox1.Text.Trim.Replace(" ", "_")
        objSetting.Dispose()
        If nm = "" Then Exit Sub
        ' The xml folder is created on demand under the current project; a file of the same name
        ' is replaced by WriteXml.
        CreateFolder(g_rootProjects & "\" & g_Project & "\xml")
        ' WriteSchema keeps the column types in the file, so a ReadXml with ReadSchema gets typed
        ' columns back.
        argDS.WriteXml(g_rootProjects & "\" & g_Project & "\xml\" & nm & ".shp.gse.xml", XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>Save Rect: the shift-dragged map selection as a polygon layer.</summary>
    Private Sub SaveRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' IsEmpty is true when no area has been selected, and nothing is saved then.
        Dim r As RectLatLng = MainMap.SelectedArea
        If r.IsEmpty Then Exit Sub
        ' RectLatLng's Lat and Lng are the north-west corner and HeightLat runs south, so Lat 38,
        ' Lng -84, width 0.1, height 0.05 gives (-84,38), (-83.9,38), (-83.9,37.95), (-84,37.95)
        ' and a repeat of the first point to close the ring.
        Dim pts(4) As PNT2D
        pts(0).X = r.Lng : pts(0).Y = r.Lat
        pts(1).X = r.Lng + r.WidthLng : pts(1).Y = r.Lat
        pts(2).X = r.Lng + r.WidthLng : pts(2).Y = r.Lat - r.HeightLat
        pts(3).X = r.Lng : pts(3).Y = r.Lat - r.HeightLat
        pts(4) = pts(0)
        SaveLayer(SaveBufferXML(pts), "rect")
    End Sub

    ''' <summary>Save Poly: the checked points, closed, as a polygon layer.</summary>
    Private Sub SavePoly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pts As List(Of PNT2D) = CheckedPoints()
        ' Three points make the smallest ring; the first point is appended to close it, so three
        ' checked rows are saved as four vertices.
        If pts.Count < 3 Then Exit Sub
        pts.Add(pts(0))
        SaveLayer(SaveBufferXML(pts.ToArray), "polygon")
    End Sub

    ''' <summary>Save Line: the checked points as a polyline layer.</summary>
    Private Sub SaveLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pts As List(Of PNT2D) = CheckedPoints()
        ' A line needs at least two points.
        If pts.Count < 2 Then Exit Sub
        ' The built dataset is changed in place: the first row of the first and of the second
        ' table are marked polyline, the geometry is rebuilt as polyline XML from the same points,
        ' and the area is set to 0.
        Dim ds As DataSet = SaveBufferXML(pts.ToArray)
        ds.Tables(0).Rows(0)("geometrytype") = "polyline"
        ds.Tables(0).Rows(0)("geometry") = New clsToByteArray().PointstoXML2(pts.ToArray, "polyline")
        ds.Tables(0).Rows(0)("gsarea") = 0
        ds.Tables(1).Rows(0)("geometrytype") = "polyline"
        SaveLayer(ds, "line")
    End Sub

    ''' <summary>Draws the line through the checked points of ListView1 (latitude, longitude columns) on m_GsOverlay.</summary>
    Private Sub DrawLine()
        ' m_GsOverlay is made in the constructor, so this only guards calls made before it exists.
        If m_GsOverlay Is Nothing Then Exit Sub
        ' The old route is cleared before the point count test, so unchecking rows down to fewer
        ' than two leaves the overlay with no line.
        m_GsOverlay.Routes.Clear()
        Dim pts As New List(Of PointLatLng)
        For Each itm As ListViewItem In ListView1.Items
            ' PointLatLng takes latitude then longitude, matching the sub-item order.
            If itm.Checked AndAlso itm.SubItems.Count > 2 Then pts.Add(New PointLatLng(Val(itm.SubItems(1).Text), Val(itm.SubItems(2).Text)))
        Next
        If pts.Count < 2 Then Exit Sub
        Dim rt As New GMapRoute(pts, "line")
        rt.Stroke = New Pen(Color.Red, 2)
        m_GsOverlay.Routes.Add(rt)
    End Sub

    ''' <summary>
    ''' Groups the markers of m_GsOverlay that sit on the same screen spot (within 4 pixels): the first
    ''' marker of a group gets the group size in m_Dups and the indexes of its members in m_SDups; the
    ''' others get 0.
    ''' </summary>
    Private Sub FindDupMarkers()
        ' LocalPosition is a pixel position, so the grouping holds only for the zoom and centre at
        ' the time of the call and has to be rebuilt after the view changes.
        If m_GsOverlay Is Nothing Then Exit Sub
        Dim n As Integer = m_GsOverlay.Markers.Count
        ' With no markers n is 0 and ReDim to -1 gives empty arrays, so the loops do nothing.
        ReDim m_Dups(n - 1)
        ReDim m_SDups(n - 1)
        ' taken marks markers already put in an earlier group, so each marker belongs to exactly
        ' one group.
        Dim taken(n - 1) As Boolean
        For i As Integer = 0 To n - 1
            If taken(i) Then Continue For
            Dim pi As Point = m_GsOverlay.Markers(i).LocalPosition
            Dim members As New List(Of String) From {i.ToString}
            For j As Integer = i + 1 To n - 1
                If taken(j) Then Continue For
                Dim pj As Point = m_GsOverlay.Markers(j).LocalPosition
                ' The test is a 4-pixel square around the group's first marker only, not a chain:
                ' markers at x 0, 4 and 8 on one row put 0 and 4 together, while 8 is 8 pixels
                ' from 0 and starts its own group.
                If Math.Abs(pi.X - pj.X) <= 4 AndAlso Math.Abs(pi.Y - pj.Y) <= 4 Then
                    taken(j) = True
                    members.Add(j.ToString)
                End If
            Next
            ' For markers 0, 2 and 5 on one spot, m_Dups(0) is 3 and m_SDups(0) is "0,2,5";
            ' markers 2 and 5 are skipped by the outer loop, so their entries keep what ReDim gave
            ' them. A lone marker gets 1 and its own index.
            m_Dups(i) = members.Count
            m_SDups(i) = String.Join(",", members)
        Next
    End Sub

    ''' <summary>
    ''' Sets m_TileCenter to the centre of the first tile at the lowest zoom level of an XYZ tile folder
    ''' (&lt;folder&gt;\&lt;z&gt;\&lt;x&gt;\&lt;y&gt;.png); it stays unset when the folder holds no tiles.
    ''' </summary>
    Private Sub FindTileLocation(ByVal argFolder As String)
        ' Reset first, so every early exit leaves the empty default rather than the result for an
        ' earlier folder.
        m_TileCenter = Nothing
        Dim folder As String = argFolder.Replace("/", "\")
        If Not IO.Directory.Exists(folder) Then Exit Sub
        ' Only numeric folder names count, and they are sorted as numbers, so zoom 9 comes before
        ' zoom 10, where a text sort would put 10 first.
        Dim zooms = IO.Directory.GetDirectories(folder).Where(Function(d) IsNumeric(IO.Path.GetFileName(d))).OrderBy(Function(d) CInt(IO.Path.GetFileName(d))).ToList
        If zooms.Count = 0 Then Exit Sub
        ' The column folder and row file are the first ones the file system lists, unsorted, so
        ' which tile of that zoom level is used is not fixed.
        Dim xs = IO.Directory.GetDirectories(zooms(0)).Where(Function(d) IsNumeric(IO.Path.GetFileName(d))).ToList
        If xs.Count = 0 Then Exit Sub
        ' The extension is ignored, so .jpg tiles count as well as .png.
        Dim ys = IO.Directory.GetFiles(xs(0)).Where(Function(f) IsNumeric(IO.Path.GetFileNameWithoutExtension(f))).ToList
        If ys.Count = 0 Then Exit Sub
        Dim z As Integer = CInt(IO.Path.GetFileName(zooms(0)))
        ' Adding 0.5 moves from the tile's north-west corner to its centre.
        Dim x As Double = CInt(IO.Path.GetFileName(xs(0))) + 0.5
        Dim y As Double = CInt(IO.Path.GetFileNameWithoutExtension(ys(0))) + 0.5
        ' Tile to Web Mercator: z 1, x 0, y 0 gives nz 2 and x, y 0.5, so longitude is
        ' 0.5/2*360-180 = -90 and latitude atan(sinh(pi/2)), about 66.51.
        Dim nz As Double = Math.Pow(2, z)
        Dim lng As Double = x / nz * 360.0 - 180.0
        Dim lat As Double = Math.Atan(Math.Sinh(Math.PI * (1 - 2 * y / nz))) * 180.0 / Math.PI
        m_TileCenter = New PointLatLng(lat, lng)
    End Sub
End Class

''' <summary>The marker of a row found on the map: a red ring.</summary>
Public Class GMapMarker_GeoSearch
    Inherits GMap.NET.WindowsForms.GMapMarker
    Public Sub New(ByVal iPoint As PointLatLng)
        MyBase.New(iPoint)
    End Sub
    ''' <summary>
    ''' The base marker is drawn first, then a 20-pixel ring in a 3-pixel red pen centred on
    ''' LocalPosition; its size is in pixels, so it does not scale with zoom.
    ''' </summary>
    Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
        MyBase.OnRender(g)
        Using myPen As New Pen(Color.Red, 3)
            g.DrawEllipse(myPen, New Rectangle(LocalPosition.X - 10, LocalPosition.Y - 10, 20, 20))
        End Using
    End Sub
End Class
