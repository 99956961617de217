' ADODB stand-in (see ADODB.vbproj): Connection over a SQLite file. The connection string is the one an Access file
' is opened with ("Provider=...;Data Source=<file>;Jet OLEDB:Database Password=..."); the SQLite files of this build
' carry no password, so the password is not used. libsqlite3 opens the file itself, so its Windows path is mapped
' here (see LocalPath). A "DSN=<name>" string opens that ODBC data source through unixODBC instead: with Debian's
' SQLite ODBC driver it names an SQLite database, so the same SQL and rowid updates hold.
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.IO
Imports Mono.Data.Sqlite

Public Class Connection

    Private m_Cn As DbConnection

    Public Property ConnectionString As String = ""
    Public Property Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown

    Public ReadOnly Property State As ObjectStateEnum
        Get
            If m_Cn Is Nothing Then Return ObjectStateEnum.adStateClosed
            Return ObjectStateEnum.adStateOpen
        End Get
    End Property

    Friend ReadOnly Property Native As DbConnection
        Get
            If m_Cn Is Nothing Then Throw New InvalidOperationException("The connection is closed.")
            Return m_Cn
        End Get
    End Property

    Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        If Me.ConnectionString.StartsWith("DSN=", StringComparison.OrdinalIgnoreCase) Then
            m_Cn = New OdbcConnection(Me.ConnectionString)
            m_Cn.Open()
            Exit Sub
        End If
        Dim dataSource As String = ""
        For Each part As String In Me.ConnectionString.Split(";"c)
            Dim kv() As String = part.Split(New Char() {"="c}, 2)
            If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then dataSource = kv(1).Trim()
        Next
        Dim file As String = LocalPath(dataSource)
        ' Jet opens existing files only
        If Not IO.File.Exists(file) Then Throw New FileNotFoundException("Could not find file '" & dataSource & "'.", dataSource)
        Dim cs As String = "Data Source=" & file & ";Version=3;"
        If Mode = ConnectModeEnum.adModeRead Then cs &= "Read Only=True;"
        m_Cn = New SqliteConnection(cs)
        m_Cn.Open()
    End Sub

    Public Sub Close()
        If m_Cn IsNot Nothing Then
            m_Cn.Close()
            m_Cn.Dispose()
            m_Cn = Nothing
        End If
    End Sub

    ''' <summary>Runs the SQL; a SELECT comes back as an open Recordset, anything else as Nothing.</summary>
    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Dim sql As String = JetSql.ToSqlite(CommandText)
        If sql.StartsWith("select", StringComparison.OrdinalIgnoreCase) Then
            Dim rs As New Recordset
            rs.Open(CommandText, Me)
            Return rs
        End If
        Using cmd As DbCommand = Command(sql)
            RecordsAffected = cmd.ExecuteNonQuery()
        End Using
        Return Nothing
    End Function

    ''' <summary>A command on this connection with the values for its "?" parameters, in order.</summary>
    Friend Function Command(ByVal sql As String, ByVal ParamArray values() As Object) As DbCommand
        Dim cmd As DbCommand = Native.CreateCommand()
        cmd.CommandText = sql
        For Each v As Object In values
            Dim p As DbParameter = cmd.CreateParameter()
            p.Value = v
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    ''' <summary>adSchemaTables: one row per table and saved query (view), with TABLE_NAME and TABLE_TYPE.</summary>
    Public Function OpenSchema(ByVal Schema As SchemaEnum) As Recordset
        Dim rs As New Recordset
        rs.Open("SELECT name AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'TABLE' END AS TABLE_TYPE FROM sqlite_master " &
                "WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' ORDER BY name", Me)
        Return rs
    End Function

    ''' <summary>A Windows path with "/" for "\" where the OS uses "/", as MONO_IOMAP=all maps it for managed code (a
    ''' drive such as "c:" stays, a folder of the working folder as for managed code); a name that is not there as
    ''' written is matched without regard to case, as Windows finds it.</summary>
    Friend Shared Function LocalPath(ByVal p As String) As String
        If Path.DirectorySeparatorChar = "\"c OrElse p = "" Then Return p
        p = p.Replace("\"c, "/"c)
        If IO.File.Exists(p) Then Return p
        Dim cur As String = If(p.StartsWith("/"), "/", Environment.CurrentDirectory)
        For Each seg As String In p.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim nxt As String = Path.Combine(cur, seg)
            If Not IO.File.Exists(nxt) AndAlso Not Directory.Exists(nxt) AndAlso Directory.Exists(cur) Then
                For Each e As String In Directory.GetFileSystemEntries(cur)
                    If String.Equals(Path.GetFileName(e), seg, StringComparison.OrdinalIgnoreCase) Then nxt = e : Exit For
                Next
            End If
            cur = nxt
        Next
        Return cur
    End Function

End Class
