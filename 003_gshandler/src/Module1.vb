''' <summary>
''' Holds the shared viewer path and two path helpers used by the form.
''' </summary>
Module Module1    'Name your module....... It is for declaring global variables

    'Set up global variables
    Friend g_GsViewerExe As String = ""

    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits at the last backslash, keeping it on the path: "C:\A\B.exe" gives "B.exe" and
    ''' "C:\A\"; without a backslash both outputs stay unchanged.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Try
            For i As Integer = Len(fName) To 1 Step -1
                If Mid(fName, i, 1) = "\" Then
                    ReturnName = Mid(fName, i + 1)
                    ReturnPath = fName.Substring(0, i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub

End Module
