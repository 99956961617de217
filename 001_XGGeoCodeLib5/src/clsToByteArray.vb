' Converts between files, byte arrays, PointF arrays and XML text. PointstoByteArray and
' ByteArraytoPoints share one binary layout: an Int32 point count, then the X and Y of each point
' as Doubles, so n points take 4 + 16n bytes. ReadFiletoByteArray and WriteByteArraytoFile move
' such buffers to and from disk. Most methods catch failures and return Nothing or an empty string
' instead of throwing.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class clsToByteArray
    Dim m_TestX As Double = 0

    ''' <summary>
    ''' Reads the whole file in one call; any exception, such as a missing or locked file, yields
    ''' Nothing, so callers must check for it.
    ''' </summary>
    Friend Function ReadFiletoByteArray(ByVal argFile As String) As Byte()
        ' fils memory stream withh bytes from file
        Try
            Using fstream As New FileStream(argFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim bReader As New BinaryReader(fstream)
            Dim bTemp As Byte() = bReader.ReadBytes(CInt(fstream.Length))
            bReader.Close()
            fstream.Close()
            fstream.Dispose()
            Return bTemp
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Any delete failure is swallowed, so the caller gets no signal whether the file is gone.
    ''' </summary>
    Friend Sub DeleteFile(ByVal argFile As String)
        Try
            File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Any existing file is deleted first; a failed delete or write reaches the caller.
    ''' </summary>
    Friend Sub WriteByteArraytoFile(ByVal argFile As String, ByVal argBytes As Byte())
        Try
            File.Delete(argFile)
            ' If the file still exists after the delete, nothing is written and no error is
            ' raised.
            If Not IO.File.Exists(argFile) Then
                Using fstream As New FileStream(argFile, FileMode.Create)
                Dim w As New BinaryWriter(fstream)
                w.Write(argBytes)  ' this is where the data is written from byte array
                w.Close()
                fstream.Close()
                fstream.Dispose()
                End Using
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Friend Function PointstoXML(ByVal argPoints() As System.Drawing.PointF, ByVal argType As String) As String
        ' this function writes a point array as XML
        Try
            Dim fPT As System.Drawing.PointF
            Dim sRet As String = ""
            ' The type match ignores case, and any type other than polygon or polyline returns an
            ' empty string. For example, one point (1.5, 2) with type "polygon" gives
            ' <Polygon><X>1.5</X><Y>2</Y></Polygon>, with the numbers formatted by the current
            ' culture.
            Select Case argType.ToUpper
                Case "POLYGON"
                    sRet = "<Polygon>"
                    For Each fPT In argPoints
                        sRet &= "<X>" & fPT.X.ToString & "</X>"
                        sRet &= "<Y>" & fPT.Y.ToString & "</Y>"
                    Next
                    sRet &= "</Polygon>"
                Case "POLYLINE"
                    sRet = "<Polyline>"
                    For Each fPT In argPoints
                        sRet &= "<X>" & fPT.X.ToString & "</X>"
                        sRet &= "<Y>" & fPT.Y.ToString & "</Y>"
                    Next
                    sRet &= "</Polyline>"
            End Select
            Return sRet
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Friend Function ByteArraytoPoints(ByVal argBytes() As Byte) As System.Drawing.PointF()
        ' returns array of polygon vertices
        ' to be replcaed by MapXtreme code
        Try
            Dim fpt As System.Drawing.PointF
            Dim sMem As New MemoryStream(argBytes)
            Dim bReader As New BinaryReader(sMem)
            ' The count comes first. A zero count gives an empty array, and data shorter than the
            ' count promises throws inside the Try, so Nothing is returned.
            Dim length As Integer = bReader.ReadInt32()
            Dim fptarray(length - 1) As System.Drawing.PointF
            Dim i As Integer
            For i = 0 To length - 1
                fpt = New System.Drawing.PointF
                ' The stored Doubles are narrowed to Single because PointF holds Singles.
                fpt.X = CSng(bReader.ReadDouble())
                fpt.Y = CSng(bReader.ReadDouble())
                fptarray(i) = fpt
            Next
            Return fptarray
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Friend Function PointstoByteArray(ByVal argPoints() As System.Drawing.PointF) As Byte()
        'create memory stream to export a region as byte array
        ' this function will be replaced by MapXtreme code
        Try
            Dim bytes() As Byte
            Dim r As System.Drawing.PointF
            Dim bTemp As Double
            Dim iTotal As Integer = argPoints.Length
            ' The buffer is sized exactly: 3 points give 3*16+4 = 52 bytes, which is one Int32
            ' plus two Doubles per point.
            iTotal = (iTotal * 16) + 4
            ReDim bytes(iTotal - 1)
            ' The MemoryStream wraps bytes at a fixed capacity, so returning bytes returns what
            ' the writer produced.
            Dim sMem As New MemoryStream(bytes)
            Dim r_w As New BinaryWriter(sMem)

            Dim iPoints As Integer = argPoints.Length
            r_w.Write(iPoints)
            For Each r In argPoints
                bTemp = r.X
                r_w.Write(bTemp)
                bTemp = r.Y
                r_w.Write(bTemp)
            Next
            Return bytes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
