' Handles the map form's buttons and layers: it builds a one-feature buffer dataset, collects
' picked points into ListView1 and draws them, opens outside map viewers, zooms, switches tile
' providers, downloads imagery for a selected area, loads .gse.xml files into overlays and places
' hot-spot markers. The handlers share several pieces of state. m_PickPnt is the picked location,
' m_GsOverlay holds the working shapes and markers, and m_RefOverlay holds the background layer.
' ListView1 rows always carry index, latitude, longitude and elevation, in that column order. Rows
' added by Button2 or by loading a polyline file are what Button4 reads back by SubItems(1) and
' SubItems(2).
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports System.Xml
Imports System.Drawing
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions

Imports GMap.NET
Imports GMap.NET.Internals
Imports GMap.NET.Projections
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.MapProviders

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the dataset from BuildGseXMLDataset2 with exactly one feature row in table 0 for the
    ''' polygon pts and one layer row in table 1. It returns the dataset without writing it
    ''' anywhere, so the caller decides where it goes.
    ''' </summary>
    Friend Function SaveBufferXML(ByVal pts() As PNT2D) As DataSet
        Dim lstLayers As New List(Of String)
        lstLayers.Add("featurename")
        Dim tXML As String = ""
        Dim jstring As String = ""
        ' One-element arrays let the layer extent be computed with the same GetMaxXY/GetMinXY
        ' helpers used on the feature's vertices; with a single feature the layer extent equals
        ' the feature's own bounds.
        Dim mXMin() As PNT2D
        Dim mXMax() As PNT2D
        ReDim mXMin(0)
        ReDim mXMax(0)

        Dim mds As DataSet
        mds = BuildGseXMLDataset2(lstLayers)

        Dim rw As DataRow
        rw = mds.Tables(0).Rows.Add
        rw.Item("featurename") = "buffer"
        rw.Item("muid_g") = Guid.NewGuid.ToString
        tXML = ""
        Dim tCls As New clsToByteArray
        tXML = tCls.PointstoXML2(pts, "polygon")
        Dim gcen As PNT2D
        ' x1/y1 store the FindCentroid2 result, while maxx/maxy and minx/miny store the vertex
        ' extremes from clsToByteArray.
        gcen = FindCentroid2(pts)
        rw.Item("x1") = gcen.X
        rw.Item("y1") = gcen.Y
        gcen = tCls.GetMaxXY(pts)
        mXMax(0) = gcen
        rw.Item("maxx") = gcen.X
        rw.Item("maxy") = gcen.Y
        gcen = tCls.GetMinXY(pts)
        rw.Item("minx") = gcen.X
        rw.Item("miny") = gcen.Y
        mXMin(0) = gcen

        rw.Item("geometrytype") = "polygon"
        rw.Item("gslength") = MeasureDistanceLL2(pts)
        rw.Item("gsarea") = GetArea2LL2(pts)
        rw.Item("flagreview") = 0
        ' geocnt is the vertex count exactly as passed, so a closed ring of five points including
        ' the repeated first one stores 5.
        rw.Item("geocnt") = pts.Length
        rw.Item("m_arc") = ""
        rw.Item("m_arctype") = ""
        rw.Item("geometry") = tXML

        Dim rw2 As DataRow
        rw2 = mds.Tables(1).Rows.Add
        rw2.Item("projection") = "Geographic"
        rw2.Item("minimumzoom") = 1
        rw2.Item("maximumzoom") = 19
        rw2.Item("sdate") = DateTime.Now
        rw2.Item("geometrytype") = "polygon"
        rw2.Item("MaxDrawFeatures") = 500
        ' The prompt is built from the caption of the first column of the "gslayer" table,
        ' upper-cased.
        rw2.Item("SearchPrompt") = "Search by " & mds.Tables("gslayer").Columns(0).Caption.ToUpper
        rw2.Item("Description") = "GeoSearch Layer"
        rw2.Item("connectionstring") = "'"
        rw2.Item("table") = ""
        rw2.Item("xsourcefield") = ""
        rw2.Item("ysourcefield") = ""
        rw2.Item("allowodbcedit") = 0
        rw2.Item("allowxmledit") = 0
        Dim tCls2 As New clsToByteArray
        gcen = tCls2.GetMaxXY(mXMax)
        rw2.Item("maxx") = gcen.X
        rw2.Item("maxy") = gcen.Y
        gcen = tCls2.GetMinXY(mXMin)
        rw2.Item("miny") = gcen.Y
        rw2.Item("minx") = gcen.X

        ' The layer geometry is the extent rectangle with four corners in the order (minx,miny),
        ' (minx,maxy), (maxx,maxy), (maxx,miny), without repeating the first. For example, an
        ' extent of -85 to -84 and 37 to 38 gives (-85,37), (-85,38), (-84,38), (-84,37).
        Dim pnt(3) As PNT2D
        pnt(0).X = rw2.Item("minx")
        pnt(0).Y = rw2.Item("miny")
        pnt(1).X = rw2.Item("minx")
        pnt(1).Y = rw2.Item("maxy")
        pnt(2).X = rw2.Item("maxx")
        pnt(2).Y = rw2.Item("maxy")
        pnt(3).X = rw2.Item("maxx")
        pnt(3).Y = rw2.Item("miny")
        rw2.Item("geometry") = tCls2.PointstoXML2(pnt, "polygon")
        Return mds

    End Function

    ''' <summary>
    ''' Does nothing unless the pick marker is visible. Otherwise it appends a checked row numbered
    ''' Count+1 with the marker's latitude and longitude to six decimals and an elevation, then
    ''' calls DrawLine with the new row already in the list.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_PickPnt.IsVisible Then
            Dim tTable As String = ""
            Dim tGrid As String = ""
            Dim mGpnt As GMapMarker
            mGpnt = m_PickPnt
            Dim Item As ListViewItem = ListView1.Items.Add((ListView1.Items.Count + 1).ToString)
            Item.SubItems.Add(Format(mGpnt.Position.Lat, "0.000000"))
            Item.SubItems.Add(Format(mGpnt.Position.Lng, "0.000000"))
            Dim elev As String = ""
            elev = modFeaturestoPointCloud.GetKYAPEDElevation(mGpnt.Position.Lat.ToString, mGpnt.Position.Lng.ToString)
            ' Val returns 0 for empty or non-numeric text, so "" or any non-positive reply becomes
            ' "NoData", while "123.4" is kept as given.
            If Val(elev) > 0 Then
                Item.SubItems.Add(elev)
            Else
                Item.SubItems.Add("NoData")
            End If
            Item.Checked = True
            DrawLine()
            mGpnt = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Clears the point list and the drawn routes and polygons, but leaves markers in m_GsOverlay
    ''' untouched.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListView1.Items.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
    End Sub

    ''' <summary>
    ''' Hands the URL to the shell so the default browser opens it, centred on the pick marker at
    ''' the map's current zoom.
    ''' </summary>
    Private Sub linkGoogleMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Ps As Process
        Dim Lon As String
        Dim Lat As String
        Lat = m_PickPnt.Position.Lat.ToString
        Lon = m_PickPnt.Position.Lng.ToString
        Dim SearchFor As String
        SearchFor = "http://maps.google.com/maps?z=" & MainMap.Zoom.ToString & "&t=m&q=loc:" & Lat & "+" & Lon
        Ps = New Process
        Ps.StartInfo.FileName = SearchFor
        Ps.StartInfo.UseShellExecute = True
        Ps.Start()
        Ps.Dispose()
        Ps = Nothing
    End Sub

    Private Sub linkNationalMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Ps As Process
        Dim ymin As String
        Dim ymax As String
        Dim xmin As String
        Dim xmax As String
        ' The bbox ends up as west, south, east, north: xmin holds the top-left longitude and xmax
        ' the bottom-right one.
        ymin = MainMap.CurrentViewArea.LocationRightBottom.Lat
        xmax = MainMap.CurrentViewArea.LocationRightBottom.Lng
        ymax = MainMap.CurrentViewArea.LocationTopLeft.Lat
        xmin = MainMap.CurrentViewArea.LocationTopLeft.Lng
        Dim SearchFor As String
        SearchFor = "https://viewer.nationalmap.gov/basic/?basemap=b1&category=naip,ned,nedsrc&q=&zoom=" & MainMap.Zoom.ToString & "&bbox=" & xmin & "," & ymin & "," & xmax & "," & ymax & "&preview=&avail=&refpoly="
        Ps = New Process
        ' If the local gsviewer.exe exists, the URL is passed to it as its argument with its own
        ' folder as working directory; otherwise the URL itself is shell-executed.
        If File.Exists(g_rootFolder & "\gsviewer\gsviewer.exe") Then
            Ps.StartInfo.FileName = g_rootFolder & "\gsviewer\gsviewer.exe"
            Ps.StartInfo.WorkingDirectory = g_rootFolder & "\gsviewer"
            Ps.StartInfo.Arguments = SearchFor
        Else
            Ps.StartInfo.FileName = SearchFor
            Ps.StartInfo.UseShellExecute = True
        End If
        Ps.Start()
        Ps.Dispose()
        Ps = Nothing
    End Sub
    ''' <summary>
    ''' Steps one zoom level; the guard keeps Zoom within MaxZoom, and butZoomOut below does the
    ''' same against MinZoom.
    ''' </summary>
    Private Sub butZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With MainMap
            If .Zoom < .MaxZoom Then
                .Zoom = .Zoom + 1
            End If
        End With
    End Sub
    Private Sub butZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With MainMap
            If .Zoom > .MinZoom Then
                .Zoom = .Zoom - 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' When checked, tiles come from GalveRioLocalMapProvider and the pick marker moves to
    ''' m_TileCenter. The view also zooms to the m_Top overlay's markers when the zoom is below 17.
    ''' When unchecked, OpenStreetMap is used.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox1.Checked Then
            MainMap.MapProvider = GMap.NET.MapProviders.GalveRioLocalMapProvider.Instance
            ' PointLatLng is a structure, so comparing with Nothing tests against its default,
            ' empty position.
            If m_TileCenter <> Nothing Then
                m_PickPnt.Position = m_TileCenter
                m_PickPnt.IsVisible = True
                If MainMap.Zoom < 17 Then
                    MainMap.ZoomAndCenterMarkers(m_Top.Id)
                End If
            End If
        Else
            MainMap.MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
        End If
        ' MaxZoom is reassigned after either provider change. ServerOnly with the memory cache off
        ' makes GMap fetch tiles from the provider rather than from any cache.
        MainMap.MaxZoom = g_MaxZoom
        GMaps.Instance.Mode = AccessMode.ServerOnly
        GMaps.Instance.UseMemoryCache = False
    End Sub

    ''' <summary>
    ''' The overlay is cleared before the count check, so with fewer than two checked rows the old
    ''' shapes disappear and nothing new is drawn.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
        Dim aroute As GMapPolygon
        If ListView1.CheckedItems.Count < 2 Then
            Exit Sub
        End If
        Dim gpnt As PointLatLng
        gpnt = MainMap.Position
        Dim lat1 As New GPS.Coordinate(gpnt.Lat, GPS.CoordinateType.Latitude)
        Dim lon1 As GPS.Coordinate
        lon1 = New GPS.Coordinate(gpnt.Lng, GPS.CoordinateType.Longitude)
        Dim t As New GPS.UTM(lat1, lon1)
        ' The UTM zone of the map centre, not of the points, is what ends up in m_UTMZone.
        m_UTMZone = t.Zone
        Dim pnts(ListView1.CheckedItems.Count - 1) As PNT2D
        Dim pnts0(ListView1.CheckedItems.Count - 1) As PNT2D
        Dim aList As New List(Of PointLatLng)
        Dim aPoint As PointLatLng
        Dim cnt As Integer = 0
        For Each litm As ListViewItem In ListView1.CheckedItems
            ' Latitude and longitude are read back from the text written by Format, converting
            ' String to Double with the same culture that formatted it.
            aPoint = New PointLatLng(litm.SubItems(1).Text, litm.SubItems(2).Text)
            aList.Add(aPoint)
            cnt = cnt + 1
        Next
        ' A copy of the first point is appended to close the ring, so three checked rows give a
        ' four-vertex polygon with a transparent fill.
        aList.Add(New PointLatLng(aList(0).Lat, aList(0).Lng))
        aroute = New GMapPolygon(aList, "poly")
        aroute.Stroke.Color = Color.Green
        aroute.Stroke.Width = 2
        aroute.Fill = Brushes.Transparent
        m_GsOverlay.Polygons.Add(aroute)
        Button7.Text = "Save Poly"
    End Sub

    ''' <summary>
    ''' GMap's RectLatLng stores its top-left corner, so the bbox is xmin=Lng, xmax=Lng+WidthLng,
    ''' ymax=Lat and ymin=Lat-HeightLat. For example, a selection at lat 38, lng -85, width 0.1,
    ''' height 0.05 gives bbox -85,37.95,-84.9,38.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Src As String = My.Settings.USDAImageryRoot & "NAIP/Kentucky_2016_60cm/ImageServer/exportImage?"
        Dim SrcParams As String = "f=image&bbox=<XMIN>,<YMIN>,<XMAX>,<YMAX>&imageSR=<OUTPRJ>&bboxSR=4326&size=<WIDTH>,<HEIGHT>&format=TIFF"
        Dim sb As RectLatLng = MainMap.SelectedArea
        Dim tsrc As String = Src
        SrcParams = SrcParams.Replace("<XMIN>", sb.Lng)
        SrcParams = SrcParams.Replace("<XMAX>", sb.Lng + sb.WidthLng)
        SrcParams = SrcParams.Replace("<YMAX>", sb.Lat)
        SrcParams = SrcParams.Replace("<YMIN>", sb.Lat - sb.HeightLat)
        ' Input coordinates are declared as 4326 through bboxSR, while the 2000 by 2000 TIFF is
        ' requested in the 900913 projection.
        SrcParams = SrcParams.Replace("<OUTPRJ>", "900913")
        SrcParams = SrcParams.Replace("<WIDTH>", 2000)
        SrcParams = SrcParams.Replace("<HEIGHT>", 2000)
        tsrc = tsrc & SrcParams

        Dim sdst As String = "c:\gsgo3d\output.tif"
        Dim myClient As WebClient = New WebClient()
        ' SecurityProtocol is process-wide and must be set before DownloadFile opens the HTTPS
        ' connection.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        myClient.DownloadFile(tsrc, sdst)
        ' This breaks only when a debugger is attached; otherwise the handler simply ends after
        ' the download.
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ''' <summary>
    ''' Shows the report dialog modally, prefilled with the view centre, and disposes it once the
    ''' dialog closes.
    ''' </summary>
    Private Sub linkCheckforLidar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Lon As String
        Dim Lat As String
        Lat = MainMap.CurrentViewArea.LocationMiddle.Lat.ToString
        Lon = MainMap.CurrentViewArea.LocationMiddle.Lng.ToString
        Dim USGSReport As New frmUSGSReport()
        USGSReport.txtLatitude.Text = Lat
        USGSReport.txtLongitude.Text = Lon
        USGSReport.ShowDialog()
        USGSReport.Dispose()
        USGSReport = Nothing
    End Sub

    Private Sub linkOpenXML_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        OpenFileDialog1.InitialDirectory = g_rootProjects & "\" & g_Project & "\xml"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Filter = "XML|*.gse.xml"
        ' Cancelling returns before anything is cleared, so the current list and shapes survive.
        If OpenFileDialog1.ShowDialog(g_Form) = DialogResult.Cancel Then Exit Sub
        ListView1.Items.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
        g_Form.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim files() As String
        files = OpenFileDialog1.FileNames
        Dim gsexml As String = ""
        gsexml = OpenFileDialog1.FileName
        Dim ds As New DataSet
        ds.ReadXml(gsexml, XmlReadMode.ReadSchema)
        Dim geom As String = ""

        ' Only the layer row (table 1, row 0) decides how every feature in table 0 is drawn; any
        ' type other than polygon or polyline draws nothing.
        If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
            For Each rw As DataRow In ds.Tables(0).Rows
                geom = rw.Item("geometry")
                Dim pnts2() As PNT2D
                pnts2 = GetPNTF(geom)
                Dim pnts As New List(Of PointLatLng)
                For i As Integer = 0 To pnts2.Length - 1
                    ' PNT2D keeps X as longitude and Y as latitude, while PointLatLng takes
                    ' latitude first, hence the swap.
                    pnts.Add(New PointLatLng(pnts2(i).Y, pnts2(i).X))
                Next
                ' GMapRoute is an open line, so repeating the first vertex makes the polygon
                ' outline close.
                pnts.Add(New PointLatLng(pnts2(0).Y, pnts2(0).X))
                Dim aroute2 As GMapRoute = New GMapRoute(pnts, "pline")
                aroute2.Stroke.Color = Color.Green
                aroute2.Stroke.Width = 2
                m_GsOverlay.Routes.Add(aroute2)
            Next
        End If
        If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
            For Each rw As DataRow In ds.Tables(0).Rows
                geom = rw.Item("geometry")
                Dim pnts2() As PNT2D
                pnts2 = GetPNTF(geom)
                Dim pnts As New List(Of PointLatLng)
                For i As Integer = 0 To pnts2.Length - 1
                    pnts.Add(New PointLatLng(pnts2(i).Y, pnts2(i).X))
                Next
                Dim aroute2 As GMapRoute = New GMapRoute(pnts, "pline")
                aroute2.Stroke.Color = Color.Green
                aroute2.Stroke.Width = 2
                m_GsOverlay.Routes.Add(aroute2)
                ' Each polyline vertex becomes a checked ListView row, and rows accumulate across
                ' all features in the file because the list is only cleared once above.
                For Each g As PointLatLng In pnts
                    Dim Item As ListViewItem = ListView1.Items.Add((ListView1.Items.Count + 1).ToString)
                    Item.SubItems.Add(Format(g.Lat, "0.000000"))
                    Item.SubItems.Add(Format(g.Lng, "0.000000"))
                    ' elev is fixed at "0", so every row added here gets "NoData"; no elevation
                    ' lookup is made.
                    Dim elev As String = "0"
                    If Val(elev) > 0 Then
                        Item.SubItems.Add(elev)
                    Else
                        Item.SubItems.Add("NoData")
                    End If
                    Item.Checked = True
                Next

                ' Removes the route just added, leaving the drawing of this feature to DrawLine,
                ' which now sees the accumulated rows.
                m_GsOverlay.Routes.Clear()
                DrawLine()
            Next
        End If


        ' Fits the view to whatever routes remain in m_GsOverlay once all features are processed.
        MainMap.ZoomAndCenterRoutes(m_GsOverlay.Id)
        g_Form.Cursor = Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Draws the project's reference layer in blue on m_RefOverlay, using the same geometry
    ''' handling as linkOpenXML but without touching ListView1.
    ''' </summary>
    Private Sub AddBackgroundLayer(Optional argXML As String = "")
        m_RefOverlay.Routes.Clear()
        m_RefOverlay.Polygons.Clear()
        Dim gsexml As String = ""
        ' The file name comes from the [REFLAYER] entry of the project's defaults.ini. Any
        ' exception while reading it is swallowed and leaves gsexml empty.
        Try
            Dim filename As String
            filename = ReadINI(g_rootProjects & "\" & g_Project & "\defaults.ini", "[REFLAYER]")
            gsexml = g_rootProjects & "\" & g_Project & "\xml\" & filename
        Catch ex As Exception
        End Try
        ' An argXML that names an existing file overrides the ini entry.
        If File.Exists(argXML) Then
            gsexml = argXML
        End If
        ' The overlay has already been cleared, so a missing file leaves the background layer
        ' empty rather than unchanged.
        If Not File.Exists(gsexml) Then Exit Sub
        Dim files() As String
        files = OpenFileDialog1.FileNames
        Dim ds As New DataSet
        ds.ReadXml(gsexml, XmlReadMode.ReadSchema)
        Dim geom As String = ""

        If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
            For Each rw As DataRow In ds.Tables(0).Rows
                geom = rw.Item("geometry")
                Dim pnts2() As PNT2D
                pnts2 = GetPNTF(geom)
                Dim pnts As New List(Of PointLatLng)
                For i As Integer = 0 To pnts2.Length - 1
                    pnts.Add(New PointLatLng(pnts2(i).Y, pnts2(i).X))
                Next
                pnts.Add(New PointLatLng(pnts2(0).Y, pnts2(0).X))
                Dim aroute2 As GMapRoute = New GMapRoute(pnts, "pline")
                aroute2.Stroke.Color = Color.Blue
                aroute2.Stroke.Width = 2
                m_RefOverlay.Routes.Add(aroute2)
            Next
        End If
        If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
            For Each rw As DataRow In ds.Tables(0).Rows
                geom = rw.Item("geometry")
                Dim pnts2() As PNT2D
                pnts2 = GetPNTF(geom)
                Dim pnts As New List(Of PointLatLng)
                For i As Integer = 0 To pnts2.Length - 1
                    pnts.Add(New PointLatLng(pnts2(i).Y, pnts2(i).X))
                Next
                Dim aroute2 As GMapRoute = New GMapRoute(pnts, "pline")
                aroute2.Stroke.Color = Color.Blue
                aroute2.Stroke.Width = 2
                m_RefOverlay.Routes.Add(aroute2)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Replaces every marker in m_GsOverlay with one red marker per row of the "locations" table in
    ''' m_HotSpotData. Each marker shows "location" on mouse-over and carries muid_g in Tag.
    ''' </summary>
    Private Sub BuildHotSpotLayer()

        m_GsOverlay.Markers.Clear()

        Dim cTable As DataTable
        cTable = m_HotSpotData.Tables("locations")

        For Each ro As Object In cTable.Rows
            ' Val yields 0 for empty or non-numeric text, so such a row passes the range checks
            ' and lands at 0,0.
            Dim x As Double = Val(ro("x").ToString)
            Dim y As Double = Val(ro("y").ToString)
            ' The bounds are strict: x must lie between -360 and 360 and y between -90 and 90, so
            ' a row with y = 90 is skipped.
            If x > -360 And x < 360 Then
                If y > -90 And y < 90 Then
                    Dim pnt As New PointLatLng(y, x)
                    Dim marker As New GMapMarkerGoogleRed(pnt)
                    marker.ToolTipText = ro("location").ToString
                    marker.Tag = ro("muid_g").ToString
                    marker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                    m_GsOverlay.Markers.Add(marker)
                End If
            End If
        Next

    End Sub


End Class
