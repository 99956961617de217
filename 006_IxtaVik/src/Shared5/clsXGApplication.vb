' Holds one application's configuration: connection and path strings, a version, tool switches,
' and five growable arrays of clsXGAppSettings entries for tables, sync tables, tools, custom
' tools and reports. The arrays are exposed read-only. Callers grow them through the Add methods,
' which enlarge the array by one with ReDim Preserve and return the new blank entry to be filled
' in. Callers shrink them through the Remove*byIndex methods, which rebuild the array without one
' position. All five array pairs share the same logic, and every array is Nothing until its first
' add.
Namespace Shared5
Public Class clsXGApplication

#Region "Class Level Declarations"

    Private m_Connection As String = ""
    Private m_DBPath As String = ""
    ''' <summary>
    ''' Version starts as the text "0", not as an empty string.
    ''' </summary>
    Private m_Version As String = "0"
    Private m_AppName As String = ""
    Private m_AppType As String = ""
    ''' <summary>
    ''' Each array field stays Nothing until its first Add, so its read-only property returns
    ''' Nothing, not an empty array, before that.
    ''' </summary>
    Private m_Tables() As clsXGAppSettings
    Private m_SyncTables() As clsXGAppSettings
    Private m_Tools() As clsXGAppSettings
    Private m_CustomTools() As clsXGAppSettings
    Private m_Reports() As clsXGAppSettings
    Private m_AppDB As String = ""
    Private m_UidPwd As String = ""
    Private m_MediaManagerImport As Boolean = False
    Private m_CopyDB As Boolean = False
    Private m_XGProTools As Boolean = False
    Private m_EditTool As Boolean = False
    Private m_IdTool As Boolean = False
    Private m_MoveTool As Boolean = False
    Private m_HighlightTool As Boolean = False
    Private m_GSSFile As String = ""
    Private m_MediaLink As String = ""
    Private m_Analyzer As Boolean = False

#End Region

#Region "Public Property Declarations"

    Public Property MediaLink() As String
        Get
            Return m_MediaLink
        End Get
        Set(ByVal value As String)
            m_MediaLink = value
        End Set
    End Property
    Public Property GSSFile() As String
        Get
            Return m_GSSFile
        End Get
        Set(ByVal value As String)
            m_GSSFile = value
        End Set
    End Property
    Public Property EditTool() As Boolean
        Get
            Return m_EditTool
        End Get
        Set(ByVal value As Boolean)
            m_EditTool = value
        End Set
    End Property
    Public Property MoveTool() As Boolean
        Get
            Return m_MoveTool
        End Get
        Set(ByVal value As Boolean)
            m_MoveTool = value
        End Set
    End Property
    Public Property IdTool() As Boolean
        Get
            Return m_IdTool
        End Get
        Set(ByVal value As Boolean)
            m_IdTool = value
        End Set
    End Property
    Public Property HighlightTool() As Boolean
        Get
            Return m_HighlightTool
        End Get
        Set(ByVal value As Boolean)
            m_HighlightTool = value
        End Set
    End Property
    Public Property XGProTools() As Boolean
        Get
            Return m_XGProTools
        End Get
        Set(ByVal value As Boolean)
            m_XGProTools = value
        End Set
    End Property
    Public Property Analyzer() As Boolean
        Get
            Return m_Analyzer
        End Get
        Set(ByVal value As Boolean)
            m_Analyzer = value
        End Set
    End Property
    Public Property CopyDB() As Boolean
        Get
            Return m_CopyDB
        End Get
        Set(ByVal value As Boolean)
            m_CopyDB = value
        End Set
    End Property
    Public Property MediaManagerImport() As Boolean
        Get
            Return m_MediaManagerImport
        End Get
        Set(ByVal value As Boolean)
            m_MediaManagerImport = value
        End Set
    End Property
    Public Property UidPwd() As String
        Get
            Return m_UidPwd
        End Get
        Set(ByVal value As String)
            m_UidPwd = value
        End Set
    End Property
    Public Property AppDB() As String
        Get
            Return m_AppDB
        End Get
        Set(ByVal value As String)
            m_AppDB = value
        End Set
    End Property
    Public Property DBPath() As String
        Get
            Return m_DBPath
        End Get
        Set(ByVal value As String)
            m_DBPath = value
        End Set
    End Property
    Public Property Version() As String
        Get
            Return m_Version
        End Get
        Set(ByVal value As String)
            m_Version = value
        End Set
    End Property
    Public Property Connection() As String
        Get
            Return m_Connection
        End Get
        Set(ByVal value As String)
            m_Connection = value
        End Set
    End Property
    Public Property AppName() As String
        Get
            Return m_AppName
        End Get
        Set(ByVal value As String)
            m_AppName = value
        End Set
    End Property
    Public Property AppType() As String
        Get
            Return m_AppType
        End Get
        Set(ByVal value As String)
            m_AppType = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the internal array itself: a caller can change its elements in place, but the
    ''' reference goes stale after the next Add or Remove, because ReDim Preserve and the rebuild
    ''' both put a new array in the field.
    ''' </summary>
    Public ReadOnly Property Tables() As clsXGAppSettings()
        Get
            Return m_Tables
        End Get
    End Property
    Public ReadOnly Property Reports() As clsXGAppSettings()
        Get
            Return m_Reports
        End Get
    End Property
    Public ReadOnly Property SyncTables() As clsXGAppSettings()
        Get
            Return m_SyncTables
        End Get
    End Property
    Public ReadOnly Property CustomTools() As clsXGAppSettings()
        Get
            Return m_CustomTools
        End Get
    End Property
    Public ReadOnly Property Tools() As clsXGAppSettings()
        Get
            Return m_Tools
        End Get
    End Property

#End Region

#Region "Tables "
    ''' <summary>
    ''' Copies every element except position argIndex into a new array, growing it one slot per kept
    ''' element. With 3 tables and argIndex 1, elements 0 and 2 are kept, Y ends at 2, and the
    ''' result has length 2. An out-of-range index keeps all 3. Removing the only element leaves
    ''' tmpTables as Nothing, so Tables goes back to Nothing rather than becoming an empty array.
    ''' </summary>
    Public Sub RemoveTablebyIndex(ByVal argIndex As Integer)
        Dim x As Integer
        Dim Y As Integer
        Dim tmpTables() As clsXGAppSettings
        ' If m_Tables is Nothing, reading Length throws and the catch swallows it, so the call
        ' changes nothing.
        Try
            tmpTables = Nothing
            For x = 0 To m_Tables.Length - 1
                If Not argIndex = x Then
                    ' Y counts the elements kept so far and also gives the next free slot, Y - 1.
                    Y = Y + 1
                    ReDim Preserve tmpTables(Y - 1)
                    tmpTables(Y - 1) = m_Tables(x)
                End If
            Next
            ' The field is assigned only after the loop completes, so a failure during the copy
            ' leaves the original array in place.
            m_Tables = tmpTables
        Catch ex As Exception
            'Don't care if this fails...
        End Try
    End Sub
    ''' <summary>
    ''' Appends a fresh entry. Each call copies all existing references into an array one larger, so
    ''' with 2 tables the new entry lands at index 2 and the length becomes 3.
    ''' </summary>
    Public Function AddTable() As clsXGAppSettings
        Dim intSize As Integer
        Dim tmpTable As New clsXGAppSettings
        ' A Nothing array counts as size 0, so the first call creates a one-element array holding
        ' the new entry at index 0.
        If m_Tables Is Nothing Then
            intSize = 0
        Else
            intSize = m_Tables.Length
        End If
        intSize = intSize + 1
        ReDim Preserve m_Tables(intSize - 1)
        m_Tables(intSize - 1) = tmpTable
        ' Returns the stored instance itself, so properties set on the result show up in Tables.
        Return tmpTable
    End Function
#End Region

#Region "Custom Tools "
    ''' <summary>
    ''' Same removal as for tables, applied to m_CustomTools: out-of-range indexes keep everything,
    ''' and removing the last element resets the field to Nothing.
    ''' </summary>
    Public Sub RemoveCustomToolbyIndex(ByVal argIndex As Integer)
        Dim x As Integer
        Dim Y As Integer
        Dim tmpTables() As clsXGAppSettings
        Try
            tmpTables = Nothing
            For x = 0 To m_CustomTools.Length - 1
                If Not argIndex = x Then
                    Y = Y + 1
                    ReDim Preserve tmpTables(Y - 1)
                    tmpTables(Y - 1) = m_CustomTools(x)
                End If
            Next
            ' Assigned only after the loop finishes; a Nothing m_CustomTools throws earlier and is
            ' ignored.
            m_CustomTools = tmpTables
        Catch ex As Exception
            'Don't care if this fails...
        End Try
    End Sub
    ''' <summary>
    ''' Same append as for tables: a Nothing array counts as 0, and the returned entry is the one
    ''' stored in CustomTools.
    ''' </summary>
    Public Function AddCustomTool() As clsXGAppSettings
        Dim intSize As Integer
        Dim tmpTable As New clsXGAppSettings
        If m_CustomTools Is Nothing Then
            intSize = 0
        Else
            intSize = m_CustomTools.Length
        End If
        intSize = intSize + 1
        ReDim Preserve m_CustomTools(intSize - 1)
        m_CustomTools(intSize - 1) = tmpTable
        Return tmpTable
    End Function
#End Region

#Region "Tools "
    ''' <summary>
    ''' Removal over m_Tools, following the same rules as the table version, including the silent
    ''' no-op when the array is Nothing.
    ''' </summary>
    Public Sub RemoveToolbyIndex(ByVal argIndex As Integer)
        Dim x As Integer
        Dim Y As Integer
        Dim tmpTables() As clsXGAppSettings
        Try
            tmpTables = Nothing
            For x = 0 To m_Tools.Length - 1
                If Not argIndex = x Then
                    Y = Y + 1
                    ReDim Preserve tmpTables(Y - 1)
                    tmpTables(Y - 1) = m_Tools(x)
                End If
            Next
            m_Tools = tmpTables
        Catch ex As Exception
            'Don't care if this fails...
        End Try
    End Sub
    ''' <summary>
    ''' Grows m_Tools by one and returns the new entry; the first call creates the array.
    ''' </summary>
    Public Function AddTool() As clsXGAppSettings
        Dim intSize As Integer
        Dim tmpTable As New clsXGAppSettings
        If m_Tools Is Nothing Then
            intSize = 0
        Else
            intSize = m_Tools.Length
        End If
        intSize = intSize + 1
        ReDim Preserve m_Tools(intSize - 1)
        m_Tools(intSize - 1) = tmpTable
        Return tmpTable
    End Function
#End Region

#Region "Reports "
    ''' <summary>
    ''' Removal over m_Reports; with 2 reports and argIndex 0, only element 1 is kept, at index 0.
    ''' </summary>
    Public Sub RemoveReportbyIndex(ByVal argIndex As Integer)
        Dim x As Integer
        Dim Y As Integer
        Dim tmpTables() As clsXGAppSettings
        Try
            tmpTables = Nothing
            For x = 0 To m_Reports.Length - 1
                If Not argIndex = x Then
                    Y = Y + 1
                    ReDim Preserve tmpTables(Y - 1)
                    tmpTables(Y - 1) = m_Reports(x)
                End If
            Next
            m_Reports = tmpTables
        Catch ex As Exception
            'Don't care if this fails...
        End Try
    End Sub
    ''' <summary>
    ''' Appends to m_Reports the same way as the other Add methods, returning the stored entry for
    ''' the caller to fill in.
    ''' </summary>
    Public Function AddReport() As clsXGAppSettings
        Dim intSize As Integer
        Dim tmpTable As New clsXGAppSettings
        If m_Reports Is Nothing Then
            intSize = 0
        Else
            intSize = m_Reports.Length
        End If
        intSize = intSize + 1
        ReDim Preserve m_Reports(intSize - 1)
        m_Reports(intSize - 1) = tmpTable
        Return tmpTable
    End Function

#End Region

#Region "SyncTables "
    ''' <summary>
    ''' Removal over m_SyncTables, following the same rules: Nothing is ignored, an unmatched index
    ''' keeps everything, and removing the sole element leaves Nothing.
    ''' </summary>
    Public Sub RemoveSyncTablebyIndex(ByVal argIndex As Integer)
        Dim x As Integer
        Dim Y As Integer
        Dim tmpTables() As clsXGAppSettings
        Try
            tmpTables = Nothing
            For x = 0 To m_SyncTables.Length - 1
                If Not argIndex = x Then
                    Y = Y + 1
                    ReDim Preserve tmpTables(Y - 1)
                    tmpTables(Y - 1) = m_SyncTables(x)
                End If
            Next
            m_SyncTables = tmpTables
        Catch ex As Exception
            'Don't care if this fails...
        End Try
    End Sub
    ''' <summary>
    ''' Appends a blank entry to m_SyncTables; the earlier entries keep their order and their
    ''' indexes.
    ''' </summary>
    Public Function AddSyncTable() As clsXGAppSettings
        Dim intSize As Integer
        Dim tmpSyncTable As New clsXGAppSettings
        If m_SyncTables Is Nothing Then
            intSize = 0
        Else
            intSize = m_SyncTables.Length
        End If
        intSize = intSize + 1
        ReDim Preserve m_SyncTables(intSize - 1)
        m_SyncTables(intSize - 1) = tmpSyncTable
        Return tmpSyncTable
    End Function

#End Region

End Class
End Namespace
