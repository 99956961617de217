' Stand-in for DotSpatial.Topology, written from the calls of 011_GalbeVel (frmKYZTileDownload, frmUSGSDEM):
' Point(x, y), Coordinate, LinearRing(list of points), Polygon(ring) and Polygon.Intersects. Called members only;
' the geometry work hands on to NetTopologySuite.

Imports Nts = NetTopologySuite.Geometries

Namespace DotSpatial.Topology

    ''' <summary>Anything with an X and a Y: a Coordinate or a Point.</summary>
    Public Interface ICoordinate
        ReadOnly Property X As Double
        ReadOnly Property Y As Double
    End Interface

    Public Class Coordinate
        Implements ICoordinate

        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Property X As Double Implements ICoordinate.X
        Public Property Y As Double Implements ICoordinate.Y
    End Class

    ''' <summary>A geometry; spatial tests hand on to NetTopologySuite.</summary>
    Public MustInherit Class Geometry
        Protected Shared ReadOnly Factory As New Nts.GeometryFactory()

        Friend MustOverride ReadOnly Property NtsGeometry As Nts.Geometry

        ''' <summary>True when the two geometries share at least one point.</summary>
        Public Function Intersects(ByVal other As Geometry) As Boolean
            Return NtsGeometry.Intersects(other.NtsGeometry)
        End Function
    End Class

    Public Class Point
        Inherits Geometry
        Implements ICoordinate

        Private ReadOnly m_Point As Nts.Point

        Public Sub New(ByVal x As Double, ByVal y As Double)
            m_Point = Factory.CreatePoint(New Nts.Coordinate(x, y))
        End Sub

        Public ReadOnly Property X As Double Implements ICoordinate.X
            Get
                Return m_Point.X
            End Get
        End Property

        Public ReadOnly Property Y As Double Implements ICoordinate.Y
            Get
                Return m_Point.Y
            End Get
        End Property

        Friend Overrides ReadOnly Property NtsGeometry As Nts.Geometry
            Get
                Return m_Point
            End Get
        End Property
    End Class

    ''' <summary>A closed line; the first point must be repeated at the end, as the callers do.</summary>
    Public Class LinearRing
        Inherits Geometry

        Private ReadOnly m_Ring As Nts.LinearRing

        Public Sub New(ByVal points As IEnumerable(Of ICoordinate))
            m_Ring = Factory.CreateLinearRing(points.Select(Function(p) New Nts.Coordinate(p.X, p.Y)).ToArray())
        End Sub

        Friend ReadOnly Property NtsRing As Nts.LinearRing
            Get
                Return m_Ring
            End Get
        End Property

        Friend Overrides ReadOnly Property NtsGeometry As Nts.Geometry
            Get
                Return m_Ring
            End Get
        End Property
    End Class

    Public Class Polygon
        Inherits Geometry

        Private ReadOnly m_Polygon As Nts.Polygon

        Public Sub New(ByVal shell As LinearRing)
            m_Polygon = Factory.CreatePolygon(shell.NtsRing)
        End Sub

        Friend Overrides ReadOnly Property NtsGeometry As Nts.Geometry
            Get
                Return m_Polygon
            End Get
        End Property
    End Class

End Namespace
