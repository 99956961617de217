' Stand-in for System.Data.SQLite: the members 002 calls (SQLiteConnection, SQLiteCommand, SQLiteDataAdapter with
' Fill/Update, SQLiteCommandBuilder), each handing on to its Mono.Data.Sqlite counterpart (named in full: Visual Basic
' does not tell SQLite from Sqlite).

Namespace System.Data.SQLite

    Public Class SQLiteConnection
        Implements IDisposable
        Friend ReadOnly Native As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Native = New Global.Mono.Data.Sqlite.SqliteConnection(connectionString)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Native.Dispose()
        End Sub
    End Class

    Public Class SQLiteCommand
        Implements IDisposable
        Friend ReadOnly Native As Global.Mono.Data.Sqlite.SqliteCommand

        Public Sub New(ByVal commandText As String, ByVal connection As SQLiteConnection)
            Native = New Global.Mono.Data.Sqlite.SqliteCommand(commandText, connection.Native)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Native.Dispose()
        End Sub
    End Class

    Public Class SQLiteDataAdapter
        Implements IDisposable
        Friend ReadOnly Native As New Global.Mono.Data.Sqlite.SqliteDataAdapter()
        Private m_Select As SQLiteCommand

        Public Property SelectCommand As SQLiteCommand
            Get
                Return m_Select
            End Get
            Set(ByVal value As SQLiteCommand)
                m_Select = value
                ' the real provider keys the rows of a table with no primary key on SQLite's rowid, so that a command
                ' builder can update them; Mono's does so when the select names the rowid
                Dim all = Global.System.Text.RegularExpressions.Regex.Match(value.Native.CommandText, "^\s*select\s+\*\s+from\s+(\[?\w+\]?)\s*$", Global.System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If all.Success Then value.Native.CommandText = "SELECT *, rowid FROM " & all.Groups(1).Value
                Native.SelectCommand = value.Native
            End Set
        End Property

        Public Function Fill(ByVal dataSet As Global.System.Data.DataSet) As Integer
            Return Native.Fill(dataSet)
        End Function

        Public Function Fill(ByVal dataSet As Global.System.Data.DataSet, ByVal srcTable As String) As Integer
            Return Native.Fill(dataSet, srcTable)
        End Function

        Public Function Update(ByVal dataTable As Global.System.Data.DataTable) As Integer
            Return Native.Update(dataTable)
        End Function

        Public Function Update(ByVal dataSet As Global.System.Data.DataSet) As Integer
            Return Native.Update(dataSet)
        End Function

        Public Function Update(ByVal dataSet As Global.System.Data.DataSet, ByVal srcTable As String) As Integer
            Return Native.Update(dataSet, srcTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Native.Dispose()
        End Sub
    End Class

    ''' <summary>Makes the adapter's insert, update and delete commands from its select command.</summary>
    Public Class SQLiteCommandBuilder
        Implements IDisposable
        Private ReadOnly m_Native As Global.Mono.Data.Sqlite.SqliteCommandBuilder

        Public Sub New(ByVal adapter As SQLiteDataAdapter)
            m_Native = New Global.Mono.Data.Sqlite.SqliteCommandBuilder(adapter.Native)
        End Sub

        Public Function GetUpdateCommand() As Global.System.Data.Common.DbCommand
            Return m_Native.GetUpdateCommand()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Native.Dispose()
        End Sub
    End Class

End Namespace
