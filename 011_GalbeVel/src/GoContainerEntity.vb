' Holds one account row for table storage. The constructor puts the web identifier in the
' partition key and the user identifier in the row key. Every other public property is a plain
' field-backed value with no validation or side effects. Callers build an instance, set its
' properties and hand it to the table client; rows read back are created through the empty
' constructor and filled property by property. GoUID and WebID only read the keys back, and the
' two Friend flags are kept apart from the public properties.
Imports Microsoft.WindowsAzure.StorageClient
Public Class GoContainerEntity
    Inherits TableServiceEntity

    Private m_LastName As String
    Private m_FirstName As String
    ''' <summary>
    ''' Both flags start False on every new instance, including instances the table client creates
    ''' when it reads a row.
    ''' </summary>
    Private m_IsExpired As Boolean = False
    Private m_IsOutofSpace As Boolean = False
    Private m_Connections As Integer
    ''' <summary>
    ''' Storage and UsedStorage start at 0, so an entity that never had them assigned reports zero
    ''' rather than an absent value.
    ''' </summary>
    Private m_Storage As Double = 0
    ''' <summary>
    ''' FullStorageDate is kept as text while the other timestamps here are Date, so its format is
    ''' whatever the caller writes into it.
    ''' </summary>
    Private m_FullStorageDate As String
    Private m_UsedStorage As Double = 0
    ''' <summary>
    ''' An unassigned Date field holds Date.MinValue rather than Nothing, so a missing reading shows
    ''' up as that value.
    ''' </summary>
    Private m_UsedStorageDate As Date
    Private m_ActiveConnections As Integer
    Private m_ActiveConnectionsDate As Date
    Private m_Description As String
    Private m_IxtaVikType As String
    Private m_GoEmail As String
    ''' <summary>
    ''' Password, SecurePassword and Salt are separate plain strings; nothing in this class derives
    ''' one from another or checks them against each other.
    ''' </summary>
    Private m_Password As String
    ''' <summary>
    ''' Active state is an Integer, not a Boolean, so any number can be stored; the class does not
    ''' limit it to 0 or 1.
    ''' </summary>
    Private m_IsActive As Integer
    Private m_Expires As Date

    ''' <summary>
    ''' PartitionKey and RowKey together identify the row in the table, so two entities built with
    ''' the same WebID and GoUID address the same row.
    ''' </summary>
    Public Sub New(ByVal WebID As String, ByVal GoUID As String)
        PartitionKey = WebID
        RowKey = GoUID
    End Sub
    ''' <summary>
    ''' The table client creates instances through a parameterless constructor when it reads rows,
    ''' then assigns the keys and properties, so this constructor must stay public and empty.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' IsExpired and IsOutofSpace are Friend, not Public like the column properties; the table
    ''' client maps public properties to columns, so these flags are expected to live only in
    ''' memory.
    ''' </summary>
    Friend Property IsExpired() As Boolean
        Get
            Return m_IsExpired
        End Get
        Set(ByVal value As Boolean)
            m_IsExpired = value
        End Set
    End Property
    Friend Property IsOutofSpace() As Boolean
        Get
            Return m_IsOutofSpace
        End Get
        Set(ByVal value As Boolean)
            m_IsOutofSpace = value
        End Set
    End Property
    Public Property Connections() As Integer
        Get
            Return m_Connections
        End Get
        Set(ByVal value As Integer)
            m_Connections = value
        End Set
    End Property
    Public Property Storage() As Double
        Get
            Return m_Storage
        End Get
        Set(ByVal value As Double)
            m_Storage = value
        End Set
    End Property
    Public Property FullStorageDate() As String
        Get
            Return m_FullStorageDate
        End Get
        Set(ByVal value As String)
            m_FullStorageDate = value
        End Set
    End Property
    Public Property UsedStorage() As Double
        Get
            Return m_UsedStorage
        End Get
        Set(ByVal value As Double)
            m_UsedStorage = value
        End Set
    End Property
    Public Property UsedStorageDate() As Date
        Get
            Return m_UsedStorageDate
        End Get
        Set(ByVal value As Date)
            m_UsedStorageDate = value
        End Set
    End Property
    Public Property ActiveConnections() As Integer
        Get
            Return m_ActiveConnections
        End Get
        Set(ByVal value As Integer)
            m_ActiveConnections = value
        End Set
    End Property
    Public Property ActiveConnectionsDate() As Date
        Get
            Return m_ActiveConnectionsDate
        End Get
        Set(ByVal value As Date)
            m_ActiveConnectionsDate = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property
    Public Property IxtaVikType() As String
        Get
            Return m_IxtaVikType
        End Get
        Set(ByVal value As String)
            m_IxtaVikType = value
        End Set
    End Property
    Public Property GoEmail() As String
        Get
            Return m_GoEmail
        End Get
        Set(ByVal value As String)
            m_GoEmail = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property
    Public Property IsActive() As Integer
        Get
            Return m_IsActive
        End Get
        Set(ByVal value As Integer)
            m_IsActive = value
        End Set
    End Property
    Public Property Expires() As Date
        Get
            Return m_Expires
        End Get
        Set(ByVal value As Date)
            m_Expires = value
        End Set
    End Property
    ''' <summary>
    ''' GoUID and WebID are functions that return the keys set at construction, so they reflect
    ''' RowKey and PartitionKey even when the entity was filled by a read.
    ''' </summary>
    Friend Overloads Function GoUID() As String
        Return RowKey
    End Function
    Friend Overloads Function WebID() As String
        Return PartitionKey
    End Function
    ''' <summary>
    ''' New entities report the plan "Free" until a caller assigns another value.
    ''' </summary>
    Dim m_GoPlan As String = "Free"
    Public Property GoPlan() As String
        Get
            Return m_GoPlan
        End Get
        Set(ByVal value As String)
            m_GoPlan = value
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal value As String)
            m_FirstName = value
        End Set
    End Property

    ''' <summary>
    ''' Settings, Claims and DeedRunnerList each keep their content in a single string; the class
    ''' does no splitting or parsing, so the format belongs to whoever writes them.
    ''' </summary>
    Private m_Settings As String
    Public Property Settings() As String
        Get
            Return m_Settings
        End Get
        Set(ByVal value As String)
            m_Settings = value
        End Set
    End Property

    Private m_Created As Date

    Public Property Created() As Date
        Get
            Return m_Created
        End Get
        Set(ByVal value As Date)
            m_Created = value
        End Set
    End Property
    Private m_SecurePassword As String
    Public Property SecurePassword() As String
        Get
            Return m_SecurePassword
        End Get
        Set(ByVal value As String)
            m_SecurePassword = value
        End Set
    End Property
    Private m_Salt As String
    Public Property Salt() As String
        Get
            Return m_Salt
        End Get
        Set(ByVal value As String)
            m_Salt = value
        End Set
    End Property
    Private m_Identifier As String
    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal value As String)
            m_Identifier = value
        End Set
    End Property
    Private m_Claims As String
    Public Property Claims() As String
        Get
            Return m_Claims
        End Get
        Set(ByVal value As String)
            m_Claims = value
        End Set
    End Property
    Private m_ViewCnt As Integer
    Public Property ViewCnt() As Integer
        Get
            Return m_ViewCnt
        End Get
        Set(ByVal value As Integer)
            m_ViewCnt = value
        End Set
    End Property
    ''' <summary>
    ''' ViewLimit is stored beside ViewCnt and TotalViews, but nothing here compares them; counting
    ''' views and enforcing the limit happens outside this class.
    ''' </summary>
    Private m_ViewLimit As Integer
    Public Property ViewLimit() As Integer
        Get
            Return m_ViewLimit
        End Get
        Set(ByVal value As Integer)
            m_ViewLimit = value
        End Set
    End Property
    'TotalViews()
    Private m_TotalViews As Integer
    Public Property TotalViews() As Integer
        Get
            Return m_TotalViews
        End Get
        Set(ByVal value As Integer)
            m_TotalViews = value
        End Set
    End Property
    Private m_LastView As Integer
    Public Property LastView() As Integer
        Get
            Return m_LastView
        End Get
        Set(ByVal value As Integer)
            m_LastView = value
        End Set
    End Property
    'DeedRunner
    Private m_DeedRunnerCnt As Integer
    Public Property DeedRunnerCnt() As Integer
        Get
            Return m_DeedRunnerCnt
        End Get
        Set(ByVal value As Integer)
            m_DeedRunnerCnt = value
        End Set
    End Property
    Private m_DeedRunnerList As String
    Public Property DeedRunnerList() As String
        Get
            Return m_DeedRunnerList
        End Get
        Set(ByVal value As String)
            m_DeedRunnerList = value
        End Set
    End Property
    'User3d1, User3d2, User3d3, User3d4, User3d5
    Private m_User3d1 As String
    ''' <summary>
    ''' The five User3d and five UserZT slots are independent string properties, each mapped on its
    ''' own, so adding another slot means adding another field and property pair.
    ''' </summary>
    Public Property User3d1() As String
        Get
            Return m_User3d1
        End Get
        Set(ByVal value As String)
            m_User3d1 = value
        End Set
    End Property
    Private m_User3d2 As String
    Public Property User3d2() As String
        Get
            Return m_User3d2
        End Get
        Set(ByVal value As String)
            m_User3d2 = value
        End Set
    End Property
    Private m_User3d3 As String
    Public Property User3d3() As String
        Get
            Return m_User3d3
        End Get
        Set(ByVal value As String)
            m_User3d3 = value
        End Set
    End Property
    Private m_User3d4 As String
    Public Property User3d4() As String
        Get
            Return m_User3d4
        End Get
        Set(ByVal value As String)
            m_User3d4 = value
        End Set
    End Property
    Private m_User3d5 As String
    Public Property User3d5() As String
        Get
            Return m_User3d5
        End Get
        Set(ByVal value As String)
            m_User3d5 = value
        End Set
    End Property
    'UserZT1(), UserZT2(), UserZT3(), UserZT4(), UserZT5()
    Private m_UserZT1 As String
    Public Property UserZT1() As String
        Get
            Return m_UserZT1
        End Get
        Set(ByVal value As String)
            m_UserZT1 = value
        End Set
    End Property
    Private m_UserZT2 As String
    Public Property UserZT2() As String
        Get
            Return m_UserZT2
        End Get
        Set(ByVal value As String)
            m_UserZT2 = value
        End Set
    End Property
    Private m_UserZT3 As String
    Public Property UserZT3() As String
        Get
            Return m_UserZT3
        End Get
        Set(ByVal value As String)
            m_UserZT3 = value
        End Set
    End Property
    Private m_UserZT4 As String
    Public Property UserZT4() As String
        Get
            Return m_UserZT4
        End Get
        Set(ByVal value As String)
            m_UserZT4 = value
        End Set
    End Property
    Private m_UserZT5 As String
    Public Property UserZT5() As String
        Get
            Return m_UserZT5
        End Get
        Set(ByVal value As String)
            m_UserZT5 = value
        End Set
    End Property
End Class
