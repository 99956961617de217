''' <summary>
''' Carries one geocoding result to COM clients: the address parts, one coordinate pair, a unit, a
''' feature type held as a String, a layer name, MUIDG, two geometry strings, two string arrays and
''' an integer index. The three GUID constants fix the identities COM clients bind to, so changing
''' them breaks existing registrations. LayerName, MUIDG, gsPolygon and gsPolyline start as "". The
''' other strings and both arrays start as Nothing, so callers must check them before use. Info and
''' FInfo return and store the caller's array itself, so changing an element outside the object
''' changes it inside the object as well.
''' </summary>
<ComClass(clsXGGeoCodeResults.ClassId, clsXGGeoCodeResults.InterfaceId, clsXGGeoCodeResults.EventsId)> _
Public Class clsXGGeoCodeResults

#Region "COM GUIDs"
    Public Const ClassId As String = "CC059E34-DE9A-4899-B534-55F1E2BDCEA3"
    Public Const InterfaceId As String = "7ADD3605-0240-451A-B4DC-6F7847233DB9"
    Public Const EventsId As String = "3195BB38-91B4-4A13-904C-AE44CA7FEF6E"
#End Region

    Private m_FullStreet As String
    Private m_City As String
    Private m_State As String
    Private m_County As String
    Private m_ZipCode As String

    Private m_X1 As Double
    Private m_Y1 As Double

    Private m_Unit As String

    Private m_Info As String() = Nothing
    Private m_FInfo As String() = Nothing

    Private m_TIndex As Integer = 0

    Private m_FeatureType As String

    Private m_LayerName As String = ""

    Private m_MUIDG As String = ""

    Private m_gsPolygon As String = ""
    Private m_gsPolyline As String = ""

    Public Property TIndex() As Integer
        Get
            Return m_TIndex
        End Get
        Set(ByVal value As Integer)
            m_TIndex = value
        End Set
    End Property

    Public Property gsPolygon() As String
        Get
            Return m_gsPolygon
        End Get
        Set(ByVal value As String)
            m_gsPolygon = value
        End Set
    End Property

    Public Property gsPolyline() As String
        Get
            Return m_gsPolyline
        End Get
        Set(ByVal value As String)
            m_gsPolyline = value
        End Set
    End Property

    Public Property Info() As String()
        Get
            Return m_Info
        End Get
        Set(ByVal value As String())
            m_Info = value
        End Set
    End Property

    Public Property FInfo() As String()
        Get
            Return m_FInfo
        End Get
        Set(ByVal value As String())
            m_FInfo = value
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

    Public Property FeatureType() As String
        Get
            Return m_FeatureType
        End Get
        Set(ByVal value As String)
            m_FeatureType = value
        End Set
    End Property

    Public Property FullStreet() As String
        Get
            Return m_FullStreet
        End Get
        Set(ByVal value As String)
            m_FullStreet = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return m_City
        End Get
        Set(ByVal value As String)
            m_City = value
        End Set
    End Property

    Public Property County() As String
        Get
            Return m_County
        End Get
        Set(ByVal value As String)
            m_County = value
        End Set
    End Property


    Public Property State() As String
        Get
            Return m_State
        End Get
        Set(ByVal value As String)
            m_State = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return m_ZipCode
        End Get
        Set(ByVal value As String)
            m_ZipCode = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return m_Unit
        End Get
        Set(ByVal value As String)
            m_Unit = value
        End Set
    End Property

    Public Property X1() As Double
        Get
            Return m_X1
        End Get
        Set(ByVal value As Double)
            m_X1 = value
        End Set
    End Property

    Public Property y1() As Double
        Get
            Return m_Y1
        End Get
        Set(ByVal value As Double)
            m_Y1 = value
        End Set
    End Property

End Class
