Imports GMap.NET
Imports GMap.NET.MapProviders

''' <summary>
''' Tiles of the ArcGIS map service named by the user variable AVAArcGISProvider (see frmMain's map
''' service), fetched as &lt;service&gt;/tile/&lt;z&gt;/&lt;y&gt;/&lt;x&gt;.
''' </summary>
Public Class KYArcGISMapProvider
    Inherits GMapProvider

    ''' <summary>
    ''' The shared instance is the only one, since the constructor is private; GMap.NET uses
    ''' providers through such instances.
    ''' </summary>
    Public Shared ReadOnly Instance As New KYArcGISMapProvider()

    Private Sub New()
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "KYArcGIS"
        End Get
    End Property

    Public Overrides Function GetTileImage(ByVal pos As GPoint, ByVal zoom As Integer) As System.Drawing.Image
        ' The service is read from the user environment on every tile request. A change takes
        ' effect for later tiles, and a missing or empty value gives no tile.
        Dim service As String = System.Environment.GetEnvironmentVariable("AVAArcGISProvider", EnvironmentVariableTarget.User)
        If String.IsNullOrEmpty(service) Then Return Nothing
        Try
            Using wc As New System.Net.WebClient()
                ' Path order is zoom, row (Y), then column (X): zoom 5, x 8, y 12 gives
                ' "<service>/tile/5/12/8".
                Dim bytes() As Byte = wc.DownloadData(service.TrimEnd("/"c) & "/tile/" & zoom & "/" & pos.Y & "/" & pos.X)
                Return System.Drawing.Image.FromStream(New IO.MemoryStream(bytes))
            End Using
        Catch ex As Exception
            ' Any download or image decode error gives Nothing for that tile instead of an
            ' exception.
            Return Nothing
        End Try
    End Function
End Class

Namespace Global.GMap.NET.MapProviders
    ''' <summary>
    ''' Tiles of a local XYZ tile folder (&lt;folder&gt;\&lt;z&gt;\&lt;x&gt;\&lt;y&gt;.png) named by the user variable
    ''' GalveRioLocalProvider ("File://&lt;folder&gt;"), as frmZMap sets it.
    ''' </summary>
    Public Class GalveRioLocalMapProvider
        Inherits GMapProvider

        Public Shared ReadOnly Instance As New GalveRioLocalMapProvider()

        Private Sub New()
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "GalveRioLocal"
            End Get
        End Property

        Public Overrides Function GetTileImage(ByVal pos As GPoint, ByVal zoom As Integer) As System.Drawing.Image
            Dim folder As String = System.Environment.GetEnvironmentVariable("GalveRioLocalProvider", EnvironmentVariableTarget.User)
            If String.IsNullOrEmpty(folder) Then Return Nothing
            folder = folder.Replace("File://", "").Replace("/", "\")
            ' A .png is tried before a .jpg, and the first existing file is used.
            For Each ext As String In New String() {".png", ".jpg"}
                ' Folder order is z\x\y, with the column before the row, unlike the ArcGIS
                ' provider.
                Dim f As String = folder & "\" & zoom & "\" & pos.X & "\" & pos.Y & ext
                If IO.File.Exists(f) Then
                    Using fs As New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read)
                        ' The new Bitmap copies the pixels, so the file stream can close at the
                        ' end of Using. An image from Image.FromStream needs its stream to stay
                        ' open.
                        Return New System.Drawing.Bitmap(System.Drawing.Image.FromStream(fs))
                    End Using
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
