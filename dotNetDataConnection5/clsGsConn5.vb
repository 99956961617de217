Option Strict Off
Option Explicit On

''' <summary>
''' One connection to an Access-format database file (.gse, .gss, .xgd, .mdb) through ADODB. Set Password and IsReadOnly,
''' then ConnectADO_Access(path); GetRecordset opens a table, a saved query or a SQL statement as an updatable recordset.
''' Every call returns a failure value (False, Nothing, 0) instead of throwing.
''' </summary>
Public Class clsGsConn5

    Private m_CN As ADODB.Connection
    Private m_Password As String = ""
    Private m_IsReadOnly As Boolean = False

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return m_IsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_IsReadOnly = Value
        End Set
    End Property

    ''' <summary>Opens the file (or a "DSN=" data source as given); False when it is missing or cannot be opened. An open connection is closed first.</summary>
    Public Function ConnectADO_Access(ByVal argPath As String) As Boolean
        CloseConnection()
        Try
            m_CN = New ADODB.Connection
            If m_IsReadOnly Then m_CN.Mode = ADODB.ConnectModeEnum.adModeRead
            m_CN.Open(If(argPath.ToUpper.StartsWith("DSN="), argPath, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & argPath & ";Jet OLEDB:Database Password=" & m_Password))
            Return True
        Catch ex As Exception
            m_CN = Nothing
            Return False
        End Try
    End Function

    Public Sub CloseConnection()
        Try
            If Not m_CN Is Nothing Then m_CN.Close()
        Catch ex As Exception
        End Try
        m_CN = Nothing
    End Sub

    ''' <summary>A table or saved-query name, or a SQL statement; Nothing when it cannot be opened.</summary>
    Public Function GetRecordset(ByVal argSQL As String) As ADODB.Recordset
        If m_CN Is Nothing Then Return Nothing
        Try
            Dim rs As New ADODB.Recordset
            rs.Open(argSQL, m_CN, ADODB.CursorTypeEnum.adOpenKeyset, If(m_IsReadOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.LockTypeEnum.adLockOptimistic))
            Return rs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Runs an action query (delete, update, insert); False when it fails.</summary>
    Public Function RunQuery(ByVal argSQL As String) As Boolean
        If m_CN Is Nothing Then Return False
        Try
            m_CN.Execute(argSQL)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function FieldExists(ByVal argRS As ADODB.Recordset, ByVal argField As String) As Boolean
        If argRS Is Nothing Then Return False
        For Each fld As ADODB.Field In argRS.Fields
            If String.Compare(fld.Name, argField, True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>True for a table or a saved query of that name.</summary>
    Public Function TableExists(ByVal argTable As String) As Boolean
        For Each strName As String In GetTableList().Split("|"c)
            If String.Compare(strName, argTable, True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>The names of the tables and saved queries, separated by "|".</summary>
    Public Function GetTableList() As String
        Dim strList As String = ""
        If m_CN Is Nothing Then Return strList
        Try
            Dim rs As ADODB.Recordset = m_CN.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
            Do While rs.EOF = False
                If strList <> "" Then strList &= "|"
                strList &= rs.Fields("TABLE_NAME").Value.ToString
                rs.MoveNext()
            Loop
            rs.Close()
        Catch ex As Exception
        End Try
        Return strList
    End Function

    ''' <summary>The number of records; the recordset is left on its first record.</summary>
    Public Function CountRecords(ByVal argRS As ADODB.Recordset) As Integer
        If argRS Is Nothing Then Return 0
        If argRS.EOF And argRS.BOF Then Return 0
        argRS.MoveLast()
        CountRecords = argRS.RecordCount
        argRS.MoveFirst()
    End Function

End Class
