' Describes one point cloud as an Azure table storage entity. The inherited PartitionKey holds the
' account and RowKey holds a GUID, and every other value is a public read/write property over a
' private field. The table service client reads and writes these properties by name, so each one
' maps to a column of the same name. Coordinates, bounds and the count are held as text, so
' callers must format and parse them themselves, because the class checks nothing. Only the
' Boolean flags and meta_date are typed, and they start at False and Date.MinValue until assigned.
Option Explicit On
Option Strict On

Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

''' <summary>
''' Inheriting TableServiceEntity supplies PartitionKey, RowKey and Timestamp, which identify each
''' row and carry its server timestamp.
''' </summary>
Public Class PointCloud
    Inherits TableServiceEntity

    ''' <summary>
    ''' The count is held as a string, so an empty or non-numeric value is stored as given and must
    ''' be parsed before any arithmetic.
    ''' </summary>
    Private m_Count As String
    Private m_Workspace As String
    Private m_Project As String
    Private m_Name As String
    Private m_Group As String
    Private m_Reference As String
    Private m_Description As String
    Private m_Source As String
    Private m_Projection As String
    Private m_User1 As String
    Private m_User2 As String
    Private m_Created As String
    Private m_Createdby As String
    ''' <summary>
    ''' Latitude and longitude are free text with no range or format check; for example, "-33.9" and
    ''' "151.2" are kept exactly as typed.
    ''' </summary>
    Private m_Latitude As String
    Private m_Longitude As String
    ''' <summary>
    ''' These are the bounding box extremes as text. Nothing enforces Minx &lt;= Maxx and the like,
    ''' and compared as strings "10" sorts before "9", so convert them to numbers first.
    ''' </summary>
    Private m_Minx As String
    Private m_Miny As String
    Private m_Maxx As String
    Private m_Maxy As String
    Private m_Maxz As String
    Private m_Minz As String
    ''' <summary>
    ''' These are publication and map flags, and an entity built by either constructor starts with
    ''' all four False.
    ''' </summary>
    Private m_Pub3dViewer As Boolean
    Private m_Pub3dMedia As Boolean
    Private m_SceneMap As Boolean
    Private m_hasMap As Boolean
    ''' <summary>
    ''' Left unassigned, this is Date.MinValue, which lies before the earliest date table storage
    ''' accepts (1601), so set it before inserting or updating the entity.
    ''' </summary>
    Private m_meta_date As Date
    ''' <summary>
    ''' The remaining meta_ fields are plain text with no required format, and any of them may be
    ''' Nothing because no constructor assigns them.
    ''' </summary>
    Private m_meta_by As String
    Private m_meta_method As String
    Private m_meta_details As String
    Private m_meta_id As String
    Private m_meta_client As String
    Private m_meta_hor As String
    Private m_meta_vert As String
    Private m_meta_notes As String

    ''' <summary>
    ''' The table service client creates an instance through this constructor before filling it from
    ''' a stored row, so it must stay public; the keys remain unset until the row supplies them.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' argAccount becomes the partition, so every cloud of one account shares a partition and can
    ''' be queried together. argGUID becomes the row key and must be unique within that account.
    ''' </summary>
    Sub New(ByVal argAccount As String, ByVal argGUID As String)
        Me.PartitionKey = argAccount
        Me.RowKey = argGUID
    End Sub

    ''' <summary>
    ''' Each property name is the stored column name, so renaming a property or changing its type
    ''' means rows written under the old definition no longer fill it.
    ''' </summary>
    Public Property Count As String
        Get
            Return m_Count
        End Get
        Set(value As String)
            m_Count = value
        End Set
    End Property

    Public Property Workspace As String
        Get
            Return m_Workspace
        End Get
        Set(value As String)
            m_Workspace = value
        End Set
    End Property

    Public Property Project As String
        Get
            Return m_Project
        End Get
        Set(value As String)
            m_Project = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            m_Name = value
        End Set
    End Property

    Public Property Group As String
        Get
            Return m_Group
        End Get
        Set(value As String)
            m_Group = value
        End Set
    End Property

    Public Property Reference As String
        Get
            Return m_Reference
        End Get
        Set(value As String)
            m_Reference = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property

    Public Property Source As String
        Get
            Return m_Source
        End Get
        Set(value As String)
            m_Source = value
        End Set
    End Property

    Public Property Projection As String
        Get
            Return m_Projection
        End Get
        Set(value As String)
            m_Projection = value
        End Set
    End Property

    Public Property User1 As String
        Get
            Return m_User1
        End Get
        Set(value As String)
            m_User1 = value
        End Set
    End Property

    Public Property User2 As String
        Get
            Return m_User2
        End Get
        Set(value As String)
            m_User2 = value
        End Set
    End Property

    Public Property Created As String
        Get
            Return m_Created
        End Get
        Set(value As String)
            m_Created = value
        End Set
    End Property

    Public Property Createdby As String
        Get
            Return m_Createdby
        End Get
        Set(value As String)
            m_Createdby = value
        End Set
    End Property

    Public Property Latitude As String
        Get
            Return m_Latitude
        End Get
        Set(value As String)
            m_Latitude = value
        End Set
    End Property

    Public Property Longitude As String
        Get
            Return m_Longitude
        End Get
        Set(value As String)
            m_Longitude = value
        End Set
    End Property

    Public Property Minx As String
        Get
            Return m_Minx
        End Get
        Set(value As String)
            m_Minx = value
        End Set
    End Property

    Public Property Miny As String
        Get
            Return m_Miny
        End Get
        Set(value As String)
            m_Miny = value
        End Set
    End Property

    Public Property Maxx As String
        Get
            Return m_Maxx
        End Get
        Set(value As String)
            m_Maxx = value
        End Set
    End Property

    Public Property Maxy As String
        Get
            Return m_Maxy
        End Get
        Set(value As String)
            m_Maxy = value
        End Set
    End Property

    Public Property Maxz As String
        Get
            Return m_Maxz
        End Get
        Set(value As String)
            m_Maxz = value
        End Set
    End Property

    Public Property Minz As String
        Get
            Return m_Minz
        End Get
        Set(value As String)
            m_Minz = value
        End Set
    End Property

    ''' <summary>
    ''' These flags are plain stored values, and nothing here links Pub3dViewer, Pub3dMedia,
    ''' SceneMap and hasMap to each other.
    ''' </summary>
    Public Property Pub3dViewer As Boolean
        Get
            Return m_Pub3dViewer
        End Get
        Set(value As Boolean)
            m_Pub3dViewer = value
        End Set
    End Property

    Public Property Pub3dMedia As Boolean
        Get
            Return m_Pub3dMedia
        End Get
        Set(value As Boolean)
            m_Pub3dMedia = value
        End Set
    End Property

    Public Property SceneMap As Boolean
        Get
            Return m_SceneMap
        End Get
        Set(value As Boolean)
            m_SceneMap = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case name is used as is for the stored column, so keep its casing if the property
    ''' is touched.
    ''' </summary>
    Public Property hasMap As Boolean
        Get
            Return m_hasMap
        End Get
        Set(value As Boolean)
            m_hasMap = value
        End Set
    End Property

    ''' <summary>
    ''' This is stored as a date column rather than text, so queries that compare it order values
    ''' chronologically, unlike Created.
    ''' </summary>
    Public Property meta_date As Date
        Get
            Return m_meta_date
        End Get
        Set(value As Date)
            m_meta_date = value
        End Set
    End Property

    Public Property meta_by As String
        Get
            Return m_meta_by
        End Get
        Set(value As String)
            m_meta_by = value
        End Set
    End Property

    Public Property meta_method As String
        Get
            Return m_meta_method
        End Get
        Set(value As String)
            m_meta_method = value
        End Set
    End Property

    Public Property meta_details As String
        Get
            Return m_meta_details
        End Get
        Set(value As String)
            m_meta_details = value
        End Set
    End Property

    Public Property meta_id As String
        Get
            Return m_meta_id
        End Get
        Set(value As String)
            m_meta_id = value
        End Set
    End Property

    Public Property meta_client As String
        Get
            Return m_meta_client
        End Get
        Set(value As String)
            m_meta_client = value
        End Set
    End Property

    ''' <summary>
    ''' meta_hor and meta_vert are separate strings, and nothing ties them to Projection or checks
    ''' their content.
    ''' </summary>
    Public Property meta_hor As String
        Get
            Return m_meta_hor
        End Get
        Set(value As String)
            m_meta_hor = value
        End Set
    End Property

    Public Property meta_vert As String
        Get
            Return m_meta_vert
        End Get
        Set(value As String)
            m_meta_vert = value
        End Set
    End Property

    Public Property meta_notes As String
        Get
            Return m_meta_notes
        End Get
        Set(value As String)
            m_meta_notes = value
        End Set
    End Property
End Class
