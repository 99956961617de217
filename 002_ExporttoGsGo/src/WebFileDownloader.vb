''' <summary>
''' Downloads one file from an address to a path (the GeoSync Go Publish installer).
''' </summary>
Friend Class WebFileDownloader

    ''' <summary>
    ''' True when the file was saved; False when the download failed.
    ''' </summary>
    Friend Function DownloadFile(ByVal argUrl As String, ByVal argPath As String) As Boolean
        Try
            Using client As New System.Net.WebClient
                client.DownloadFile(argUrl, argPath)
            End Using
            Return True
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            Return False
        End Try
    End Function

End Class
