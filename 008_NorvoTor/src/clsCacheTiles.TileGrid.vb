Imports System.ComponentModel
Imports GMap.NET

' The two runs of pworker (StartWork / StartWorkFilter): the tile grid of the area at the started zoom, one row
' "zoom,x,y,lat,lng" per tile (Web Mercator tile numbering; lat/lng of the tile's top-left corner), written by
' pworker_RunWorkerCompleted as <zoom>.grid.csv. Tile images are not fetched here (no map provider downloads).
Partial Public Class clsCacheTiles

    Private Sub RunStandardProcess()
        sGrid = New List(Of String)
        sGrid.Add("zoom,x,y,lat,lng")
        Dim n As Double = Math.Pow(2, zoom)
        Dim x1 As Integer = CInt(Math.Floor((area.Left + 180.0) / 360.0 * n))
        Dim x2 As Integer = CInt(Math.Floor((area.Right + 180.0) / 360.0 * n))
        Dim y1 As Integer = LatToTileY(area.Top, n)
        Dim y2 As Integer = LatToTileY(area.Bottom, n)
        all = Math.Max(1, (x2 - x1 + 1) * (y2 - y1 + 1))
        Dim cnt As Integer = 0
        For x As Integer = x1 To x2
            For y As Integer = y1 To y2
                Dim lat, lng As Double
                PixelXYtoLL(x * 256, y * 256, zoom, lat, lng)
                sGrid.Add(zoom & "," & x & "," & y & "," & lat.ToString(Globalization.CultureInfo.InvariantCulture) & "," & lng.ToString(Globalization.CultureInfo.InvariantCulture))
                cnt += 1
                pworker.ReportProgress(CInt(cnt * 100 / all))
            Next
        Next
    End Sub

    Private Sub RunFilterPolygons()
        RunStandardProcess()
    End Sub

    Private Function LatToTileY(ByVal argLat As Double, ByVal argN As Double) As Integer
        Dim latRad As Double = Clip(argLat, -85.05112878, 85.05112878) * Math.PI / 180.0
        Return CInt(Math.Floor((1.0 - Math.Log(Math.Tan(latRad) + 1.0 / Math.Cos(latRad)) / Math.PI) / 2.0 * argN))
    End Function

End Class
