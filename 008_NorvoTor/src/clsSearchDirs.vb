Imports System.IO

Friend Class clsSearchDirs
    ''' <summary>
    ''' Collects full file paths across calls; nothing clears it, so repeated searches append and
    ''' can repeat entries.
    ''' </summary>
    Private m_DirList As List(Of String) = New List(Of String)
    Friend ReadOnly Property DirList As List(Of String)
        Get
            Return m_DirList
        End Get
    End Property
    ''' <summary>
    ''' Walks the tree recursively, adding a folder's files before descending into its subfolders.
    ''' </summary>
    Friend Sub SearchDirs(sDir As String)
        ' Each recursion level has its own handler, so a folder that throws is logged and skipped
        ' while sibling folders continue.
        Try
            For Each s As String In Directory.GetFiles(sDir)
                m_DirList.Add(s)
            Next s
            For Each d As String In Directory.GetDirectories(sDir)
                SearchDirs(d)
            Next d
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
End Class
