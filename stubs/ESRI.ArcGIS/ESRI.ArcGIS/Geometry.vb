' Stand-in for ESRI.ArcGIS.Geometry (ArcObjects): points, envelopes, polylines, polygons and spatial references as
' plain objects; measures and relations hand on to NetTopologySuite, projection to ProjNET (SpatialReferences.vb).
Imports NTS = NetTopologySuite.Geometries

Namespace Geometry

    Public Enum esriGeometryType
        esriGeometryNull = 0
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolyline = 3
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryPath = 6
        esriGeometryAny = 7
        esriGeometryRing = 11
        esriGeometryLine = 13
        esriGeometryBag = 17
    End Enum

    Public Interface IGeometry
        Property SpatialReference As ISpatialReference
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property IsEmpty As Boolean
        ReadOnly Property Envelope As IEnvelope
        Sub Project(ByVal newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
        Property Z As Double
        Property M As Double
        Sub PutCoords(ByVal X As Double, ByVal Y As Double)
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Property XMin As Double
        Property YMin As Double
        Property XMax As Double
        Property YMax As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
        Property LowerLeft As IPoint
        Property UpperLeft As IPoint
        Property UpperRight As IPoint
        Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
        Sub CenterAt(ByVal p As IPoint)
    End Interface

    Public Interface IPointCollection
        ReadOnly Property PointCount As Integer
        ReadOnly Property Point(ByVal i As Integer) As IPoint
        Sub AddPoint(ByVal inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface IGeometryCollection
        ReadOnly Property GeometryCount As Integer
        ReadOnly Property Geometry(ByVal i As Integer) As IGeometry
    End Interface

    Public Interface ICurve
        Inherits IGeometry
        ReadOnly Property Length As Double
        Property FromPoint As IPoint
        Property ToPoint As IPoint
    End Interface

    Public Interface IPolyline
        Inherits ICurve
    End Interface

    Public Interface IRing
        Inherits ICurve
    End Interface

    Public Interface IPolygon
        Inherits ICurve
    End Interface

    Public Interface IPolygon4
        Inherits IPolygon
        ReadOnly Property ExteriorRingBag As IGeometryBag
    End Interface

    Public Interface IMultipoint
        Inherits IGeometry
    End Interface

    Public Interface IGeometryBag
        Inherits IGeometry
    End Interface

    Public Interface IEnumGeometry
        ReadOnly Property Count As Integer
        Function [Next]() As IGeometry
        Sub Reset()
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
        ReadOnly Property Centroid As IPoint
    End Interface

    Public Interface IProximityOperator
        Function ReturnDistance(ByVal other As IGeometry) As Double
    End Interface

    Public Interface IZAware
        Property ZAware As Boolean
    End Interface

    Public Interface IMAware
        Property MAware As Boolean
    End Interface

    ''' <summary>What every geometry here shares: its spatial reference and its projection.</summary>
    Public MustInherit Class GeometryBase
        Implements IGeometry, IZAware, IMAware, IProximityOperator, esriSystem.IClone

        Private m_SR As ISpatialReference
        Private m_ZAware As Boolean

        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
            Get
                Return m_SR
            End Get
            Set(ByVal value As ISpatialReference)
                m_SR = value
            End Set
        End Property

        Public MustOverride ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
        Public MustOverride ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty

        ''' <summary>
        ''' For a geometry with no vertices, this gives an envelope with all four bounds at 0, which
        ''' counts as not empty here. In ArcObjects, the envelope of an empty geometry is itself
        ''' empty.
        ''' </summary>
        Public Overridable ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim e As New Envelope
                Dim pts = AllPoints()
                If pts.Count > 0 Then e.PutCoords(pts.Min(Function(p) p.X), pts.Min(Function(p) p.Y), pts.Max(Function(p) p.X), pts.Max(Function(p) p.Y))
                e.SpatialReference = m_SR
                Return e
            End Get
        End Property

        Public Property ZAware As Boolean Implements IZAware.ZAware
            Get
                Return m_ZAware
            End Get
            Set(ByVal value As Boolean)
                m_ZAware = value
            End Set
        End Property

        Public Property MAware As Boolean Implements IMAware.MAware

        ''' <summary>The vertices, as the geometry's own objects (projection moves them in place).</summary>
        Friend MustOverride Function AllPoints() As List(Of Point)

        Public Sub Project(ByVal newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            If newReferenceSystem Is Nothing Then Exit Sub
            If m_SR IsNot Nothing Then
                Dim pts = AllPoints()
                Dim xs(pts.Count - 1) As Double, ys(pts.Count - 1) As Double
                For i = 0 To pts.Count - 1
                    xs(i) = pts(i).X : ys(i) = pts(i).Y
                Next
                If SpatialReferences.Transform(m_SR, newReferenceSystem, xs, ys) Then
                    For i = 0 To pts.Count - 1
                        pts(i).X = xs(i) : pts(i).Y = ys(i)
                    Next
                    AfterProject()
                Else
                    Exit Sub
                End If
            End If
            m_SR = newReferenceSystem
            For Each p In AllPoints()
                If p IsNot Me Then p.SpatialReference = newReferenceSystem
            Next
        End Sub

        Friend Overridable Sub AfterProject()
        End Sub

        Public Function ReturnDistance(ByVal other As IGeometry) As Double Implements IProximityOperator.ReturnDistance
            Return NtsConvert.ToNts(Me).Distance(NtsConvert.ToNts(other))
        End Function

        Public MustOverride Function Clone() As Object Implements esriSystem.IClone.Clone
    End Class

    Public Class Point
        Inherits GeometryBase
        Implements IPoint

        Public Property X As Double Implements IPoint.X
        Public Property Y As Double Implements IPoint.Y
        Public Property Z As Double Implements IPoint.Z
        Public Property M As Double Implements IPoint.M

        Public Sub PutCoords(ByVal X As Double, ByVal Y As Double) Implements IPoint.PutCoords
            Me.X = X
            Me.Y = Y
        End Sub

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property

        ''' <summary>
        ''' A new Point has X and Y at 0, so it is not empty unless a coordinate is NaN. In
        ''' ArcObjects, a newly created point is empty until its coordinates are set.
        ''' </summary>
        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return Double.IsNaN(X) OrElse Double.IsNaN(Y)
            End Get
        End Property

        Friend Overrides Function AllPoints() As List(Of Point)
            Return New List(Of Point) From {Me}
        End Function

        Public Overrides Function Clone() As Object
            Dim p As New Point With {.X = X, .Y = Y, .Z = Z, .M = M}
            p.SpatialReference = SpatialReference
            Return p
        End Function
    End Class

    Public Class PointClass
        Inherits Point
    End Class

    Public Class Envelope
        Inherits GeometryBase
        Implements IEnvelope

        Public Property XMin As Double Implements IEnvelope.XMin
        Public Property YMin As Double Implements IEnvelope.YMin
        Public Property XMax As Double Implements IEnvelope.XMax
        Public Property YMax As Double Implements IEnvelope.YMax

        Public Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double) Implements IEnvelope.PutCoords
            Me.XMin = Math.Min(XMin, XMax) : Me.XMax = Math.Max(XMin, XMax)
            Me.YMin = Math.Min(YMin, YMax) : Me.YMax = Math.Max(YMin, YMax)
        End Sub

        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return XMax - XMin
            End Get
        End Property

        Public ReadOnly Property Height As Double Implements IEnvelope.Height
            Get
                Return YMax - YMin
            End Get
        End Property

        Private Function Corner(ByVal x As Double, ByVal y As Double) As IPoint
            Dim p As New Point With {.X = x, .Y = y}
            p.SpatialReference = SpatialReference
            Return p
        End Function

        Public Property LowerLeft As IPoint Implements IEnvelope.LowerLeft
            Get
                Return Corner(XMin, YMin)
            End Get
            Set(ByVal value As IPoint)
                PutCoords(value.X, value.Y, XMax, YMax)
            End Set
        End Property

        Public Property UpperLeft As IPoint Implements IEnvelope.UpperLeft
            Get
                Return Corner(XMin, YMax)
            End Get
            Set(ByVal value As IPoint)
                PutCoords(value.X, YMin, XMax, value.Y)
            End Set
        End Property

        Public Property UpperRight As IPoint Implements IEnvelope.UpperRight
            Get
                Return Corner(XMax, YMax)
            End Get
            Set(ByVal value As IPoint)
                PutCoords(XMin, YMin, value.X, value.Y)
            End Set
        End Property

        Public Sub CenterAt(ByVal p As IPoint) Implements IEnvelope.CenterAt
            Dim w = Width / 2, h = Height / 2
            PutCoords(p.X - w, p.Y - h, p.X + w, p.Y + h)
        End Sub

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryEnvelope
            End Get
        End Property

        ''' <summary>
        ''' A new Envelope has all bounds at 0, so its width and height are 0 and it is not empty.
        ''' In ArcObjects, a new envelope is empty until its coordinates are set.
        ''' </summary>
        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return Width < 0 OrElse Height < 0
            End Get
        End Property

        Public Overrides ReadOnly Property Envelope As IEnvelope
            Get
                Return DirectCast(Clone(), IEnvelope)
            End Get
        End Property

        ' projected through its four corners
        Private m_Corners As List(Of Point)
        Friend Overrides Function AllPoints() As List(Of Point)
            m_Corners = New List(Of Point) From {New Point With {.X = XMin, .Y = YMin}, New Point With {.X = XMin, .Y = YMax},
                New Point With {.X = XMax, .Y = YMax}, New Point With {.X = XMax, .Y = YMin}}
            Return m_Corners
        End Function

        Friend Overrides Sub AfterProject()
            PutCoords(m_Corners.Min(Function(p) p.X), m_Corners.Min(Function(p) p.Y), m_Corners.Max(Function(p) p.X), m_Corners.Max(Function(p) p.Y))
        End Sub

        Public Overrides Function Clone() As Object
            Dim e As New Envelope
            e.PutCoords(XMin, YMin, XMax, YMax)
            e.SpatialReference = SpatialReference
            Return e
        End Function
    End Class

    Public Class EnvelopeClass
        Inherits Envelope
    End Class

    ''' <summary>Polylines, polygons, rings and multipoints: parts of vertices.</summary>
    Public MustInherit Class PointsGeometry
        Inherits GeometryBase
        Implements IPointCollection, IGeometryCollection

        Friend Parts As New List(Of List(Of Point))

        Friend Overrides Function AllPoints() As List(Of Point)
            Return Parts.SelectMany(Function(p) p).ToList()
        End Function

        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return Parts.Sum(Function(p) p.Count)
            End Get
        End Property

        Public ReadOnly Property Point(ByVal i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Dim p = DirectCast(AllPoints()(i).Clone(), Point)
                p.SpatialReference = SpatialReference
                Return p
            End Get
        End Property

        ''' <summary>
        ''' The before and after arguments are ignored, and the vertex always goes at the end of the
        ''' last part. ArcObjects inserts it before or after the given vertex index when one is
        ''' passed.
        ''' </summary>
        Public Sub AddPoint(ByVal inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If Parts.Count = 0 Then Parts.Add(New List(Of Point))
            Parts(Parts.Count - 1).Add(New Point With {.X = inPoint.X, .Y = inPoint.Y, .Z = inPoint.Z, .M = inPoint.M})
        End Sub

        ''' <summary>
        ''' For a Multipoint this counts parts, not points, and a multipoint filled through AddPoint
        ''' or FromNts holds one part, so it reports 1. ArcObjects counts one geometry per point of
        ''' a multipoint.
        ''' </summary>
        Public ReadOnly Property GeometryCount As Integer Implements IGeometryCollection.GeometryCount
            Get
                Return Parts.Count
            End Get
        End Property

        ''' <summary>
        ''' Polylines and multipoints keep this default, so their parts come back as Polyline
        ''' objects. In ArcObjects, the parts of a polyline are paths and the parts of a multipoint
        ''' are its single points.
        ''' </summary>
        Protected Overridable Function NewPart() As PointsGeometry
            Return New Polyline
        End Function

        Public ReadOnly Property Geometry(ByVal i As Integer) As IGeometry Implements IGeometryCollection.Geometry
            Get
                Dim g = NewPart()
                g.Parts.Add(Parts(i).Select(Function(p) DirectCast(p.Clone(), Point)).ToList())
                g.SpatialReference = SpatialReference
                Return g
            End Get
        End Property

        ''' <summary>
        ''' The before and after arguments are ignored here too, and every part of the given
        ''' geometry is appended after the existing parts. The given geometry must be one of this
        ''' file's PointsGeometry classes, or the cast fails.
        ''' </summary>
        Public Sub AddGeometry(ByVal inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
            Dim g = DirectCast(inGeometry, PointsGeometry)
            For Each part In g.Parts
                Parts.Add(part.Select(Function(p) DirectCast(p.Clone(), Point)).ToList())
            Next
        End Sub

        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return PointCount = 0
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Dim l As Double = 0
                For Each part In Parts
                    For i = 1 To part.Count - 1
                        l += Math.Sqrt((part(i).X - part(i - 1).X) ^ 2 + (part(i).Y - part(i - 1).Y) ^ 2)
                    Next
                Next
                Return l
            End Get
        End Property

        Public Property FromPoint As IPoint
            Get
                Return Point(0)
            End Get
            Set(ByVal value As IPoint)
                Dim p = Parts(0)(0)
                p.X = value.X : p.Y = value.Y
            End Set
        End Property

        Public Property ToPoint As IPoint
            Get
                Return Point(PointCount - 1)
            End Get
            Set(ByVal value As IPoint)
                Dim last = Parts(Parts.Count - 1)
                Dim p = last(last.Count - 1)
                p.X = value.X : p.Y = value.Y
            End Set
        End Property

        Public Overrides Function Clone() As Object
            Dim g = DirectCast(Activator.CreateInstance(Me.GetType()), PointsGeometry)
            g.AddGeometry(Me)
            g.SpatialReference = SpatialReference
            Return g
        End Function
    End Class

    ''' <summary>Polylines, rings and polygons: a length and end points.</summary>
    Public MustInherit Class Curve
        Inherits PointsGeometry
        Implements ICurve
        Private ReadOnly Property ICurve_Length As Double Implements ICurve.Length
            Get
                Return Length
            End Get
        End Property

        Private Property ICurve_FromPoint As IPoint Implements ICurve.FromPoint
            Get
                Return FromPoint
            End Get
            Set(ByVal value As IPoint)
                FromPoint = value
            End Set
        End Property

        Private Property ICurve_ToPoint As IPoint Implements ICurve.ToPoint
            Get
                Return ToPoint
            End Get
            Set(ByVal value As IPoint)
                ToPoint = value
            End Set
        End Property
    End Class

    Public Class Polyline
        Inherits Curve
        Implements IPolyline

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolyline
            End Get
        End Property

    End Class

    Public Class PolylineClass
        Inherits Polyline
    End Class

    Public Class Ring
        Inherits Curve
        Implements IRing, IArea

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryRing
            End Get
        End Property

        Protected Overrides Function NewPart() As PointsGeometry
            Return New Ring
        End Function

        ''' <summary>
        ''' NetTopologySuite's area is never negative, so a counterclockwise ring gives a positive
        ''' area here. In ArcObjects, the area of a counterclockwise ring is negative.
        ''' </summary>
        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return NtsConvert.ToNts(Me).Area
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return NtsConvert.CentroidOf(Me)
            End Get
        End Property
    End Class

    Public Class Polygon
        Inherits Curve
        Implements IPolygon4, IArea

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property

        Protected Overrides Function NewPart() As PointsGeometry
            Return New Ring
        End Function

        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return NtsConvert.ToNts(Me).Area
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return NtsConvert.CentroidOf(Me)
            End Get
        End Property

        ''' <summary>The outer rings (clockwise, as shapefiles hold them).</summary>
        Public ReadOnly Property ExteriorRingBag As IGeometryBag Implements IPolygon4.ExteriorRingBag
            Get
                Dim bag As New GeometryBag
                bag.SpatialReference = SpatialReference
                For i = 0 To Parts.Count - 1
                    If Not NetTopologySuite.Algorithm.Orientation.IsCCW(NtsConvert.Coords(Parts(i))) Then bag.Items.Add(Geometry(i))
                Next
                If bag.Items.Count = 0 AndAlso Parts.Count > 0 Then bag.Items.Add(Geometry(0))
                Return bag
            End Get
        End Property
    End Class

    Public Class Multipoint
        Inherits PointsGeometry
        Implements IMultipoint

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryMultipoint
            End Get
        End Property
    End Class

    Public Class GeometryBag
        Inherits GeometryBase
        Implements IGeometryBag, IEnumGeometry

        Friend Items As New List(Of IGeometry)
        Private m_Pos As Integer

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryBag
            End Get
        End Property

        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return Items.Count = 0
            End Get
        End Property

        Friend Overrides Function AllPoints() As List(Of Point)
            Return Items.SelectMany(Function(g) DirectCast(g, GeometryBase).AllPoints()).ToList()
        End Function

        Public ReadOnly Property Count As Integer Implements IEnumGeometry.Count
            Get
                Return Items.Count
            End Get
        End Property

        Public Function [Next]() As IGeometry Implements IEnumGeometry.Next
            If m_Pos >= Items.Count Then Return Nothing
            m_Pos += 1
            Return Items(m_Pos - 1)
        End Function

        Public Sub Reset() Implements IEnumGeometry.Reset
            m_Pos = 0
        End Sub

        Public Overrides Function Clone() As Object
            Dim b As New GeometryBag
            b.Items.AddRange(Items.Select(Function(g) DirectCast(DirectCast(g, esriSystem.IClone).Clone(), IGeometry)))
            b.SpatialReference = SpatialReference
            Return b
        End Function
    End Class

    ''' <summary>Between these geometries and NetTopologySuite's (shapefile reading/writing, relations, measures).</summary>
    Public Module NtsConvert
        Private ReadOnly s_Factory As New NTS.GeometryFactory()

        Friend Function Coords(ByVal pts As List(Of Point)) As NTS.Coordinate()
            Return pts.Select(Function(p) New NTS.Coordinate(p.X, p.Y)).ToArray()
        End Function

        Private Function Closed(ByVal pts As List(Of Point)) As NTS.Coordinate()
            Dim c = Coords(pts).ToList()
            If c.Count > 0 AndAlso Not c(0).Equals2D(c(c.Count - 1)) Then c.Add(c(0).Copy())
            While c.Count < 4 AndAlso c.Count > 0
                c.Add(c(0).Copy())
            End While
            Return c.ToArray()
        End Function

        Public Function ToNts(ByVal g As IGeometry) As NTS.Geometry
            Select Case True
                Case TypeOf g Is Point
                    Dim p = DirectCast(g, Point)
                    Return s_Factory.CreatePoint(New NTS.Coordinate(p.X, p.Y))
                Case TypeOf g Is Envelope
                    Dim e = DirectCast(g, Envelope)
                    Return s_Factory.ToGeometry(New NTS.Envelope(e.XMin, e.XMax, e.YMin, e.YMax))
                Case TypeOf g Is Polygon, TypeOf g Is Ring
                    Dim rings = DirectCast(g, PointsGeometry).Parts.Where(Function(r) r.Count > 0).Select(Function(r) s_Factory.CreateLinearRing(Closed(r))).ToList()
                    If rings.Count = 0 Then Return s_Factory.CreatePolygon()
                    Dim polys As New List(Of NTS.Polygon)
                    Dim shells = rings.Where(Function(r) Not NetTopologySuite.Algorithm.Orientation.IsCCW(r.CoordinateSequence)).ToList()
                    If shells.Count = 0 Then shells = rings
                    For Each s In shells
                        Dim shellPoly = s_Factory.CreatePolygon(s)
                        Dim holes = rings.Where(Function(r) Not shells.Contains(r) AndAlso shellPoly.Contains(r.StartPoint)).ToArray()
                        polys.Add(s_Factory.CreatePolygon(s, holes))
                    Next
                    If polys.Count = 1 Then Return polys(0)
                    Return s_Factory.CreateMultiPolygon(polys.ToArray())
                Case TypeOf g Is Multipoint
                    Return s_Factory.CreateMultiPointFromCoords(Coords(DirectCast(g, PointsGeometry).AllPoints()))
                Case TypeOf g Is PointsGeometry
                    Dim lines = DirectCast(g, PointsGeometry).Parts.Where(Function(r) r.Count > 1).Select(Function(r) s_Factory.CreateLineString(Coords(r))).ToArray()
                    If lines.Length = 1 Then Return lines(0)
                    Return s_Factory.CreateMultiLineString(lines)
                Case TypeOf g Is GeometryBag
                    Return s_Factory.CreateGeometryCollection(DirectCast(g, GeometryBag).Items.Select(Function(i) ToNts(i)).ToArray())
            End Select
            Return s_Factory.CreateGeometryCollection()
        End Function

        Private Function Pts(ByVal seq As NTS.Coordinate()) As List(Of Point)
            Return seq.Select(Function(c) New Point With {.X = c.X, .Y = c.Y, .Z = If(Double.IsNaN(c.Z), 0, c.Z)}).ToList()
        End Function

        Public Function FromNts(ByVal g As NTS.Geometry, ByVal sr As ISpatialReference) As IGeometry
            Dim result As GeometryBase
            Select Case True
                Case TypeOf g Is NTS.Point
                    result = New Point With {.X = g.Coordinate.X, .Y = g.Coordinate.Y}
                Case TypeOf g Is NTS.MultiPoint
                    Dim mp As New Multipoint
                    mp.Parts.Add(Pts(g.Coordinates))
                    result = mp
                Case TypeOf g Is NTS.Polygon, TypeOf g Is NTS.MultiPolygon
                    Dim pg As New Polygon
                    For i = 0 To g.NumGeometries - 1
                        Dim p = DirectCast(g.GetGeometryN(i), NTS.Polygon)
                        pg.Parts.Add(Pts(p.ExteriorRing.Coordinates))
                        For Each h In p.InteriorRings
                            pg.Parts.Add(Pts(h.Coordinates))
                        Next
                    Next
                    result = pg
                Case Else
                    Dim pl As New Polyline
                    For i = 0 To g.NumGeometries - 1
                        pl.Parts.Add(Pts(g.GetGeometryN(i).Coordinates))
                    Next
                    result = pl
            End Select
            result.SpatialReference = sr
            Return result
        End Function

        Friend Function CentroidOf(ByVal g As PointsGeometry) As IPoint
            Dim c = ToNts(g).Centroid
            Dim p As New Point With {.X = c.X, .Y = c.Y}
            p.SpatialReference = g.SpatialReference
            Return p
        End Function
    End Module

End Namespace
