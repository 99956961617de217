' Converts between point arrays, files, byte buffers and text geometry, using the point arrays as
' the common form. Points become WKT strings (PointstoList, PointstoList2), a simple XML form
' (PointstoXML, PointstoXML2), or a binary buffer (PointstoByteArray) that ByteArraytoPoints reads
' back. The file helpers move those buffers to and from disk. No state is kept between calls. Most
' methods catch their own exceptions and return Nothing or an empty string instead of throwing.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Globalization


Public Class clsToByteArray
#Region "File To Byte Array Conversions"
    ''' <summary>
    ''' Reads the whole file in one call. Any failure returns Nothing, including a missing file or a
    ''' length too big for CInt (over about 2 GB).
    ''' </summary>
    Friend Function ReadFiletoByteArray(ByVal argFile As String) As Byte()
        Try

            Using fs As New FileStream(argFile, FileMode.Open, FileAccess.Read)
            Dim br As New BinaryReader(fs)
            Dim bytes As Byte() = br.ReadBytes(CInt(fs.Length))
            br.Close()
            fs.Close()
            fs.Dispose()
            Return bytes
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Errors are swallowed, so the caller cannot tell whether the file was removed; File.Delete
    ''' itself does not throw when the file is absent.
    ''' </summary>
    Friend Sub DeleteFile(ByVal argFile As String)
        Try

            System.IO.File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub
    Friend Sub WriteByteArraytoFile(ByVal argFile As String, ByVal argBytes As Byte())
        Try


            ' A failed delete or write reaches the caller.
            System.IO.File.Delete(argFile)
            ' If the file still exists after the delete, nothing is written and no error is
            ' raised.
            If System.IO.File.Exists(argFile) = False Then
                Dim bw As BinaryWriter
                ' FileMode.Create makes a new file, or truncates one that appeared meanwhile, and
                ' the writer stores the bytes exactly as given.
                Using fs As New System.IO.FileStream(argFile, FileMode.Create)
                bw = New BinaryWriter(fs)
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
#End Region

#Region "Points To Wkt XML Byte Array Conversions"
    ''' <summary>
    ''' Builds a WKT string, for example two points (1,2) and (3.5,4) with "polyline" give
    ''' "LINESTRING (1 2, 3.5 4)". Any other type, matched case-insensitively, gives a POLYGON. The
    ''' ring is closed only if the array already repeats its first point. An empty array yields
    ''' "LINESTRING ()" or "POLYGON (())". A null argument returns "".
    ''' </summary>
    Friend Function PointstoList(ByVal argPoints As PointF(), ByVal argType As String) As String
        Try
            Dim strList As String = ""
            If argType.ToLower = "polyline" Then
                strList = "LINESTRING ("
            Else
                strList = "POLYGON (("
            End If
            For Each item As PointF In argPoints
                ' Coordinates are converted with the invariant culture, so the decimal separator
                ' is always a period.
                strList = strList & item.X.ToString(CultureInfo.InvariantCulture) & " " & item.Y.ToString(CultureInfo.InvariantCulture) & ", "
            Next
            ' Removes the trailing ", " left after the last point. The space is trimmed first,
            ' because TrimEnd(","c) alone would stop at the space.
            strList = strList.TrimEnd(" "c)
            strList = strList.TrimEnd(","c)
            If argType.ToLower = "polyline" Then strList = strList & ")" Else strList = strList & "))"
            Return strList
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same output as PointstoList, but reads X and Y from PNT2D items.
    ''' </summary>
    Friend Function PointstoList2(ByVal argPoints() As PNT2D, ByVal argType As String) As String
        Try
            Dim strList As String = ""
            If argType.ToLower = "polyline" Then
                strList = "LINESTRING ("
            Else
                ' The polygon ring is wrapped in double parentheses, as in PointstoList.
                strList = "POLYGON (("
            End If
            For Each item As PNT2D In argPoints
                strList = strList & item.X.ToString(CultureInfo.InvariantCulture) & " " & item.Y.ToString(CultureInfo.InvariantCulture) & ", "
            Next
            strList = strList.TrimEnd(" "c)
            strList = strList.TrimEnd(","c)
            If argType.ToLower = "polyline" Then
                strList = strList & ")"
            Else
                strList = strList & "))"
            End If

            Return strList
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Wraps bare X/Y element pairs, for example
    ''' "&lt;Polygon&gt;&lt;X&gt;1&lt;/X&gt;&lt;Y&gt;2&lt;/Y&gt;&lt;/Polygon&gt;". Numbers use the
    ''' current culture's ToString, unlike the WKT methods. A type other than POLYGON or POLYLINE
    ''' returns "".
    ''' </summary>
    Friend Function PointstoXML(ByVal argPoints As PointF(), ByVal argType As String) As String
        Try
            Dim strList As String = ""
            Dim builder As New System.Text.StringBuilder()
            Select Case argType.ToUpper
                Case "POLYGON"
                    strList = "<Polygon>"
                    builder.Append(strList)
                    For Each item As PointF In argPoints
                        builder.Append("<X>" & item.X.ToString & "</X>")
                        builder.Append("<Y>" & item.Y.ToString & "</Y>")
                    Next
                    builder.Append("</Polygon>")
                Case "POLYLINE"
                    strList = "<Polyline>"
                    builder.Append(strList)
                    For Each item As PointF In argPoints
                        builder.Append("<X>" & item.X.ToString & "</X>")
                        builder.Append("<Y>" & item.Y.ToString & "</Y>")
                    Next
                    builder.Append("</Polyline>")
            End Select
            

            Return builder.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' PNT2D counterpart of PointstoXML, with the same tags and formatting.
    ''' </summary>
    Friend Function PointstoXML2(ByVal argPoints As PNT2D(), ByVal argType As String) As String
        Try
            Dim strList As String = ""
            Dim builder As New System.Text.StringBuilder()
            Select Case argType.ToUpper
                Case "POLYGON"
                    strList = "<Polygon>"
                    builder.Append(strList)
                    For Each item As PNT2D In argPoints
                        builder.Append("<X>" & item.X.ToString & "</X>")
                        builder.Append("<Y>" & item.Y.ToString & "</Y>")
                    Next
                    builder.Append("</Polygon>")
                Case "POLYLINE"
                    strList = "<Polyline>"
                    builder.Append(strList)
                    For Each item As PNT2D In argPoints
                        builder.Append("<X>" & item.X.ToString & "</X>")
                        builder.Append("<Y>" & item.Y.ToString & "</Y>")
                    Next
                    builder.Append("</Polyline>")
            End Select


            Return builder.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region "Get Min and Max from a Point Array"
    ''' <summary>
    ''' An empty array returns the sentinel 99999999999 for both coordinates. A coordinate above
    ''' that value is never chosen. X and Y are found separately, so for (5,1) and (2,9) the result
    ''' is (2,1), which need not be an input point.
    ''' </summary>
    Friend Function GetMinXY(ByVal argPTS() As PNT2D) As PNT2D
        Dim result As New PNT2D
        Dim xmin As Double = 99999999999.0
        Dim ymin As Double = 99999999999.0

        For Each pt As PNT2D In argPTS
            If pt.X < xmin Then xmin = pt.X
            If pt.Y < ymin Then ymin = pt.Y
        Next
        result.X = xmin
        result.Y = ymin
        Return result
    End Function
    ''' <summary>
    ''' Mirror of GetMinXY: an empty array returns -99999999999 for both coordinates, and for (5,1)
    ''' and (2,9) the result is (5,9).
    ''' </summary>
    Friend Function GetMaxXY(ByVal argPTS() As PNT2D) As PNT2D
        Dim result As New PNT2D
        Dim xmax As Double = -99999999999.0
        Dim ymax As Double = -99999999999.0

        For Each pt As PNT2D In argPTS
            If pt.X > xmax Then xmax = pt.X
            If pt.Y > ymax Then ymax = pt.Y
        Next
        result.X = xmax
        result.Y = ymax
        Return result
    End Function
#End Region

#Region "Points to Byte Array and Visa Versa"
    ''' <summary>
    ''' Reads the layout PointstoByteArray writes: an Int32 count, then X and Y as Doubles for each
    ''' point, narrowed back to Single. A count of 0 gives an empty array. A buffer shorter than the
    ''' count needs throws inside the Try, so Nothing is returned.
    ''' </summary>
    Friend Function ByteArraytoPoints(ByVal argBytes As Byte()) As PointF()
        Try
            Dim m As New IO.MemoryStream(argBytes)
            Dim br As New BinaryReader(m)
            Dim count As Integer = br.ReadInt32

            Dim pnt As PointF
            Dim pnts(count - 1) As PointF
            For i As Integer = 0 To count - 1
                pnt = New PointF
                pnt.X = CSng(br.ReadDouble)
                pnt.Y = CSng(br.ReadDouble)
                pnts(i) = pnt
            Next

            Return pnts
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' The buffer is sized exactly; for 3 points it is 3 * 16 + 4 = 52 bytes. The MemoryStream
    ''' wraps this fixed array and cannot grow, so the size must match what is written. A null array
    ''' returns Nothing.
    ''' </summary>
    Friend Function PointstoByteArray(ByVal argPoints() As PointF) As Byte()
        Try
            'Lendth is 4 + ((8 * 2) * n)
            Dim len As Integer = argPoints.Length
            len = (len * 16) + 4
            Dim retBytes((len - 1)) As Byte
            Dim m As New IO.MemoryStream(retBytes)
            Dim bw As New BinaryWriter(m)
            Dim count As Integer = argPoints.Length
            bw.Write(count)
            Dim temp As Double
            For Each item As PointF In argPoints
                ' Assigning the Single to a Double makes the writer emit 8 bytes per coordinate,
                ' matching the 16 bytes per point in the size formula and the ReadDouble calls in
                ' ByteArraytoPoints.
                temp = item.X
                bw.Write(temp)
                temp = item.Y
                bw.Write(temp)
            Next

            ' The writer has filled retBytes in place, so the array itself is returned, without
            ' copying from the stream.
            Return retBytes
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
#End Region

End Class
