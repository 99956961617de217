''' <summary>
''' Recursively collects every subdirectory path under a root, adding each before descending.
''' Results accumulate across calls, and a directory that throws is logged and its subtree skipped.
''' </summary>
Friend Class clsSearchDirs

    Private m_DirList As New List(Of String)
    Friend ReadOnly Property DirList As List(Of String)
        Get
            Return m_DirList

        End Get

    End Property
    Friend Sub SearchDirs(ByVal sDir As String)
        Try
            Dim d As String
            For Each d In System.IO.Directory.GetDirectories(sDir)
                m_DirList.Add(d)
                SearchDirs(d)
            Next
        Catch excpt As System.Exception
            Debug.WriteLine(excpt.Message)
        End Try
    End Sub

End Class
