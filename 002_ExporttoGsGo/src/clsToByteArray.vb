' Converts point arrays between forms: XML fragments, WKT-style LINESTRING or POLYGON text, and a
' binary layout of an Int32 count followed by X and Y as Doubles for each point. It also reads a
' whole file into bytes and writes bytes back out. PointstoByteArray and ByteArraytoPoints share
' that binary layout, so one reverses the other. Most methods catch errors and return "" or
' Nothing, DeleteFile ignores them, and WriteByteArraytoFile rethrows.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Drawing


Public Class clsToByteArray

    ''' <summary>
    ''' Builds the same XML as PointstoXML, but for Module1.PNT2D; for example, a polyline with one
    ''' point (1,2) gives
    ''' "&lt;Polyline&gt;&lt;X&gt;1&lt;/X&gt;&lt;Y&gt;2&lt;/Y&gt;&lt;/Polyline&gt;".
    ''' </summary>
    Friend Function PointstoXML2(ByVal argPoints() As Module1.PNT2D, ByVal argType As String) As String
        Try
            Dim sTemp As String = ""
            Dim sb As New StringBuilder()

            ' The match ignores case; any other type name selects no case and returns "", and a
            ' Nothing type throws inside the Try and also returns "".
            Select Case argType.ToUpper
                Case "POLYGON"
                    sTemp = "<Polygon>"
                    sb.Append(sTemp)

                    For Each p In argPoints
                        sb.Append("<X>" & p.X.ToString & "</X>")
                        sb.Append("<Y>" & p.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polygon>")

                Case "POLYLINE"
                    sTemp = "<Polyline>"
                    sb.Append(sTemp)

                    For Each p In argPoints
                        sb.Append("<X>" & p.X.ToString & "</X>")
                        sb.Append("<Y>" & p.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polyline>")

            End Select

            Return sb.ToString

        Catch ex As Exception
            Return ""

        End Try

    End Function


    ''' <summary>
    ''' A missing or locked file returns Nothing, as does a file longer than Integer.MaxValue,
    ''' because CInt overflows on the length.
    ''' </summary>
    Friend Function ReadFiletoByteArray(ByVal argFile As String) As Byte()
        Try
            Dim bytes As Byte()
            Using fs As New FileStream(argFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim br As New BinaryReader(fs)

                bytes = br.ReadBytes(CInt(fs.Length))

                br.Close()
                fs.Close()
                fs.Dispose()
            End Using

            Return bytes

        Catch ex As Exception
            Return Nothing

        End Try
    End Function
    Friend Sub DeleteFile(ByVal argFile As String)
        Try
            File.Delete(argFile)

        Catch ex As Exception
            Exit Sub

        End Try
    End Sub
    Friend Sub WriteByteArraytoFile(ByVal argFile As String, ByVal argBytes As Byte())
        Try
            ' A failed delete or write reaches the caller.
            File.Delete(argFile)

            ' After a successful delete the file is gone, so this only skips the write when it
            ' still exists.
            If Not File.Exists(argFile) Then
                Using fs As New FileStream(argFile, FileMode.Create)
                    Dim bw As New BinaryWriter(fs)

                    bw.Write(argBytes)

                    bw.Close()
                    fs.Close()
                    fs.Dispose()
                End Using
            End If

        Catch ex As Exception
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Any type other than "polyline", in any case, produces a polygon. Points (1,2) and (3,4) give
    ''' "LINESTRING (1 2, 3 4)" or "POLYGON ((1 2, 3 4))". The first point is not repeated to close
    ''' the ring, and an empty array gives "LINESTRING ()".
    ''' </summary>
    Friend Function PointstoList(ByVal argPoints() As PointF, ByVal argType As String) As String

        Try
            Dim sTemp As String = ""

            If argType.ToLower = "polyline" Then
                sTemp = "LINESTRING ("
            Else
                sTemp = "POLYGON (("
            End If

            For Each p As PointF In argPoints
                ' Invariant culture keeps "." as the decimal mark, so the comma stays unambiguous
                ' as the point separator.
                sTemp += p.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            Next

            ' Trimming the space and then the comma strips the trailing ", " left by the last
            ' point.
            sTemp = sTemp.TrimEnd(" "c)
            sTemp = sTemp.TrimEnd(","c)
            sTemp += ")"
            If sTemp.StartsWith("POLYGON") Then sTemp += ")"

            Return sTemp

        Catch ex As Exception
            Return ""

        End Try

    End Function

    Friend Function PointstoXML(ByVal argPoints() As PointF, ByVal argType As String) As String

        Try
            Dim sTemp As String = ""
            Dim sb As New StringBuilder()

            Select Case argType.ToUpper
                Case "POLYGON"
                    sTemp = "<Polygon>"
                    sb.Append(sTemp)

                    For Each p As PointF In argPoints
                        ' ToString uses the current culture here, so the decimal mark can differ
                        ' from PointstoList's output.
                        sb.Append("<X>" & p.X.ToString & "</X>")
                        sb.Append("<Y>" & p.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polygon>")

                Case "POLYLINE"
                    sTemp = "<Polyline>"
                    sb.Append(sTemp)

                    For Each p As PointF In argPoints
                        sb.Append("<X>" & p.X.ToString & "</X>")
                        sb.Append("<Y>" & p.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polyline>")

            End Select

            Return sb.ToString

        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Reads a 4-byte count and then 16 bytes per point, narrowing each Double to Single. A count
    ''' of 0 gives an empty array, and data shorter than the count promises ends the stream and
    ''' returns Nothing.
    ''' </summary>
    Friend Function ByteArraytoPoints(ByVal argBytes As Byte()) As PointF()

        Try
            Dim ms As New MemoryStream(argBytes)
            Dim br As New BinaryReader(ms)

            Dim nPoints As Int32 = br.ReadInt32

            Dim Points(nPoints - 1) As PointF

            For i As Int32 = 0 To nPoints - 1
                Dim newPoint As PointF
                newPoint.X = CSng(br.ReadDouble)
                newPoint.Y = CSng(br.ReadDouble)
                Points(i) = newPoint
            Next

            Return Points

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    Friend Function PointstoByteArray(ByVal argPoints() As PointF) As Byte()
        Try
            Dim bytes As Byte()
            Dim nBytes As Int32 = argPoints.Length
            ' Three points need 3 * 16 + 4 = 52 bytes, and the fixed-size stream is filled
            ' exactly.
            nBytes = nBytes * 16 + 4
            ReDim bytes(nBytes - 1)

            Dim ms As New MemoryStream(bytes)
            Dim bw As New BinaryWriter(ms)

            bw.Write(argPoints.Length)
            Dim dblTemp As Double

            For Each p As PointF In argPoints
                ' Each Single is widened to Double so it takes 8 bytes, matching ReadDouble in
                ' ByteArraytoPoints.
                dblTemp = p.X
                bw.Write(dblTemp)
                dblTemp = p.Y
                bw.Write(dblTemp)
            Next

            ' The writer fills this array in place, so it is returned without reading the stream
            ' back.
            Return bytes

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

End Class
