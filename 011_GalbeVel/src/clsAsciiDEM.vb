''' <summary>
''' An ESRI ASCII grid (.asc) DEM: its header (ncols, nrows, xllcorner/xllcenter, yllcorner/yllcenter,
''' cellsize or dx/dy, NODATA_value) and, when loaded, its values, read by GetDemValue at a map position.
''' </summary>
Public Class clsAsciiDEM
    Friend llx As Double
    Friend lly As Double
    Friend dx As Double
    Friend dy As Double
    Friend dSize As Double
    Friend nSize As Double
    Friend nCols As Integer
    Friend nRows As Integer
    Friend NoData As Double = -9999
    Private m_Values(,) As Double

    ''' <summary>Reads the header of argFile; with argHeaderOnly False the grid values as well.</summary>
    Friend Sub InitializeDem(ByVal argFile As String, ByVal argHeaderOnly As Boolean)
        Dim isCenter As Boolean = False
        Using sr As New IO.StreamReader(argFile)
            Dim line As String = sr.ReadLine
            Dim headerLines As Integer = 0
            Do While line IsNot Nothing
                Dim parts() As String = line.Trim.Split(New Char() {" "c, Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length <> 2 OrElse Char.IsDigit(parts(0)(0)) OrElse parts(0).StartsWith("-") Then Exit Do
                Dim v As Double = Val(parts(1))
                Select Case parts(0).ToLower
                    Case "ncols" : nCols = CInt(v)
                    Case "nrows" : nRows = CInt(v)
                    Case "xllcorner" : llx = v
                    Case "yllcorner" : lly = v
                    Case "xllcenter" : llx = v : isCenter = True
                    Case "yllcenter" : lly = v : isCenter = True
                    Case "cellsize" : dSize = v : dx = v : dy = v : nSize = v
                    Case "dx" : dx = v
                    Case "dy" : dy = v
                    Case "nodata_value" : NoData = v
                End Select
                headerLines += 1
                line = sr.ReadLine
            Loop
            If nSize = 0 AndAlso dx = dy Then dSize = dx
            If isCenter Then
                llx -= dx / 2
                lly -= dy / 2
            End If
            If argHeaderOnly Then Exit Sub
            ReDim m_Values(nRows - 1, nCols - 1)
            Dim r As Integer = 0
            Dim c As Integer = 0
            Do While line IsNot Nothing AndAlso r < nRows
                For Each tok As String In line.Split(New Char() {" "c, Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
                    m_Values(r, c) = Val(tok)
                    c += 1
                    If c = nCols Then
                        c = 0
                        r += 1
                        If r = nRows Then Exit For
                    End If
                Next
                line = sr.ReadLine
            Loop
        End Using
    End Sub

    ''' <summary>The value of the cell holding (argX, argY); NoData outside the grid or before the values are read.</summary>
    Friend Function GetDemValue(ByVal argX As Double, ByVal argY As Double) As Double
        If m_Values Is Nothing Then Return NoData
        Dim c As Integer = CInt(Math.Floor((argX - llx) / dx))
        Dim r As Integer = nRows - 1 - CInt(Math.Floor((argY - lly) / dy))
        If c < 0 OrElse c >= nCols OrElse r < 0 OrElse r >= nRows Then Return NoData
        Return m_Values(r, c)
    End Function
End Class
