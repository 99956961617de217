' Reads a comma-separated file one record at a time. Initialize opens a TextFieldParser on the
' path, each ReadLine puts the next record's fields in lineString, and Close disposes the parser.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Friend Class clsParseCSVString
    Dim fileReader As TextFieldParser
    Friend lineString() As String

    Friend Sub Initialize(ByVal argFile As String)
        fileReader = New FileIO.TextFieldParser(argFile)
        fileReader.TextFieldType = FieldType.Delimited
        fileReader.Delimiters = New String() {","}
        fileReader.CommentTokens = New String() {""}
        fileReader.HasFieldsEnclosedInQuotes = True
    End Sub
    Friend Sub ReadLine()
        ' lineString is cleared first so it is Nothing at the end of the file, where ReadFields
        ' returns Nothing; malformed lines are rethrown.
        lineString = Nothing
        Try
            lineString = fileReader.ReadFields()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Friend Sub Close()
        Try
            fileReader.Dispose()
            fileReader = Nothing
        Catch ex As Exception

        End Try
    End Sub

End Class
