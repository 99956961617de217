' Stand-in for GMap.NET.Core (GMap.NET 1.x): the value types and enums that 008_NorvoTor and 011_GalbeVel call
' (PointLatLng, GPoint, GSize, RectLatLng, AccessMode, MouseWheelZoomType). Called members only.

Namespace GMap.NET

    ''' <summary>A geographic point in degrees. The default value (0, 0) is the empty point, so "= Nothing" tests for it.</summary>
    Public Structure PointLatLng
        Private m_Lat As Double
        Private m_Lng As Double

        Public Sub New(ByVal lat As Double, ByVal lng As Double)
            m_Lat = lat
            m_Lng = lng
        End Sub

        Public Property Lat As Double
            Get
                Return m_Lat
            End Get
            Set(ByVal value As Double)
                m_Lat = value
            End Set
        End Property

        Public Property Lng As Double
            Get
                Return m_Lng
            End Get
            Set(ByVal value As Double)
                m_Lng = value
            End Set
        End Property

        Public Shared Operator =(ByVal a As PointLatLng, ByVal b As PointLatLng) As Boolean
            Return a.m_Lat = b.m_Lat AndAlso a.m_Lng = b.m_Lng
        End Operator

        Public Shared Operator <>(ByVal a As PointLatLng, ByVal b As PointLatLng) As Boolean
            Return Not a = b
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is PointLatLng AndAlso DirectCast(obj, PointLatLng) = Me
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_Lat.GetHashCode() Xor m_Lng.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{{Lat={0}, Lng={1}}}", m_Lat, m_Lng)
        End Function
    End Structure

    ''' <summary>A point in pixels or tile numbers.</summary>
    Public Structure GPoint
        Public Property X As Long
        Public Property Y As Long

        Public Sub New(ByVal x As Long, ByVal y As Long)
            Me.X = x
            Me.Y = y
        End Sub

        Public Overrides Function ToString() As String
            Return "{X=" & X & ",Y=" & Y & "}"
        End Function
    End Structure

    ''' <summary>A size in pixels or tiles.</summary>
    Public Structure GSize
        Public Property Width As Long
        Public Property Height As Long

        Public Sub New(ByVal width As Long, ByVal height As Long)
            Me.Width = width
            Me.Height = height
        End Sub
    End Structure

    ''' <summary>A geographic rectangle anchored at its top-left corner (Lat is the north edge, Lng the west edge).</summary>
    Public Structure RectLatLng
        Public Shared ReadOnly Empty As New RectLatLng()

        Public Property Lat As Double
        Public Property Lng As Double
        Public Property WidthLng As Double
        Public Property HeightLat As Double

        Public Sub New(ByVal lat As Double, ByVal lng As Double, ByVal widthLng As Double, ByVal heightLat As Double)
            Me.Lat = lat
            Me.Lng = lng
            Me.WidthLng = widthLng
            Me.HeightLat = heightLat
        End Sub

        Public Shared Function FromLTRB(ByVal leftLng As Double, ByVal topLat As Double, ByVal rightLng As Double, ByVal bottomLat As Double) As RectLatLng
            Return New RectLatLng(topLat, leftLng, rightLng - leftLng, topLat - bottomLat)
        End Function

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return WidthLng <= 0 AndAlso HeightLat <= 0
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return Lng
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return Lat
            End Get
        End Property

        Public ReadOnly Property Right As Double
            Get
                Return Lng + WidthLng
            End Get
        End Property

        Public ReadOnly Property Bottom As Double
            Get
                Return Lat - HeightLat
            End Get
        End Property

        Public ReadOnly Property LocationTopLeft As PointLatLng
            Get
                Return New PointLatLng(Lat, Lng)
            End Get
        End Property

        Public ReadOnly Property LocationRightBottom As PointLatLng
            Get
                Return New PointLatLng(Bottom, Right)
            End Get
        End Property

        Public ReadOnly Property LocationMiddle As PointLatLng
            Get
                Return New PointLatLng(Lat - HeightLat / 2, Lng + WidthLng / 2)
            End Get
        End Property

        ''' <summary>True when the point lies inside: west and north edges included, east and south edges excluded.</summary>
        Public Function Contains(ByVal lat As Double, ByVal lng As Double) As Boolean
            Return lng >= Left AndAlso lng < Right AndAlso lat <= Top AndAlso lat > Bottom
        End Function

        Public Function Contains(ByVal pnt As PointLatLng) As Boolean
            Return Contains(pnt.Lat, pnt.Lng)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{{Lat={0},Lng={1},WidthLng={2},HeightLat={3}}}", Lat, Lng, WidthLng, HeightLat)
        End Function
    End Structure

    ''' <summary>Where tiles would come from. Kept as a setting only: this stand-in downloads nothing.</summary>
    Public Enum AccessMode
        ServerOnly
        ServerAndCache
        CacheOnly
    End Enum

    ''' <summary>How the mouse wheel zooms the map.</summary>
    Public Enum MouseWheelZoomType
        ''' <summary>Zooms at the mouse position and centres the map there.</summary>
        MousePositionAndCenter
        ''' <summary>Zooms keeping the point under the mouse where it is.</summary>
        MousePositionWithoutCenter
        ''' <summary>Zooms around the centre of the view.</summary>
        ViewCenter
    End Enum

End Namespace
