' Stand-in for GMap.NET.Core (GMap.NET 1.x): the projection of the map providers, Web Mercator (spherical, 256-pixel
' tiles) as the OpenStreetMap tiles use it. Called members only (FromLatLngToPixel, FromPixelToTileXY,
' FromTileXYToPixel), plus the fractional-zoom forms the map control draws with.

Namespace GMap.NET

    Public MustInherit Class PureProjection
        ''' <summary>Tile edge in pixels.</summary>
        Public Overridable ReadOnly Property TileSize As GSize
            Get
                Return New GSize(256, 256)
            End Get
        End Property

        ''' <summary>World pixel of a point at a (possibly fractional) zoom level.</summary>
        Public MustOverride Sub LatLngToWorld(ByVal lat As Double, ByVal lng As Double, ByVal zoom As Double, ByRef x As Double, ByRef y As Double)

        ''' <summary>The point at a world pixel at a (possibly fractional) zoom level.</summary>
        Public MustOverride Function WorldToLatLng(ByVal x As Double, ByVal y As Double, ByVal zoom As Double) As PointLatLng

        Public Function FromLatLngToPixel(ByVal p As PointLatLng, ByVal zoom As Integer) As GPoint
            Dim x, y As Double
            LatLngToWorld(p.Lat, p.Lng, zoom, x, y)
            Return New GPoint(CLng(Math.Floor(x)), CLng(Math.Floor(y)))
        End Function

        Public Function FromPixelToTileXY(ByVal p As GPoint) As GPoint
            Return New GPoint(p.X \ TileSize.Width, p.Y \ TileSize.Height)
        End Function

        Public Function FromTileXYToPixel(ByVal p As GPoint) As GPoint
            Return New GPoint(p.X * TileSize.Width, p.Y * TileSize.Height)
        End Function
    End Class

End Namespace

Namespace GMap.NET.Projections

    ''' <summary>Spherical Web Mercator (EPSG:3857) on 256-pixel tiles; latitudes are clipped to +-85.05112878.</summary>
    Public Class MercatorProjection
        Inherits PureProjection

        Public Shared ReadOnly Instance As New MercatorProjection()

        Private Const MinLatitude As Double = -85.05112878
        Private Const MaxLatitude As Double = 85.05112878

        Private Function MapSize(ByVal zoom As Double) As Double
            Return TileSize.Width * Math.Pow(2, zoom)
        End Function

        Public Overrides Sub LatLngToWorld(ByVal lat As Double, ByVal lng As Double, ByVal zoom As Double, ByRef x As Double, ByRef y As Double)
            lat = Math.Min(Math.Max(lat, MinLatitude), MaxLatitude)
            Dim sinLat As Double = Math.Sin(lat * Math.PI / 180)
            Dim size As Double = MapSize(zoom)
            x = (lng + 180) / 360 * size
            y = (0.5 - Math.Log((1 + sinLat) / (1 - sinLat)) / (4 * Math.PI)) * size
        End Sub

        Public Overrides Function WorldToLatLng(ByVal x As Double, ByVal y As Double, ByVal zoom As Double) As PointLatLng
            Dim size As Double = MapSize(zoom)
            Dim lng As Double = x / size * 360 - 180
            Dim lat As Double = 90 - 360 * Math.Atan(Math.Exp(-(0.5 - y / size) * 2 * Math.PI)) / Math.PI
            Return New PointLatLng(lat, lng)
        End Function
    End Class

End Namespace
