' ADODB stand-in (see ADODB.vbproj): Recordset over the rows of one SQLite query, read at Open; rs("name") is
' rs.Fields("name"). A query on one table (a bare table name or SELECT ... FROM table [WHERE/ORDER BY ...]) is updatable:
' AddNew / Fields(..).Value = / Update / Delete write to that table, keyed by SQLite's rowid; moving off a changed row
' saves it, as ADO does.
Imports System.Data.Common
Imports System.Text.RegularExpressions

Public Class Recordset

    Private Const RowIdName As String = "__adodb_rowid__"

    Private m_Conn As Connection
    Private ReadOnly m_Names As New List(Of String)
    Private ReadOnly m_Types As New List(Of String)
    Private ReadOnly m_Rows As New List(Of Object())
    Private m_RowIdCol As Integer = -1
    Private m_Table As String = ""
    Private m_Pos As Integer
    Private m_New As Boolean
    Private ReadOnly m_Changed As New HashSet(Of Integer)
    Private m_Fields As Fields
    Private m_Open As Boolean

    ''' <summary>
    ''' CursorType and LockType are only stored: every recordset is a snapshot read at Open, and one
    ''' opened adLockReadOnly still takes new values and Update, which ADO refuses.
    ''' </summary>
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(m_Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
        If ActiveConnection IsNot Nothing Then m_Conn = CType(ActiveConnection, Connection)
        If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
        If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
        Dim sql As String = JetSql.ToSqlite(CStr(Source))
        ' a query on one table also reads each row's rowid, so that the row can be written back
        Dim m As Match = Regex.Match(sql, "^SELECT\s+(?!DISTINCT\s)(?<cols>.+?)\s+FROM\s+(?<t>\[[^\]]+\]|\w+)\s*(?<rest>(WHERE|ORDER\s+BY)\s.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Dim table As String = ""
        If m.Success AndAlso Not Regex.IsMatch(m.Groups("rest").Value, "\b(GROUP\s+BY|UNION|JOIN)\b", RegexOptions.IgnoreCase) Then
            table = m.Groups("t").Value.Trim("["c, "]"c)
            ' Only a real table counts here, so a saved query (a view) is not updatable, though
            ' Jet can update through a saved single-table select query.
            Using cmd As DbCommand = m_Conn.Command("SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", table)
                If CLng(cmd.ExecuteScalar()) = 0 Then table = ""
            End Using
        End If
        If table <> "" Then
            m_Table = table
            sql = "SELECT [" & table & "].rowid AS " & RowIdName & ", " & m.Groups("cols").Value & " FROM [" & table & "] " & m.Groups("rest").Value
        End If
        m_Names.Clear() : m_Types.Clear() : m_Rows.Clear()
        Using cmd As DbCommand = m_Conn.Command(sql)
            Using rd As DbDataReader = cmd.ExecuteReader()
                Dim offset As Integer = If(m_Table <> "", 1, 0)
                For i As Integer = offset To rd.FieldCount - 1
                    m_Names.Add(rd.GetName(i))
                    m_Types.Add(rd.GetDataTypeName(i))
                Next
                If offset = 1 Then m_RowIdCol = m_Names.Count
                Do While rd.Read()
                    Dim row(m_Names.Count) As Object
                    For i As Integer = offset To rd.FieldCount - 1
                        row(i - offset) = ReadValue(rd, i)
                    Next
                    If offset = 1 Then row(m_RowIdCol) = Convert.ToInt64(rd.GetValue(0))
                    m_Rows.Add(row)
                Loop
            End Using
        End Using
        m_Pos = 0
        m_Open = True
        m_Fields = New Fields(Me)
    End Sub

    ' a value stored in another type than the column declares comes back as stored
    Private Shared Function ReadValue(ByVal rd As DbDataReader, ByVal i As Integer) As Object
        Try
            Return rd.GetValue(i)
        Catch ex As Exception
            Return rd.GetString(i)
        End Try
    End Function

    Public Sub Close()
        m_Open = False
        m_Rows.Clear()
    End Sub

    Public ReadOnly Property Fields As Fields
        Get
            Return m_Fields
        End Get
    End Property

    ''' <summary>rs("name") is rs.Fields("name"), as in ADO.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return m_Fields(Index)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return m_Pos >= m_Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            Return m_Pos < 0 OrElse m_Rows.Count = 0
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            ' This is always the number of rows read, counting deleted and added ones, where ADO
            ' gives -1 for a forward-only cursor.
            Return m_Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' At EOF this stays put without error, while ADO raises an error when MoveNext is called with
    ''' EOF already True.
    ''' </summary>
    Public Sub MoveNext()
        SavePending()
        If m_Pos < m_Rows.Count Then m_Pos += 1
    End Sub

    ''' <summary>
    ''' This likewise stops at -1 without error, where ADO raises an error at BOF.
    ''' </summary>
    Public Sub MovePrevious()
        SavePending()
        If m_Pos >= 0 Then m_Pos -= 1
    End Sub

    Public Sub MoveFirst()
        SavePending()
        m_Pos = 0
    End Sub

    Public Sub MoveLast()
        SavePending()
        m_Pos = m_Rows.Count - 1
        If m_Pos < 0 Then m_Pos = 0
    End Sub

    Public Sub AddNew()
        SavePending()
        If m_Table = "" Then Throw New InvalidOperationException("The recordset is not updatable.")
        Dim row(m_Names.Count) As Object
        For i As Integer = 0 To m_Names.Count - 1
            row(i) = DBNull.Value
        Next
        m_Rows.Add(row)
        m_Pos = m_Rows.Count - 1
        m_New = True
        m_Changed.Clear()
    End Sub

    ''' <summary>Deletes the current row from its table; the recordset stays on it until it moves.</summary>
    Public Sub Delete()
        If m_Pos < 0 OrElse m_Pos >= m_Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        If m_Table = "" Then Throw New InvalidOperationException("The recordset is not updatable.")
        If Not m_New Then
            Using cmd As DbCommand = m_Conn.Command("DELETE FROM [" & m_Table & "] WHERE rowid = ?", m_Rows(m_Pos)(m_RowIdCol))
                cmd.ExecuteNonQuery()
            End Using
        End If
        ' The deleted row stays in the list with its values readable, where ADO raises an error on
        ' reading a deleted record.
        m_New = False
        m_Changed.Clear()
    End Sub

    ''' <summary>Writes the current row (new or changed) back to its table.</summary>
    Public Sub Update()
        If m_Pos < 0 OrElse m_Pos >= m_Rows.Count Then Exit Sub
        If m_Table = "" Then Throw New InvalidOperationException("The recordset is not updatable.")
        Dim row() As Object = m_Rows(m_Pos)
        Dim cols As New List(Of Integer)(m_Changed)
        cols.Sort()
        If Not m_New AndAlso cols.Count = 0 Then Exit Sub
        Dim names As New List(Of String), values As New List(Of Object)
        For Each c As Integer In cols
            names.Add("[" & m_Names(c) & "]")
            values.Add(row(c))
        Next
        If m_New Then
            Dim sql As String
            If cols.Count = 0 Then
                sql = "INSERT INTO [" & m_Table & "] DEFAULT VALUES"
            Else
                sql = "INSERT INTO [" & m_Table & "] (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", names.Select(Function(n) "?")) & ")"
            End If
            Using cmd As DbCommand = m_Conn.Command(sql, values.ToArray())
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As DbCommand = m_Conn.Command("SELECT last_insert_rowid()")
                row(m_RowIdCol) = CLng(cmd.ExecuteScalar())
            End Using
            ' read the row back so that defaults and the autonumber show, as in ADO
            Using back As DbCommand = m_Conn.Command("SELECT * FROM [" & m_Table & "] WHERE rowid = ?", row(m_RowIdCol))
                Using rd As DbDataReader = back.ExecuteReader()
                    If rd.Read() Then
                        For i As Integer = 0 To rd.FieldCount - 1
                            Dim c As Integer = IndexOf(rd.GetName(i))
                            If c >= 0 Then row(c) = ReadValue(rd, i)
                        Next
                    End If
                End Using
            End Using
        Else
            values.Add(row(m_RowIdCol))
            Using cmd As DbCommand = m_Conn.Command("UPDATE [" & m_Table & "] SET " & String.Join(", ", names.Select(Function(n) n & " = ?")) & " WHERE rowid = ?", values.ToArray())
                cmd.ExecuteNonQuery()
            End Using
        End If
        m_New = False
        m_Changed.Clear()
    End Sub

    Private Sub SavePending()
        If m_New OrElse m_Changed.Count > 0 Then Update()
    End Sub

    Friend ReadOnly Property ColumnCount As Integer
        Get
            Return m_Names.Count
        End Get
    End Property

    Friend Function ColumnName(ByVal i As Integer) As String
        Return m_Names(i)
    End Function

    Friend Function ColumnType(ByVal i As Integer) As String
        Return m_Types(i)
    End Function

    Friend Function IndexOf(ByVal name As String) As Integer
        For i As Integer = 0 To m_Names.Count - 1
            If String.Equals(m_Names(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Friend Function GetValue(ByVal i As Integer) As Object
        If m_Pos < 0 OrElse m_Pos >= m_Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        Return m_Rows(m_Pos)(i)
    End Function

    Friend Sub SetValue(ByVal i As Integer, ByVal value As Object)
        If m_Pos < 0 OrElse m_Pos >= m_Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        If value Is Nothing Then value = DBNull.Value
        m_Rows(m_Pos)(i) = value
        m_Changed.Add(i)
    End Sub

End Class
