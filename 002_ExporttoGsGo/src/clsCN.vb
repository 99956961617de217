Imports System.Data.Odbc

''' <summary>
''' ODBC data access of the GsGo search (g_CN): each call opens the GeoSearch database (a file path
''' through the Access driver, or a "DSN=..." string as given), runs one query and closes again.
''' </summary>
Friend Class clsCN

    Private Function GetConnectionString(ByVal argDBPath As String, ByVal argPwd As String) As String
        If argDBPath.ToUpper.StartsWith("DSN=") Then
            Return argDBPath
        End If
        ' DBQ names the file for the Access driver, Database for the SQLite driver that stands in for it off Windows
        ' (a native library: the path takes this system's separator).
        Return "DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" & argDBPath & ";Database=" & argDBPath.Replace("\"c, System.IO.Path.DirectorySeparatorChar) & ";PWD=" & argPwd & ";"
    End Function

    ''' <summary>
    ''' The query's rows as table argTableName of a new DataSet; Nothing when the database or the
    ''' query fails (the callers then try another form of the query).
    ''' </summary>
    Friend Function modGetOdbcDataSet(ByVal argDBPath As String, ByVal argSQL As String, ByVal argTableName As String, ByVal argPwd As String) As DataSet
        Try
            Dim ds As New DataSet
            Using cn As New OdbcConnection(GetConnectionString(argDBPath, argPwd))
                Using da As New OdbcDataAdapter(argSQL, cn)
                    da.Fill(ds, argTableName)
                End Using
            End Using
            Return ds
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The query's rows as a reader over an in-memory table, so the connection is closed at once;
    ''' Nothing when the database or the query fails.
    ''' </summary>
    Friend Function modGetOdbcDataReader(ByVal argDBPath As String, ByVal argSQL As String, ByVal argTableName As String, ByVal argPwd As String) As DataTableReader
        Dim ds As DataSet = modGetOdbcDataSet(argDBPath, argSQL, argTableName, argPwd)
        If ds Is Nothing Then
            Return Nothing
        End If
        Return ds.Tables(argTableName).CreateDataReader
    End Function

End Class
