''' <summary>
''' Carries one feature record: two coordinate pairs, an integer type and ID, and name, layer and
''' MUIDG strings, all as plain get/set properties whose defaults are set where their fields are
''' declared.
''' </summary>
Public Class clsXGFeature
#Region "Private Variables"
    ''' <summary>
    ''' All four coordinates start at zero, so a record whose coordinates were never set reads as
    ''' lying at 0,0.
    ''' </summary>
    Private m_x1 As Double = 0
    Private m_y1 As Double = 0
    Private m_x2 As Double = 0
    Private m_y2 As Double = 0
    Private m_FID As Integer = 0
    ''' <summary>
    ''' Type starts at -1 rather than 0, so a record whose Type was never assigned can be told apart
    ''' from one set to any non-negative value.
    ''' </summary>
    Private m_Type As Integer = -1
    ''' <summary>
    ''' This field and the MUIDG and layer name fields start as empty strings, so reading an unset
    ''' one yields "" rather than Nothing.
    ''' </summary>
    Private m_FullName As String = ""
#End Region
    Property MUIDG() As String
        Get
            Return m_MUIDG
        End Get
        Set(ByVal value As String)
            m_MUIDG = value
        End Set
    End Property
    Private m_MUIDG As String = ""

    Property LayerName() As String
        Get
            Return m_LayerName
        End Get
        Set(ByVal value As String)
            m_LayerName = value
        End Set
    End Property
    Private m_LayerName As String = ""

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
