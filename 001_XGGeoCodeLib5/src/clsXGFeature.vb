''' <summary>
''' Holds one map feature as plain values: two coordinate pairs, an ID, a numeric type, and name,
''' layer, MUIDG and place strings. Type is stored as an Integer rather than as FeatureType, so any
''' number is accepted and callers compare it with the enum values. No setter checks its input. The
''' four strings start as empty strings, so reading them before they are set gives "" rather than
''' Nothing. The numbers start at 0, so a feature whose Type is never set reads as XGFAddress.
''' </summary>
Public Class clsXGFeature
    ' Values of Type: ExporttoGsGo reads 0 as an address point, 2 as a road and 3 as an intersection; place and perpendicular
    ' point take the free values.
    Public Enum FeatureType
        XGFAddress = 0
        XGPlace = 1
        XGFRoad = 2
        XGFIntersection = 3
        XGFPointPerp = 4
    End Enum
    Private m_x1 As Double
    Private m_y1 As Double

    Private m_x2 As Double
    Private m_y2 As Double

    Private m_FID As Integer
    Private m_Type As Integer

    Private m_FullName As String = ""
    Private m_LayerName As String = ""

    Private m_MUIDG As String = ""

    Private m_PlaceName As String = ""

    Public Property PlaceName() As String
        Get
            Return m_PlaceName
        End Get
        Set(ByVal value As String)
            m_PlaceName = value
        End Set
    End Property


    Public Property MUIDG() As String
        Get
            Return m_MUIDG
        End Get
        Set(ByVal value As String)
            m_MUIDG = value
        End Set
    End Property

    Public Property LayerName() As String
        Get
            Return m_LayerName
        End Get
        Set(ByVal value As String)
            m_LayerName = value
        End Set
    End Property

    Public Property FullName() As String
        Get
            Return m_FullName
        End Get
        Set(ByVal value As String)
            m_FullName = value
        End Set
    End Property


    Public Property X1() As Double
        Get
            Return m_x1
        End Get
        Set(ByVal value As Double)
            m_x1 = value
        End Set
    End Property

    Public Property Y1() As Double
        Get
            Return m_y1
        End Get
        Set(ByVal value As Double)
            m_y1 = value
        End Set
    End Property

    Public Property X2() As Double
        Get
            Return m_x2
        End Get
        Set(ByVal value As Double)
            m_x2 = value
        End Set
    End Property

    Public Property Y2() As Double
        Get
            Return m_y2
        End Get
        Set(ByVal value As Double)
            m_y2 = value
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return m_Type
        End Get
        Set(ByVal value As Integer)
            m_Type = value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return m_FID
        End Get
        Set(ByVal value As Integer)
            m_FID = value
        End Set
    End Property

End Class
