' Stand-in for the ArcMap host program: the command line names the add-in's manifest, the shapefiles to open as
' layers of the map and, optionally, the map document's .mxd name.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto

Public Module Program

    ''' <summary>The application with a map of the given shapefiles (first on top, as ArcMap lists them).</summary>
    Public Function OpenMap(ByVal shapefiles As IEnumerable(Of String), Optional ByVal mxdPath As String = "") As MxApplication
        Dim app As New MxApplication
        app.NormalTemplate = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Normal.mxt")
        app.MxDocument.Path = mxdPath
        For Each shp In shapefiles.Reverse()
            app.MxDocument.FocusMap.AddLayer(FeatureLayer.FromShapefile(shp))
        Next
        Return app
    End Function

    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim manifest = args.FirstOrDefault(Function(a) a.EndsWith(".esaddinx", StringComparison.OrdinalIgnoreCase))
        Dim shapefiles = args.Where(Function(a) a.EndsWith(".shp", StringComparison.OrdinalIgnoreCase)).ToList()
        Dim mxd = If(args.FirstOrDefault(Function(a) a.EndsWith(".mxd", StringComparison.OrdinalIgnoreCase)), "")
        If manifest Is Nothing Then
            Console.Error.WriteLine("Usage: ArcMap.exe <add-in>/Config.esaddinx [layer.shp ...] [document.mxd]")
            Environment.Exit(2)
        End If
        Application.EnableVisualStyles()
        Dim app = OpenMap(shapefiles, If(mxd = "", "", IO.Path.GetFullPath(mxd)))
        Dim loaded = AddIn.Load(manifest, app)
        Application.Run(New MainForm(app, loaded))
        loaded.Shutdown()
    End Sub

End Module
