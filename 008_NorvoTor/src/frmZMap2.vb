' Shows an OpenStreetMap view through GMap.NET, centred on the stored g_ZMapLat/g_ZMapLng position
' at zoom g_ZMapZoom. Map tiles are fetched from the server and cached under the zmap folder of
' g_RootData. The constructor builds the map and adds the "reference" and "gsoverlay" overlays.
' The two buttons close the form and set the result that callers read through Cancel once it has
' closed.
Imports DotSpatial.Projections
Imports GalbeVel.ZipFiles
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports System.Windows.Forms

Friend Class frmZMap2


#Region "Global variables"

    Private m_GsOverlay As GMapOverlay
    Private m_GsExtent As GMapOverlay
    Private m_RefOverlay As GMapOverlay
    Private m_Ref1Overlay As GMapOverlay
    Friend m_SelOverlay As GMapOverlay
    ''' <summary>
    ''' Starts as True, so closing the window any way other than through Button2 reports a cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel As Boolean
        Get
            Cancel = m_Cancel
        End Get
    End Property


#End Region

#Region "Window"

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()
        Dim vFolder As String
        Dim vGsPoint, vRefPoint As GPS.Coordinate
        Dim vRefPointName As String
        Dim vRefUTM As GPS.UTM

        With MainMap
        vFolder = modFeaturestoPointCloud.g_RootData & "\zmap"
        CreateFolder(vFolder)
        .CacheLocation = vFolder
        ' ServerAndCache takes tiles from the server and keeps them in the cache folder set just
        ' above.
        Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
        .EmptyTileText = ""
        .EmptytileBrush = Brushes.Transparent
        .EmptyTileBorders = Pens.Transparent
        .EmptyMapBackground = Color.Transparent
        .Position = New PointLatLng(g_ZMapLat, g_ZMapLng)
        vGsPoint = New GPS.Coordinate(CType(.Position.Lat, Decimal), GPS.CoordinateType.Latitude)
        vRefPoint = New GPS.Coordinate(CType(.Position.Lng, Decimal), GPS.CoordinateType.Longitude)
        vRefUTM = New GPS.UTM(vGsPoint, vRefPoint)
        .MapProvider = OpenStreetMapProvider.Instance
        Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
        ' The zoom range is widened from the designer's 2-2 to 1-19 before the stored zoom is applied.
        .MaxZoom = 19
        If .MaxZoom = 0 Then .MaxZoom = 18
        .MinZoom = 1
        .Zoom = g_ZMapZoom

        m_RefOverlay = New GMapOverlay(MainMap, "reference")
        .Overlays.Add(m_RefOverlay)
        m_GsOverlay = New GMapOverlay(MainMap, "gsoverlay")
        .Overlays.Add(m_GsOverlay)

        ' A left-button drag pans the map.
        .DragButton = Windows.Forms.MouseButtons.Left
        .Zoom = .Zoom
        End With
    End Sub

    ''' <summary>
    ''' Button2 is the confirming button: it clears the cancel flag before closing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button1 sets the flag explicitly, so a caller sees Cancel as True.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

#End Region

End Class
