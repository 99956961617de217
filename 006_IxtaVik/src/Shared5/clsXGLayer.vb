Namespace Shared5
Public Class clsXGLayer
    Private m_XGLayerName As String
    Private m_XGLayerIndex As Integer
    Private m_XGIsGroup As Boolean
    Private m_XGChildIndex As Integer
    Private m_XGParentIndex As Integer
    Private m_XGLevel As Integer
    Private m_XGDefaultField As String

    ''' <summary>
    ''' Set only through the XGPersonalLayerPath setter, which turns it on for a non-empty path;
    ''' nothing in this class ever turns it back off.
    ''' </summary>
    Private m_XGPersonalLayer As Boolean
    Private m_XGPersonalLayerPath As String
    ''' <summary>
    ''' Held as Object, so this class never inspects it; callers cast it back to whatever layer type
    ''' they stored.
    ''' </summary>
    Private m_ARLayer As Object

    ''' <summary>
    ''' Number of filled slots in m_XGTabs; AddTab uses it both to size the array and to pick the
    ''' slot to write.
    ''' </summary>
    Private m_XGTabCnt As Integer
    ''' <summary>
    ''' Stays Nothing until the first AddTab, so XGTabs returns Nothing for a layer that has no
    ''' tabs.
    ''' </summary>
    Private m_XGTabs() As clsXGLayerTab
    Private m_XGShapeType As String
    Private m_XGDataSourceType As String
    Private m_XGPhotoPath As String
    Private m_HasXGImageLink As Boolean
    Private m_XGImageLink As String
    Private m_FeatureCount As Integer
    Private m_AllowID As Boolean    
    ''' <summary>
    ''' These two start as empty strings, so reading them before they are set gives "" rather than
    ''' Nothing, unlike the other string fields.
    ''' </summary>
    Private m_WorkspacePath As String = ""
    Private m_DataSetName As String = ""
    ''' <summary>
    ''' Per-field flag arrays that the class only stores and hands back; it never checks their
    ''' length against anything.
    ''' </summary>
    Private m_LayerFieldOn() As Boolean
    Private m_LayerGridOn() As Boolean
    Private m_FullDSN As String
    Private m_XGVisible As Boolean
    Private m_HasHyperlinks As Boolean

    ''' <summary>
    ''' Grown one slot per AddXGDomain call, and only that method changes m_XGDomainCnt, so once a
    ''' domain exists the count equals the array length.
    ''' </summary>
    Private m_XGDomains() As clsXGDomain
    Private m_XGDomainCnt As Integer = 0

    ''' <summary>
    ''' Prefix joined to the routine name in error log entries, giving for example
    ''' "clsXGLayer.Error_in_GetLayerTab".
    ''' </summary>
    Private Const MODULE_NAME As String = "clsXGLayer."

    Private m_Tag As Object = Nothing

    ''' <summary>
    ''' Free slot for caller data; nothing else in this class reads or writes it.
    ''' </summary>
    Public Property Tag() As Object
        Get        
            Return m_Tag
        End Get
        Set(ByVal Value As Object)            
            m_Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so AddXGDomain is the only place the count changes, which keeps it in step with
    ''' the domain array.
    ''' </summary>
    Public ReadOnly Property XGDomainCnt() As Integer
        Get
            XGDomainCnt = m_XGDomainCnt
        End Get
    End Property
    Public Property FullDSN() As String
        Get
            FullDSN = m_FullDSN
        End Get
        Set(ByVal Value As String)
            m_FullDSN = Value
        End Set
    End Property
    Public Property WorkspacePath() As String
        Get
            WorkspacePath = m_WorkspacePath
        End Get
        Set(ByVal Value As String)
            m_WorkspacePath = Value
        End Set
    End Property
    Public Property HasHyperlinks() As Boolean
        Get
            HasHyperlinks = m_HasHyperlinks
        End Get
        Set(ByVal Value As Boolean)
            m_HasHyperlinks = Value
        End Set
    End Property
    Public Property XGVisible() As Boolean
        Get
            XGVisible = m_XGVisible
        End Get
        Set(ByVal Value As Boolean)
            m_XGVisible = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the stored array itself, so a caller that changes its elements changes
    ''' this layer's flags too.
    ''' </summary>
    Public Property LayerGridOn() As Boolean()
        Get
            LayerGridOn = m_LayerGridOn
        End Get
        Set(ByVal Value As Boolean())
            m_LayerGridOn = Value
        End Set
    End Property
    Public Property LayerFieldOn() As Boolean()
        Get
            LayerFieldOn = m_LayerFieldOn
        End Get
        Set(ByVal Value As Boolean())
            m_LayerFieldOn = Value
        End Set
    End Property
    Public Property DataSetName() As String
        Get
            DataSetName = m_DataSetName
        End Get
        Set(ByVal Value As String)
            m_DataSetName = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the backing array, which is Nothing before the first AddTab; its length matches
    ''' TabCnt unless TabCnt has been written directly.
    ''' </summary>
    Public ReadOnly Property XGTabs() As clsXGLayerTab()
        Get
            XGTabs = m_XGTabs
        End Get
    End Property
    Public Property AllowID() As Boolean
        Get
            AllowID = m_AllowID
        End Get
        Set(ByVal Value As Boolean)
            m_AllowID = Value
        End Set
    End Property
    Public Property FeatureCount() As Integer
        Get
            FeatureCount = m_FeatureCount
        End Get
        Set(ByVal Value As Integer)
            m_FeatureCount = Value
        End Set
    End Property
    Public Property HasXGImageLink() As Boolean
        Get
            HasXGImageLink = m_HasXGImageLink
        End Get
        Set(ByVal Value As Boolean)
            m_HasXGImageLink = Value
        End Set
    End Property
    Public Property XGImageLink() As String
        Get
            XGImageLink = m_XGImageLink
        End Get
        Set(ByVal Value As String)
            m_XGImageLink = Value
        End Set
    End Property
    Public Property XGPhotoPath() As String
        Get
            XGPhotoPath = m_XGPhotoPath
        End Get
        Set(ByVal Value As String)
            m_XGPhotoPath = Value
        End Set
    End Property

    Public Property XGShapeType() As String
        Get
            XGShapeType = m_XGShapeType
        End Get
        Set(ByVal Value As String)
            m_XGShapeType = Value
        End Set
    End Property
    Public Property XGDataSourceType() As String
        Get
            XGDataSourceType = m_XGDataSourceType
        End Get
        Set(ByVal Value As String)
            m_XGDataSourceType = Value
        End Set
    End Property
    Public Property XGPersonalLayerPath() As String
        Get
            XGPersonalLayerPath = m_XGPersonalLayerPath
        End Get
        Set(ByVal Value As String)
            m_XGPersonalLayerPath = Value
            ' An empty value leaves the flag as it was, so clearing the path after setting it
            ' still leaves XGPersonalLayer True.
            If m_XGPersonalLayerPath <> "" Then m_XGPersonalLayer = True
        End Set
    End Property
    ''' <summary>
    ''' Read-only because it is derived from XGPersonalLayerPath and is only ever set by that
    ''' property's setter.
    ''' </summary>
    Public ReadOnly Property XGPersonalLayer() As Boolean
        Get
            XGPersonalLayer = m_XGPersonalLayer
        End Get
    End Property
    Public Property ARLayer() As Object
        Get
            ARLayer = m_ARLayer
        End Get
        Set(ByVal Value As Object)
            m_ARLayer = Value
        End Set
    End Property
    Public Property XGParentIndex() As Integer
        Get
            XGParentIndex = m_XGParentIndex
        End Get
        Set(ByVal Value As Integer)
            m_XGParentIndex = Value
        End Set
    End Property
    Public Property XGLevel() As Integer
        Get
            XGLevel = m_XGLevel
        End Get
        Set(ByVal Value As Integer)
            m_XGLevel = Value
        End Set
    End Property
    Public Property XGDefaultField() As String
        Get
            XGDefaultField = m_XGDefaultField
        End Get
        Set(ByVal Value As String)
            m_XGDefaultField = Value
        End Set
    End Property
    Public Property XGLayerName() As String
        Get
            XGLayerName = m_XGLayerName
        End Get
        Set(ByVal Value As String)
            m_XGLayerName = Value
        End Set
    End Property

    Public Property XGLayerIndex() As Integer
        Get
            XGLayerIndex = m_XGLayerIndex
        End Get
        Set(ByVal Value As Integer)
            m_XGLayerIndex = Value
        End Set
    End Property

    Public Property XGIsGroup() As Boolean
        Get
            XGIsGroup = m_XGIsGroup
        End Get
        Set(ByVal Value As Boolean)
            m_XGIsGroup = Value
        End Set
    End Property
    Public Property XGChildIndex() As Integer
        Get
            XGChildIndex = m_XGChildIndex
        End Get
        Set(ByVal Value As Integer)
            m_XGChildIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Appends a tab by growing the array one slot: with two tabs the count goes to 3, the array is
    ''' resized to upper bound 2 keeping slots 0 and 1, and the new tab lands in slot 2.
    ''' </summary>
    Public Sub AddTab(ByVal argTab As clsXGLayerTab)

        m_XGTabCnt = m_XGTabCnt + 1
        ' Preserve keeps the existing tabs; each call allocates a new array and copies the old one
        ' into it, so adding n tabs costs work that grows with n squared.
        ReDim Preserve m_XGTabs(m_XGTabCnt - 1)
        m_XGTabs(m_XGTabCnt - 1) = argTab

    End Sub
    ''' <summary>
    ''' Writing this moves the count without resizing m_XGTabs, which changes both the slot the next
    ''' AddTab writes to and how many slots GetLayerTabByName scans.
    ''' </summary>
    Public Property TabCnt() As Integer
        Get
            TabCnt = m_XGTabCnt
        End Get
        Set(ByVal Value As Integer)
            m_XGTabCnt = Value
        End Set
    End Property
    Public ReadOnly Property XGDomains() As clsXGDomain()
        Get
            XGDomains = m_XGDomains
        End Get
    End Property
    ''' <summary>
    ''' Creates, stores and returns a new empty domain; the caller fills it through the returned
    ''' reference, which is the same object held in the array, so FieldHasDomain sees its FieldName
    ''' once it is set.
    ''' </summary>
    Public Function AddXGDomain() As clsXGDomain
        m_XGDomainCnt = m_XGDomainCnt + 1
        ReDim Preserve m_XGDomains(m_XGDomainCnt - 1)
        m_XGDomains(m_XGDomainCnt - 1) = New clsXGDomain
        Return m_XGDomains(m_XGDomainCnt - 1)
    End Function
    ''' <summary>
    ''' Looks up a domain by field name regardless of case, so "parcel_id" matches a domain for
    ''' "PARCEL_ID"; when two domains share a name, the one added first wins.
    ''' </summary>
    Public Function FieldHasDomain(ByVal argField As String, ByRef retDomain As clsXGDomain) As Boolean
        ' With no domains the array is still Nothing, so the loop is skipped and the method falls
        ' through to report no match.
        If m_XGDomains Is Nothing = False Then
            Dim I As Integer
            For I = 0 To m_XGDomains.Length - 1
                If m_XGDomains(I).FieldName.ToUpper = argField.ToUpper Then
                    retDomain = m_XGDomains(I)
                    Return True
                End If
            Next I
        End If
        ' Cleared on a miss so the caller's variable never keeps a domain from an earlier lookup.
        retDomain = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Returns the tab at a zero-based position; an index outside the array raises an error which,
    ''' outside design mode, is logged and leaves the function returning Nothing.
    ''' </summary>
    Public Function GetLayerTab(ByVal argIndex As Integer) As clsXGLayerTab
        ' In design mode no handler is installed, so errors propagate to the caller instead of
        ' being logged here.
        If gvarErr.Design = False Then On Error GoTo Error_Handler
        ' Cleared first so that any error the handler records belongs to this call.
        gvarErr.Clear()

        Return m_XGTabs(argIndex)

        Exit Function
Error_Handler:
        With gvarErr
            ' The handler logs the error number under this routine's name, records it as the last
            ' error, then falls out of the function with its default result.
            .LogErr(.Number, MODULE_NAME & "Error_in_GetLayerTab", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Finds a tab by name regardless of case, scanning only the first m_XGTabCnt slots, and
    ''' returns the first match, or Nothing when none matches or an error is handled.
    ''' </summary>
    Public Function GetLayerTabByName(ByVal argName As String) As clsXGLayerTab
        If gvarErr.Design = False Then On Error GoTo Error_Handler
        gvarErr.Clear()

        ' Default result, so running off the end of the loop without a match returns Nothing.
        GetLayerTabByName = Nothing

        Dim I As Integer

        ' With no tabs the count is 0, so the loop body never runs and the array, still Nothing,
        ' is never touched.
        For I = 0 To m_XGTabCnt - 1
            If UCase(m_XGTabs(I).TabName) = UCase(argName) Then
                Return m_XGTabs(I)
            End If
        Next I

        ' Reached only when no tab matched; it returns the Nothing set above and keeps a normal
        ' exit from falling into the handler.
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_GetLayerTabByName", 0)
            .SetLastError(.Number)
        End With
    End Function
End Class


''' <summary>
''' Plain holder of per-tab settings with no logic of its own; clsXGLayer keeps these in the order
''' they were added and finds them by position or by TabName.
''' </summary>
Public Class clsXGLayerTab
    Private m_TabName As String
    Private m_TabConnection As String
    Private m_TabTable As String    
    Private m_TabTableField As String
    Private m_TabShpField As String
    Private m_TabUpdate As Boolean
    Private m_TabOrder As Integer
    Private m_TabImagePath As String
    Private m_TabDefaultField As String
    Private m_AllowAdd As Boolean
    Private m_AllowDelete As Boolean
    ''' <summary>
    ''' Separate from the owning layer's LayerFieldOn and LayerGridOn arrays; nothing in this code
    ''' keeps the two in step.
    ''' </summary>
    Private m_LayerFieldOn() As Boolean
    Private m_LayerGridOn() As Boolean
    ''' <summary>
    ''' These four start with defaults, so unset strings read as "" and IsFeatureClass as False,
    ''' while the string fields above read as Nothing until set.
    ''' </summary>
    Private m_KeyAddField As String = ""
    Private m_KeyAddFieldValue As String = ""
    Private m_IsFeatureClass As Boolean = False
    Private m_ShpIndexTable As String = ""

    Public Property IsFeatureClass() As Boolean
        Get
            IsFeatureClass = m_IsFeatureClass
        End Get
        Set(ByVal Value As Boolean)
            m_IsFeatureClass = Value
        End Set
    End Property
    Public Property ShpIndexTable() As String
        Get
            ShpIndexTable = m_ShpIndexTable
        End Get
        Set(ByVal Value As String)
            m_ShpIndexTable = Value
        End Set
    End Property

    Public Property KeyAddField() As String
        Get
            KeyAddField = m_KeyAddField
        End Get
        Set(ByVal Value As String)
            m_KeyAddField = Value
        End Set
    End Property
    Public Property KeyAddFieldValue() As String
        Get
            KeyAddFieldValue = m_KeyAddFieldValue
        End Get
        Set(ByVal Value As String)
            m_KeyAddFieldValue = Value
        End Set
    End Property
    Public Property LayerGridOn() As Boolean()
        Get
            LayerGridOn = m_LayerGridOn
        End Get
        Set(ByVal Value As Boolean())
            m_LayerGridOn = Value
        End Set
    End Property
    Public Property LayerFieldOn() As Boolean()
        Get
            LayerFieldOn = m_LayerFieldOn
        End Get
        Set(ByVal Value As Boolean())
            m_LayerFieldOn = Value
        End Set
    End Property
    Public Property AllowAdd() As Boolean
        Get
            AllowAdd = m_AllowAdd
        End Get
        Set(ByVal Value As Boolean)
            m_AllowAdd = Value
        End Set
    End Property
    Public Property AllowDelete() As Boolean
        Get
            AllowDelete = m_AllowDelete
        End Get
        Set(ByVal Value As Boolean)
            m_AllowDelete = Value
        End Set
    End Property
    Public Property TabDefaultField() As String
        Get
            TabDefaultField = m_TabDefaultField
        End Get
        Set(ByVal Value As String)
            m_TabDefaultField = Value
        End Set
    End Property
    Public Property TabName() As String
        Get
            TabName = m_TabName
        End Get
        Set(ByVal Value As String)
            m_TabName = Value
        End Set
    End Property
    Public Property TabConnection() As String
        Get
            TabConnection = m_TabConnection
        End Get
        Set(ByVal Value As String)
            m_TabConnection = Value
        End Set
    End Property
    Public Property TabTable() As String        
        Get
            TabTable = m_TabTable
        End Get
        Set(ByVal Value As String)
            m_TabTable = Value
        End Set
    End Property
    Public Property TabTableField() As String
        Get
            TabTableField = m_TabTableField
        End Get
        Set(ByVal Value As String)
            m_TabTableField = Value
        End Set
    End Property
    Public Property TabShpField() As String
        Get
            TabShpField = m_TabShpField
        End Get
        Set(ByVal Value As String)
            m_TabShpField = Value
        End Set
    End Property
    Public Property TabUpdate() As Boolean
        Get
            TabUpdate = m_TabUpdate
        End Get
        Set(ByVal Value As Boolean)
            m_TabUpdate = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored only; GetLayerTab indexes by position in the layer's array, not by this value, so
    ''' tabs added out of order are not re-sorted.
    ''' </summary>
    Public Property TabOrder() As Integer
        Get
            TabOrder = m_TabOrder
        End Get
        Set(ByVal Value As Integer)
            m_TabOrder = Value
        End Set
    End Property
    Public Property TabImagePath() As String
        Get
            TabImagePath = m_TabImagePath
        End Get
        Set(ByVal Value As String)
            m_TabImagePath = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds a selection tool's settings plus a list of layer names, grown one name at a time by
''' AddReturnLayer and checked by IsValidToolLayer.
''' </summary>
Public Class clsXGSelectTool
    Private m_XGToolID As Integer
    Private m_XGToolName As String
    Private m_XGMethod As String
    Private m_XGBuffer As Double
    Private m_XGFeatureLayer As String
    ''' <summary>
    ''' Nothing until the first AddReturnLayer; m_XGReturnLayersCnt counts the filled slots.
    ''' </summary>
    Private m_XGReturnLayers() As String
    Private m_XGReturnLayersCnt As Integer

    Private Const MODULE_NAME As String = "clsXGSelectTool."

    Public Property XGFeatureLayer() As String
        Get
            XGFeatureLayer = m_XGFeatureLayer
        End Get
        Set(ByVal Value As String)
            m_XGFeatureLayer = Value
        End Set
    End Property
    Public Property XGToolID() As Integer
        Get
            XGToolID = m_XGToolID
        End Get
        Set(ByVal Value As Integer)
            m_XGToolID = Value
        End Set
    End Property
    Public Property XGToolName() As String
        Get
            XGToolName = m_XGToolName
        End Get
        Set(ByVal Value As String)
            m_XGToolName = Value
        End Set
    End Property
    Public Property XGMethod() As String
        Get
            XGMethod = m_XGMethod
        End Get
        Set(ByVal Value As String)
            m_XGMethod = Value
        End Set
    End Property
    Public Property XGBuffer() As Double
        Get
            XGBuffer = m_XGBuffer
        End Get
        Set(ByVal Value As Double)
            m_XGBuffer = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the backing array itself, which is Nothing before any layer name is added.
    ''' </summary>
    Public ReadOnly Property XGReturnLayers() As String()
        Get
            XGReturnLayers = m_XGReturnLayers
        End Get
    End Property
    ''' <summary>
    ''' True when the list holds argName in any case, or holds the exact entry "ALL", which admits
    ''' every name; with {"Roads","ALL"} any name passes, while an entry "all" only matches a layer
    ''' named All.
    ''' </summary>
    Public Function IsValidToolLayer(ByVal argName As String) As Boolean
        If gvarErr.Design = False Then On Error GoTo Error_Handler
        gvarErr.Clear()

        Dim I As Integer

        ' With no return layers the array is Nothing and reading Length raises an error; outside
        ' design mode the handler logs it and the function returns False.
        For I = 0 To m_XGReturnLayers.Length - 1
            ' Checked before the name test so that "ALL" anywhere in the list accepts the name as
            ' soon as the loop reaches it.
            If m_XGReturnLayers(I) = "ALL" Then Return True
            If UCase(m_XGReturnLayers(I)) = UCase(argName) Then Return True
        Next I

        ' Reached when no entry matched; the function then returns its default False.
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_IsValidToolLayer", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Appends a name using the same grow-by-one pattern as AddTab; duplicates are kept, which does
    ''' not change IsValidToolLayer's result.
    ''' </summary>
    Public Sub AddReturnLayer(ByVal argLayer As String)
        If gvarErr.Design = False Then On Error GoTo Error_Handler
        gvarErr.Clear()

        ' On the first call the count goes from 0 to 1, the array is created with upper bound 0,
        ' and the name is stored in slot 0.
        m_XGReturnLayersCnt = m_XGReturnLayersCnt + 1
        ReDim Preserve m_XGReturnLayers(m_XGReturnLayersCnt - 1)
        m_XGReturnLayers(m_XGReturnLayersCnt - 1) = argLayer

        Exit Sub
Error_Handler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_AddReturnLayer", 0)
            .SetLastError(.Number)
        End With
    End Sub
End Class
End Namespace
