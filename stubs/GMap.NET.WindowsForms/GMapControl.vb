' Stand-in for GMap.NET.WindowsForms (GMap.NET 1.x): the GMapControl map control as 008_NorvoTor and 011_GalbeVel call
' it. It keeps position and zoom, converts between screen and lat/long with Web Mercator maths (the provider's
' projection), pans with DragButton, zooms with the wheel, selects an area with Alt+drag, and draws its overlays'
' polygons, routes, markers and tooltips. No tile is downloaded: the background is EmptyMapBackground, with tiles only
' where the provider itself gives images. Called members only; the tile settings are kept without effect.

Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports GMap.NET
Imports GMap.NET.MapProviders

Namespace GMap.NET.WindowsForms

    Public Delegate Sub MarkerClick(ByVal item As GMapMarker, ByVal e As MouseEventArgs)

    ''' <summary>The control's overlays; adding one attaches it to the control and redraws.</summary>
    Public Class GMapOverlayCollection
        Inherits Collection(Of GMapOverlay)

        Private ReadOnly m_Control As GMapControl

        Friend Sub New(ByVal control As GMapControl)
            m_Control = control
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GMapOverlay)
            item.Control = m_Control
            MyBase.InsertItem(index, item)
            m_Control.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            m_Control.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_Control.Invalidate()
        End Sub
    End Class

    Public Class GMapControl
        Inherits UserControl

        Private m_Position As PointLatLng
        Private m_Zoom As Double
        Private m_MaxZoom As Integer = 17
        Private m_MinZoom As Integer = 2
        Private m_MapProvider As GMapProvider = OpenStreetMapProvider.Instance
        Private m_SelectedArea As RectLatLng
        Private ReadOnly m_Overlays As GMapOverlayCollection
        Private ReadOnly m_TileCache As New Dictionary(Of String, Image)

        ' mouse state: dragging the map, or drawing a selection with Alt held
        Private m_Dragging As Boolean
        Private m_DragStart As Point
        Private m_DragCenterX, m_DragCenterY As Double
        Private m_Selecting As Boolean
        Private m_SelectStart As PointLatLng

        Public Event OnMarkerClick As MarkerClick

        Public Sub New()
            m_Overlays = New GMapOverlayCollection(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

#Region "Settings kept as they are (tiles and caching: nothing is downloaded)"
        ''' <summary>
        ''' These settings are stored but never read in this stub, unlike GMap.NET: Bearing does not
        ''' rotate the map, GrayScaleMode and NegativeMode do not recolour tiles, no tile cache is
        ''' kept at CacheLocation, failed tiles are not retried, and a missing tile gets only the
        ''' background, not EmptyTileText, EmptytileBrush or EmptyTileBorders.
        ''' </summary>
        Public Property Bearing As Single
        Public Property CanDragMap As Boolean = True
        Public Property GrayScaleMode As Boolean
        Public Property NegativeMode As Boolean
        Public Property LevelsKeepInMemmory As Integer = 5
        Public Property RetryLoadTile As Integer
        Public Property CacheLocation As String
        Public Property EmptyTileText As String = "We are sorry, but we don't have imagery at this zoom level for this region."
        Public Property EmptytileBrush As Brush = Brushes.Navy
        Public Property EmptyTileBorders As Pen = New Pen(Brushes.White, 1)
        Public Property MouseWheelZoomType As MouseWheelZoomType = MouseWheelZoomType.MousePositionAndCenter
        Public Property DragButton As MouseButtons = MouseButtons.Right
#End Region

#Region "Drawing switches"
        Private m_MarkersEnabled As Boolean = True
        Private m_RoutesEnabled As Boolean = True
        Private m_PolygonsEnabled As Boolean = True
        Private m_ShowTileGridLines As Boolean
        Private m_EmptyMapBackground As Color = Color.WhiteSmoke

        Public Property MarkersEnabled As Boolean
            Get
                Return m_MarkersEnabled
            End Get
            Set(ByVal value As Boolean)
                m_MarkersEnabled = value
                Invalidate()
            End Set
        End Property

        Public Property RoutesEnabled As Boolean
            Get
                Return m_RoutesEnabled
            End Get
            Set(ByVal value As Boolean)
                m_RoutesEnabled = value
                Invalidate()
            End Set
        End Property

        Public Property PolygonsEnabled As Boolean
            Get
                Return m_PolygonsEnabled
            End Get
            Set(ByVal value As Boolean)
                m_PolygonsEnabled = value
                Invalidate()
            End Set
        End Property

        Public Property ShowTileGridLines As Boolean
            Get
                Return m_ShowTileGridLines
            End Get
            Set(ByVal value As Boolean)
                m_ShowTileGridLines = value
                Invalidate()
            End Set
        End Property

        Public Property EmptyMapBackground As Color
            Get
                Return m_EmptyMapBackground
            End Get
            Set(ByVal value As Color)
                m_EmptyMapBackground = value
                Invalidate()
            End Set
        End Property
#End Region

#Region "Position, zoom and provider"
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Position As PointLatLng
            Get
                Return m_Position
            End Get
            Set(ByVal value As PointLatLng)
                m_Position = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The zoom level. A value outside MinZoom..MaxZoom is ignored.</summary>
        Public Property Zoom As Double
            Get
                Return m_Zoom
            End Get
            Set(ByVal value As Double)
                If value < m_MinZoom OrElse value > m_MaxZoom OrElse value = m_Zoom Then Exit Property
                m_Zoom = value
                Invalidate()
            End Set
        End Property

        Public Property MaxZoom As Integer
            Get
                Return m_MaxZoom
            End Get
            Set(ByVal value As Integer)
                m_MaxZoom = value
            End Set
        End Property

        Public Property MinZoom As Integer
            Get
                Return m_MinZoom
            End Get
            Set(ByVal value As Integer)
                m_MinZoom = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property MapProvider As GMapProvider
            Get
                Return m_MapProvider
            End Get
            Set(ByVal value As GMapProvider)
                If value Is Nothing Then value = OpenStreetMapProvider.Instance
                If value IsNot m_MapProvider Then ClearTileCache()
                m_MapProvider = value
                Invalidate()
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Overlays As GMapOverlayCollection
            Get
                Return m_Overlays
            End Get
        End Property

        ''' <summary>The area drawn by the last Alt+drag (or set by code); empty when none.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedArea As RectLatLng
            Get
                Return m_SelectedArea
            End Get
            Set(ByVal value As RectLatLng)
                m_SelectedArea = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The geographic rectangle the control shows now.</summary>
        <Browsable(False)>
        Public ReadOnly Property CurrentViewArea As RectLatLng
            Get
                Dim tl As PointLatLng = FromLocalToLatLng(0, 0)
                Dim br As PointLatLng = FromLocalToLatLng(ClientSize.Width, ClientSize.Height)
                Return RectLatLng.FromLTRB(tl.Lng, tl.Lat, br.Lng, br.Lat)
            End Get
        End Property
#End Region

#Region "Screen <-> lat/long"
        Private Sub CenterWorld(ByRef cx As Double, ByRef cy As Double)
            m_MapProvider.Projection.LatLngToWorld(m_Position.Lat, m_Position.Lng, m_Zoom, cx, cy)
        End Sub

        ''' <summary>The lat/long at a point of the control (pixels from its top-left corner).</summary>
        Public Function FromLocalToLatLng(ByVal x As Integer, ByVal y As Integer) As PointLatLng
            Dim cx, cy As Double
            CenterWorld(cx, cy)
            Return m_MapProvider.Projection.WorldToLatLng(cx - ClientSize.Width / 2 + x, cy - ClientSize.Height / 2 + y, m_Zoom)
        End Function

        ''' <summary>The point of the control (pixels from its top-left corner) where a lat/long is drawn.</summary>
        Public Function FromLatLngToLocal(ByVal point As PointLatLng) As GPoint
            Dim p As PointF = ToLocal(point)
            Return New GPoint(CLng(Math.Round(p.X)), CLng(Math.Round(p.Y)))
        End Function

        Private Function ToLocal(ByVal point As PointLatLng) As PointF
            Dim cx, cy, x, y As Double
            CenterWorld(cx, cy)
            m_MapProvider.Projection.LatLngToWorld(point.Lat, point.Lng, m_Zoom, x, y)
            Return New PointF(CSng(x - cx + ClientSize.Width / 2), CSng(y - cy + ClientSize.Height / 2))
        End Function
#End Region

#Region "Zoom to fit"
        ''' <summary>Centres and zooms on the visible markers of the overlay with this id (all overlays when Nothing).</summary>
        Public Function ZoomAndCenterMarkers(ByVal overlayId As String) As Boolean
            Dim pts As New List(Of PointLatLng)
            For Each o As GMapOverlay In OverlaysById(overlayId)
                For Each m As GMapMarker In o.Markers
                    If m.IsVisible Then pts.Add(m.Position)
                Next
            Next
            Return ZoomAndCenterPoints(pts)
        End Function

        ''' <summary>Centres and zooms on the visible routes of the overlay with this id (all overlays when Nothing).</summary>
        Public Function ZoomAndCenterRoutes(ByVal overlayId As String) As Boolean
            Dim pts As New List(Of PointLatLng)
            For Each o As GMapOverlay In OverlaysById(overlayId)
                For Each r As GMapRoute In o.Routes
                    If r.IsVisible Then pts.AddRange(r.Points)
                Next
            Next
            Return ZoomAndCenterPoints(pts)
        End Function

        Private Function OverlaysById(ByVal overlayId As String) As IEnumerable(Of GMapOverlay)
            Return m_Overlays.Where(Function(o) overlayId Is Nothing OrElse o.Id = overlayId)
        End Function

        ''' <summary>Centres on the points' bounds and sets the largest whole zoom at which they fit in the control.</summary>
        Private Function ZoomAndCenterPoints(ByVal pts As List(Of PointLatLng)) As Boolean
            If pts.Count = 0 Then Return False
            Dim left As Double = pts.Min(Function(p) p.Lng)
            Dim right As Double = pts.Max(Function(p) p.Lng)
            Dim top As Double = pts.Max(Function(p) p.Lat)
            Dim bottom As Double = pts.Min(Function(p) p.Lat)
            Dim z As Integer = m_MaxZoom
            Do While z > m_MinZoom
                Dim x1, y1, x2, y2 As Double
                m_MapProvider.Projection.LatLngToWorld(top, left, z, x1, y1)
                m_MapProvider.Projection.LatLngToWorld(bottom, right, z, x2, y2)
                If x2 - x1 <= ClientSize.Width AndAlso y2 - y1 <= ClientSize.Height Then Exit Do
                z -= 1
            Loop
            m_Zoom = z
            Position = New PointLatLng((top + bottom) / 2, (left + right) / 2)
            Return True
        End Function
#End Region

#Region "Drawing"
        Friend Sub ClearTileCache()
            For Each img As Image In m_TileCache.Values
                If img IsNot Nothing Then img.Dispose()
            Next
            m_TileCache.Clear()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            If m_EmptyMapBackground.A > 0 Then
                g.Clear(m_EmptyMapBackground)
            Else
                g.Clear(BackColor)
            End If
            DrawTiles(g)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each o As GMapOverlay In m_Overlays
                If m_PolygonsEnabled Then
                    For Each p As GMapPolygon In o.Polygons
                        If p.IsVisible AndAlso p.Points.Count > 1 Then
                            Dim pts() As PointF = p.Points.Select(Function(q) ToLocal(q)).ToArray()
                            If p.Fill IsNot Nothing Then g.FillPolygon(p.Fill, pts)
                            If p.Stroke IsNot Nothing Then g.DrawPolygon(p.Stroke, pts)
                        End If
                    Next
                End If
                If m_RoutesEnabled Then
                    For Each r As GMapRoute In o.Routes
                        If r.IsVisible AndAlso r.Points.Count > 1 AndAlso r.Stroke IsNot Nothing Then
                            g.DrawLines(r.Stroke, r.Points.Select(Function(q) ToLocal(q)).ToArray())
                        End If
                    Next
                End If
            Next
            If m_MarkersEnabled Then
                Dim tips As New List(Of GMapMarker)
                For Each o As GMapOverlay In m_Overlays
                        For Each m As GMapMarker In o.Markers.ToList()
                        If Not m.IsVisible Then Continue For
                        Dim p As PointF = ToLocal(m.Position)
                        m.LocalPosition = New Point(CInt(Math.Round(p.X)) + m.Offset.X, CInt(Math.Round(p.Y)) + m.Offset.Y)
                        m.OnRender(g)
                        If Not String.IsNullOrEmpty(m.ToolTipText) AndAlso m.ToolTip IsNot Nothing AndAlso
                           (m.ToolTipMode = MarkerTooltipMode.Always OrElse (m.ToolTipMode = MarkerTooltipMode.OnMouseOver AndAlso m.IsMouseOver)) Then
                            tips.Add(m)
                        End If
                    Next
                Next
                For Each m As GMapMarker In tips
                    m.ToolTip.OnRender(g, m.ToolTipText)
                Next
            End If
            If Not m_SelectedArea.IsEmpty Then
                Dim tl As PointF = ToLocal(m_SelectedArea.LocationTopLeft)
                Dim br As PointF = ToLocal(m_SelectedArea.LocationRightBottom)
                Using selFill As New SolidBrush(Color.FromArgb(33, Color.RoyalBlue)), selPen As New Pen(Color.FromArgb(144, Color.RoyalBlue), 2)
                    g.FillRectangle(selFill, tl.X, tl.Y, br.X - tl.X, br.Y - tl.Y)
                    g.DrawRectangle(selPen, tl.X, tl.Y, br.X - tl.X, br.Y - tl.Y)
                End Using
            End If
            If Not String.IsNullOrEmpty(m_MapProvider.Copyright) Then
                g.DrawString(m_MapProvider.Copyright, Font, Brushes.Navy, 3, ClientSize.Height - Font.Height - 3)
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Draws the provider's tiles where it gives images, and the tile grid when ShowTileGridLines is set.</summary>
        Private Sub DrawTiles(ByVal g As Graphics)
            Dim z As Integer = CInt(Math.Floor(m_Zoom))
            Dim scale As Double = Math.Pow(2, m_Zoom - z)
            Dim tileSize As Integer = CInt(m_MapProvider.Projection.TileSize.Width)
            Dim cx, cy As Double
            m_MapProvider.Projection.LatLngToWorld(m_Position.Lat, m_Position.Lng, z, cx, cy)
            Dim left As Double = cx - ClientSize.Width / 2 / scale
            Dim top As Double = cy - ClientSize.Height / 2 / scale
            Dim maxTile As Long = CLng(Math.Pow(2, z)) - 1
            Dim tx0 As Long = CLng(Math.Floor(left / tileSize))
            Dim ty0 As Long = CLng(Math.Floor(top / tileSize))
            Dim tx1 As Long = CLng(Math.Floor((left + ClientSize.Width / scale) / tileSize))
            Dim ty1 As Long = CLng(Math.Floor((top + ClientSize.Height / scale) / tileSize))
            For tx As Long = Math.Max(0, tx0) To Math.Min(maxTile, tx1)
                For ty As Long = Math.Max(0, ty0) To Math.Min(maxTile, ty1)
                    Dim rect As New RectangleF(CSng((tx * tileSize - left) * scale), CSng((ty * tileSize - top) * scale), CSng(tileSize * scale), CSng(tileSize * scale))
                    Dim img As Image = GetTile(tx, ty, z)
                    If img IsNot Nothing Then g.DrawImage(img, rect)
                    If m_ShowTileGridLines Then
                        g.DrawRectangle(Pens.Gray, rect.X, rect.Y, rect.Width, rect.Height)
                        g.DrawString(String.Format("{0}, {1}, {2}", z, tx, ty), Font, Brushes.Gray, rect.X + 3, rect.Y + 3)
                    End If
                Next
            Next
        End Sub

        Private Function GetTile(ByVal tx As Long, ByVal ty As Long, ByVal z As Integer) As Image
            Dim key As String = z & "/" & tx & "/" & ty
            Dim img As Image = Nothing
            If Not m_TileCache.TryGetValue(key, img) Then
                Try
                    img = m_MapProvider.GetTileImage(New GPoint(tx, ty), z)
                Catch ex As Exception
                    img = Nothing
                End Try
                If m_TileCache.Count > 512 Then ClearTileCache()
                m_TileCache(key) = img
            End If
            Return img
        End Function
#End Region

#Region "Mouse"
        Private Function MarkerAt(ByVal pt As Point) As GMapMarker
            If Not m_MarkersEnabled Then Return Nothing
            For i As Integer = m_Overlays.Count - 1 To 0 Step -1
                Dim o As GMapOverlay = m_Overlays(i)
                For j As Integer = o.Markers.Count - 1 To 0 Step -1
                    Dim m As GMapMarker = o.Markers(j)
                    If m.IsVisible AndAlso m.LocalArea.Contains(pt) Then Return m
                Next
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso (ModifierKeys And Keys.Alt) = Keys.Alt Then
                m_Selecting = True
                m_SelectStart = FromLocalToLatLng(e.X, e.Y)
                m_SelectedArea = RectLatLng.Empty
            ElseIf e.Button = DragButton AndAlso CanDragMap Then
                m_Dragging = True
                m_DragStart = e.Location
                CenterWorld(m_DragCenterX, m_DragCenterY)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_Dragging Then
                Dim x As Double = m_DragCenterX - (e.X - m_DragStart.X)
                Dim y As Double = m_DragCenterY - (e.Y - m_DragStart.Y)
                Position = m_MapProvider.Projection.WorldToLatLng(x, y, m_Zoom)
            ElseIf m_Selecting Then
                Dim p As PointLatLng = FromLocalToLatLng(e.X, e.Y)
                SelectedArea = RectLatLng.FromLTRB(Math.Min(p.Lng, m_SelectStart.Lng), Math.Max(p.Lat, m_SelectStart.Lat),
                                                   Math.Max(p.Lng, m_SelectStart.Lng), Math.Min(p.Lat, m_SelectStart.Lat))
            Else
                Dim over As GMapMarker = MarkerAt(e.Location)
                Dim changed As Boolean = False
                For Each o As GMapOverlay In m_Overlays
                    For Each m As GMapMarker In o.Markers
                        If m.IsMouseOver <> (m Is over) Then
                            m.IsMouseOver = (m Is over)
                            changed = True
                        End If
                    Next
                Next
                If changed Then Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_Dragging = False
            m_Selecting = False
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim m As GMapMarker = MarkerAt(e.Location)
            If m IsNot Nothing Then RaiseEvent OnMarkerClick(m, e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim newZoom As Double = m_Zoom + If(e.Delta > 0, 1, -1)
            If newZoom < m_MinZoom OrElse newZoom > m_MaxZoom Then Exit Sub
            Dim under As PointLatLng = FromLocalToLatLng(e.X, e.Y)
            Select Case MouseWheelZoomType
                Case MouseWheelZoomType.MousePositionAndCenter
                    m_Position = under
                    Zoom = newZoom
                Case MouseWheelZoomType.MousePositionWithoutCenter
                    Zoom = newZoom
                    ' move the centre so that the point under the mouse stays under it
                    Dim x, y As Double
                    m_MapProvider.Projection.LatLngToWorld(under.Lat, under.Lng, m_Zoom, x, y)
                    Position = m_MapProvider.Projection.WorldToLatLng(x - e.X + ClientSize.Width / 2, y - e.Y + ClientSize.Height / 2, m_Zoom)
                Case Else
                    Zoom = newZoom
            End Select
        End Sub
#End Region

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then ClearTileCache()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
