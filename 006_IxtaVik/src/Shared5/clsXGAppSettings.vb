' Holds one configuration entry as a set of read-write properties with no validation. Each getter
' returns its backing field and each setter stores the given value unchanged, so an entry reflects
' whatever was last assigned. clsXGApplication creates these entries through its Add methods,
' keeps them in its table, sync-table, tool, custom-tool and report arrays, and returns each new
' entry so the caller can fill it in.
Namespace Shared5
Public Class clsXGAppSettings

#Region "Class Level Private Variables"

    ''' <summary>
    ''' Text fields start as empty strings rather than Nothing, so a new entry can be compared or
    ''' concatenated without a null check until a caller assigns Nothing.
    ''' </summary>
    Private m_XGOption As String = ""
    Private m_XGValue As String = ""
    Private m_XGAlias As String = ""
    Private m_XGLayer As String = ""
    Private m_EditForm As String = ""
    Private m_AddForm As String = ""
    Private m_AddField As String = ""
    Private m_AddFieldValue As String = ""
    ''' <summary>
    ''' The permission flags start False, so a new entry allows no add, update or delete until a
    ''' caller sets them.
    ''' </summary>
    Private m_AllowAdd As Boolean = False
    Private m_AllowUpdate As Boolean = False
    Private m_AllowDelete As Boolean = False
    Private m_AppID As Integer = 0
    Private m_XGType As String = ""
    ''' <summary>
    ''' These two have no initializer, but Boolean fields default to False, so they start like the
    ''' explicit ones.
    ''' </summary>
    Private m_TableView As Boolean
    Private m_TableTool As Boolean
    ''' <summary>
    ''' This is the only text field with a non-empty default: a new entry shows default.png until a
    ''' caller replaces it.
    ''' </summary>
    Private m_Icon As String = "default.png"
    Private m_ESRIDataSet As String = ""
    ''' <summary>
    ''' Object-typed fields start as Nothing and accept any value; callers must cast what they read
    ''' back to the type they stored.
    ''' </summary>
    Private m_XGTab As Object = Nothing
    Private m_LayerMatch As Boolean = False
    Private m_SearchString As String = ""
    Private m_Tag As Object = Nothing
    ''' <summary>
    ''' The four process slots work like XGTab and Tag: untyped, unchecked on set, and Nothing until
    ''' assigned.
    ''' </summary>
    Private m_AddProcess As Object = Nothing
    Private m_EditProcess As Object = Nothing
    Private m_ReportProcess As Object = Nothing
    Private m_CustomProcess As Object = Nothing

#End Region

#Region "Public Property Declarations"
    ''' <summary>
    ''' The setter keeps the reference it is given, so for a reference-type value the caller and
    ''' this entry share the same object.
    ''' </summary>
    Public Property CustomProcess() As Object
        Get
            Return m_CustomProcess
        End Get
        Set(ByVal value As Object)
            m_CustomProcess = value
        End Set
    End Property
    Public Property EditProcess() As Object
        Get
            Return m_EditProcess
        End Get
        Set(ByVal value As Object)
            m_EditProcess = value
        End Set
    End Property
    Public Property ReportProcess() As Object
        Get
            Return m_ReportProcess
        End Get
        Set(ByVal value As Object)
            m_ReportProcess = value
        End Set
    End Property
    Public Property AddProcess() As Object
        Get
            Return m_AddProcess
        End Get
        Set(ByVal value As Object)
            m_AddProcess = value
        End Set
    End Property
    Public Property Tag() As Object
        Get
            Return m_Tag
        End Get
        Set(ByVal value As Object)
            m_Tag = value
        End Set
    End Property
    Public Property SearchString() As String
        Get
            Return m_SearchString
        End Get
        Set(ByVal value As String)
            m_SearchString = value
        End Set
    End Property
    Public Property ESRIDataSet() As String
        Get
            Return m_ESRIDataSet
        End Get
        Set(ByVal value As String)
            m_ESRIDataSet = value
        End Set
    End Property
    ''' <summary>
    ''' Accepts any string, including Nothing, which replaces the default.png default.
    ''' </summary>
    Public Property Icon() As String
        Get
            Return m_Icon
        End Get
        Set(ByVal value As String)
            m_Icon = value
        End Set
    End Property
    Public Property XGTab() As Object
        Get
            Return m_XGTab
        End Get
        Set(ByVal value As Object)
            m_XGTab = value
        End Set
    End Property
    Public Property XGType() As String
        Get
            Return m_XGType
        End Get
        Set(ByVal value As String)
            m_XGType = value
        End Set
    End Property
    Public Property XGOption() As String
        Get
            Return m_XGOption
        End Get
        Set(ByVal value As String)
            m_XGOption = value
        End Set
    End Property
    Public Property XGValue() As String
        Get
            Return m_XGValue
        End Get
        Set(ByVal value As String)
            m_XGValue = value
        End Set
    End Property
    Public Property XGAlias() As String
        Get
            Return m_XGAlias
        End Get
        Set(ByVal value As String)
            m_XGAlias = value
        End Set
    End Property
    Public Property XGLayer() As String
        Get
            Return m_XGLayer
        End Get
        Set(ByVal value As String)
            m_XGLayer = value
        End Set
    End Property
    Public Property AddForm() As String
        Get
            Return m_AddForm
        End Get
        Set(ByVal value As String)
            m_AddForm = value
        End Set
    End Property
    Public Property EditForm() As String
        Get
            Return m_EditForm
        End Get
        Set(ByVal value As String)
            m_EditForm = value
        End Set
    End Property
    Public Property AddField() As String
        Get
            Return m_AddField
        End Get
        Set(ByVal value As String)
            m_AddField = value
        End Set
    End Property
    Public Property AddFieldValue() As String
        Get
            Return m_AddFieldValue
        End Get
        Set(ByVal value As String)
            m_AddFieldValue = value
        End Set
    End Property
    ''' <summary>
    ''' No range check is made; the value stays 0 until set.
    ''' </summary>
    Public Property AppID() As Integer
        Get
            Return m_AppID
        End Get
        Set(ByVal value As Integer)
            m_AppID = value
        End Set
    End Property
    Public Property LayerMatch() As Boolean
        Get
            Return m_LayerMatch
        End Get
        Set(ByVal value As Boolean)
            m_LayerMatch = value
        End Set
    End Property
    Public Property TableTool() As Boolean
        Get
            Return m_TableTool
        End Get
        Set(ByVal value As Boolean)
            m_TableTool = value
        End Set
    End Property
    Public Property TableView() As Boolean
        Get
            Return m_TableView
        End Get
        Set(ByVal value As Boolean)
            m_TableView = value
        End Set
    End Property
    ''' <summary>
    ''' These flags are only stored here; nothing in this class checks them before any action.
    ''' </summary>
    Public Property AllowAdd() As Boolean
        Get
            Return m_AllowAdd
        End Get
        Set(ByVal value As Boolean)
            m_AllowAdd = value
        End Set
    End Property
    Public Property AllowUpdate() As Boolean
        Get
            Return m_AllowUpdate
        End Get
        Set(ByVal value As Boolean)
            m_AllowUpdate = value
        End Set
    End Property
    Public Property AllowDelete() As Boolean
        Get
            Return m_AllowDelete
        End Get
        Set(ByVal value As Boolean)
            m_AllowDelete = value
        End Set
    End Property

#End Region

End Class
End Namespace
