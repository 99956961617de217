Module modFileName

    ''' <summary>
    ''' Splits at the last backslash or slash, and ReturnPath keeps it. Without either,
    ''' both outputs are left unchanged.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Try
            For i As Integer = Len(fName) To 1 Step -1
                If Mid(fName, i, 1) = "\" OrElse Mid(fName, i, 1) = "/" Then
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
