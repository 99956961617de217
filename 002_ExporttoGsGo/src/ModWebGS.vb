Module ModWebGS

    ''' <summary>
    ''' The whole text of a file (a .QS query service description).
    ''' </summary>
    Friend Function ReadTextFile(ByVal argPath As String) As String
        Return System.IO.File.ReadAllText(argPath)
    End Function

End Module
