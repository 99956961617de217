' Stand-in for the GPS library (namespace GPS) that 002_ExporttoGsGo, 008_NorvoTor and 011_GalbeVel call:
' Coordinate(value, CoordinateType) with GetDecimalCoordinate, CoordinateType.Latitude/Longitude, and UTM from a
' latitude and longitude (Zone, Easting, Northing) or from a northing, easting and zone (Latitude, Longitude).
' Called members only. The maths is the transverse Mercator series (Snyder, USGS PP 1395) on the WGS 84 ellipsoid,
' scale 0.9996, false easting 500000 m, false northing 10000000 m south of the equator; zones are the plain 6-degree ones.

Public Enum CoordinateType
    Latitude
    Longitude
End Enum

''' <summary>A latitude or a longitude in decimal degrees.</summary>
Public Class Coordinate
    Private ReadOnly m_Value As Decimal
    Private ReadOnly m_Type As CoordinateType

    Public Sub New(ByVal value As Decimal, ByVal type As CoordinateType)
        m_Value = value
        m_Type = type
    End Sub

    Public Sub New(ByVal value As Double, ByVal type As CoordinateType)
        Me.New(CDec(value), type)
    End Sub

    Public ReadOnly Property CoordinateType As CoordinateType
        Get
            Return m_Type
        End Get
    End Property

    Public Function GetDecimalCoordinate() As Decimal
        Return m_Value
    End Function

    Public Overrides Function ToString() As String
        Return m_Value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
End Class

''' <summary>A UTM position (metres) with its zone, made from a latitude and longitude or from northing, easting and zone.</summary>
Public Class UTM
    Private Const A As Double = 6378137.0
    Private Const F As Double = 1 / 298.257223563
    Private Const K0 As Double = 0.9996
    Private Const FalseEasting As Double = 500000.0
    Private Const FalseNorthingSouth As Double = 10000000.0

    Private Shared ReadOnly E2 As Double = F * (2 - F)
    Private Shared ReadOnly EP2 As Double = E2 / (1 - E2)

    Private m_Latitude As Coordinate
    Private m_Longitude As Coordinate
    Private m_Easting As Double
    Private m_Northing As Double
    Private m_Zone As Integer

    ''' <summary>The UTM position of a latitude and longitude, in the zone the longitude falls in.</summary>
    Public Sub New(ByVal latitude As Coordinate, ByVal longitude As Coordinate)
        m_Latitude = latitude
        m_Longitude = longitude
        Dim lat As Double = CDbl(latitude.GetDecimalCoordinate())
        Dim lon As Double = CDbl(longitude.GetDecimalCoordinate())
        m_Zone = CInt(Math.Floor((lon + 180) / 6)) + 1
        If m_Zone > 60 Then m_Zone = 60
        If m_Zone < 1 Then m_Zone = 1

        Dim phi As Double = lat * Math.PI / 180
        Dim lam As Double = (lon - CentralMeridian(m_Zone)) * Math.PI / 180
        Dim sinPhi As Double = Math.Sin(phi)
        Dim cosPhi As Double = Math.Cos(phi)
        Dim n As Double = A / Math.Sqrt(1 - E2 * sinPhi * sinPhi)
        Dim t As Double = Math.Tan(phi) ^ 2
        Dim c As Double = EP2 * cosPhi * cosPhi
        Dim aa As Double = cosPhi * lam
        Dim m As Double = MeridianArc(phi)

        m_Easting = FalseEasting + K0 * n * (aa + (1 - t + c) * aa ^ 3 / 6 +
                                             (5 - 18 * t + t * t + 72 * c - 58 * EP2) * aa ^ 5 / 120)
        m_Northing = K0 * (m + n * Math.Tan(phi) * (aa * aa / 2 + (5 - t + 9 * c + 4 * c * c) * aa ^ 4 / 24 +
                                                    (61 - 58 * t + t * t + 600 * c - 330 * EP2) * aa ^ 6 / 720))
        If lat < 0 Then m_Northing += FalseNorthingSouth
    End Sub

    ''' <summary>The latitude and longitude of a UTM position in the northern hemisphere.</summary>
    Public Sub New(ByVal northing As Double, ByVal easting As Double, ByVal zone As Integer)
        m_Northing = northing
        m_Easting = easting
        m_Zone = zone

        Dim e1 As Double = (1 - Math.Sqrt(1 - E2)) / (1 + Math.Sqrt(1 - E2))
        Dim mu As Double = northing / K0 / (A * (1 - E2 / 4 - 3 * E2 ^ 2 / 64 - 5 * E2 ^ 3 / 256))
        Dim phi1 As Double = mu + (3 * e1 / 2 - 27 * e1 ^ 3 / 32) * Math.Sin(2 * mu) +
                             (21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32) * Math.Sin(4 * mu) +
                             (151 * e1 ^ 3 / 96) * Math.Sin(6 * mu) + (1097 * e1 ^ 4 / 512) * Math.Sin(8 * mu)
        Dim sin1 As Double = Math.Sin(phi1)
        Dim cos1 As Double = Math.Cos(phi1)
        Dim c1 As Double = EP2 * cos1 * cos1
        Dim t1 As Double = Math.Tan(phi1) ^ 2
        Dim n1 As Double = A / Math.Sqrt(1 - E2 * sin1 * sin1)
        Dim r1 As Double = A * (1 - E2) / Math.Pow(1 - E2 * sin1 * sin1, 1.5)
        Dim d As Double = (easting - FalseEasting) / (n1 * K0)

        Dim phi As Double = phi1 - (n1 * Math.Tan(phi1) / r1) *
                            (d * d / 2 - (5 + 3 * t1 + 10 * c1 - 4 * c1 * c1 - 9 * EP2) * d ^ 4 / 24 +
                             (61 + 90 * t1 + 298 * c1 + 45 * t1 * t1 - 252 * EP2 - 3 * c1 * c1) * d ^ 6 / 720)
        Dim lam As Double = (d - (1 + 2 * t1 + c1) * d ^ 3 / 6 +
                             (5 - 2 * c1 + 28 * t1 - 3 * c1 * c1 + 8 * EP2 + 24 * t1 * t1) * d ^ 5 / 120) / cos1

        m_Latitude = New Coordinate(phi * 180 / Math.PI, CoordinateType.Latitude)
        m_Longitude = New Coordinate(CentralMeridian(zone) + lam * 180 / Math.PI, CoordinateType.Longitude)
    End Sub

    Private Shared Function CentralMeridian(ByVal zone As Integer) As Double
        Return (zone - 1) * 6 - 180 + 3
    End Function

    ''' <summary>Distance along the meridian from the equator to latitude phi (radians).</summary>
    Private Shared Function MeridianArc(ByVal phi As Double) As Double
        Return A * ((1 - E2 / 4 - 3 * E2 ^ 2 / 64 - 5 * E2 ^ 3 / 256) * phi -
                    (3 * E2 / 8 + 3 * E2 ^ 2 / 32 + 45 * E2 ^ 3 / 1024) * Math.Sin(2 * phi) +
                    (15 * E2 ^ 2 / 256 + 45 * E2 ^ 3 / 1024) * Math.Sin(4 * phi) -
                    (35 * E2 ^ 3 / 3072) * Math.Sin(6 * phi))
    End Function

    Public ReadOnly Property Easting As Double
        Get
            Return m_Easting
        End Get
    End Property

    Public ReadOnly Property Northing As Double
        Get
            Return m_Northing
        End Get
    End Property

    Public ReadOnly Property Zone As Integer
        Get
            Return m_Zone
        End Get
    End Property

    Public ReadOnly Property Latitude As Coordinate
        Get
            Return m_Latitude
        End Get
    End Property

    Public ReadOnly Property Longitude As Coordinate
        Get
            Return m_Longitude
        End Get
    End Property
End Class
