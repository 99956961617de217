Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The downloads: from FTP sources (KY tiles, tiles a layer names, the diagnostics self-test), the USGS tiles over https,
''' the package updates and the missing OSGeo4W and grid indexes, each from a loopback server of files the test makes.
''' </summary>
Partial Public Class ZToolsTests

    ''' <summary>
    ''' A loopback FTP server (Debian's python3-pyftpdlib, anonymous, read only) of the files of argFolder; returns its base
    ''' address. The caller kills argServer.
    ''' </summary>
    Private Shared Function ServeFtp(ByVal argFolder As String, ByRef argServer As Process) As String
        ' Port 0 lets the system choose a free loopback port; the probe is stopped at once so that
        ' pyftpdlib can bind that same port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        ' pyftpdlib's -i, -p and -d give the bind address, the port and the served folder; the
        ' folder is quoted so that paths with spaces still work.
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -d """ & argFolder & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        argServer = Process.Start(psi)
        ' Reading stderr asynchronously drains the server's log, so a full pipe cannot stall the
        ' server.
        argServer.BeginErrorReadLine()
        ' The process takes a moment to start listening, so the address is returned only once the
        ' port answers.
        WaitForPort(port)
        ' The base ends in "/", so callers append relative paths such as "laz/N225E004.laz".
        Return "ftp://127.0.0.1:" & port & "/"
    End Function

    ''' <summary>Waits (up to 10 s) until a server answers on the loopback port argPort.</summary>
    Private Shared Sub WaitForPort(ByVal argPort As Integer)
        ' 100 tries with a 100 ms pause give the 10 s limit; if every try fails the sub simply
        ' returns, and the caller's first request then fails instead.
        For i As Integer = 1 To 100
            Try
                ' A connect followed at once by a close is enough to show that a listener is up.
                Using c As New Net.Sockets.TcpClient("127.0.0.1", argPort)
                End Using
                Exit Sub
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>KY LAZ tiles of a range fetched over FTP (one already there is kept), then again with Ground ticked.</summary>
    <Fact>
    Public Sub KYTileDownload_FetchesTheLAZTilesOfTheRangeOverFTP()
        ' The FTP root holds laz/N225E004.laz with 4 points and laz/N225E005.laz with 6, so a
        ' file's point count shows which tile it came from.
        Dim ftpRoot As String = Path.Combine(m_Root, "ftp")
        For Each t In {New With {.Name = "N225E004", .Count = 4}, New With {.Name = "N225E005", .Count = 6}}
            WriteLas(Path.Combine(ftpRoot, "laz", t.Name & ".laz"), t.Count)
        Next
        Dim server As Process = Nothing
        Dim ftp As String = ServeFtp(ftpRoot, server)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                ' The KY tile index: two tiles of the range and one outside it.
                Dim grid As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"tilename^string^50", "ftppath^string^200", "ftplaz^string^200"})
                ' All three rows share one extent, so only the name can keep N230E010 out of the
                ' N225E004 to N225E005 range.
                For Each t In {"N225E004", "N225E005", "N230E010"}
                    Dim r As DataRow = grid.Tables(0).Rows.Add()
                    ' Only ftplaz is served; the ftppath DEM zips do not exist, so the LAZ choice
                    ' in cboType must make the tool use ftplaz.
                    r("tilename") = t : r("ftplaz") = ftp & "laz/" & t & ".laz" : r("ftppath") = ftp & "dem/" & t & "_dem.zip"
                    r("minx") = -84.5 : r("maxx") = -84.4 : r("miny") = 38.0 : r("maxy") = 38.1
                Next
                Directory.CreateDirectory(Path.Combine(m_Root, "grids"))
                ' WriteSchema keeps the column types in the index file, next to its rows.
                grid.WriteXml(Path.Combine(m_Root, "grids", "KYAPED_Dems.shp.gse.xml"), XmlWriteMode.WriteSchema)

                ' pdal for the ground filter is then taken from the OSGeoStubs folder.
                frm.txtOSGEO.Text = OSGeoStubs
                PlacePotreeTools()
                Dim tool As Panel = HostTool(frm, "ky_ztile_download...")
                Find(Of ComboBox)(tool, "cboType").SelectedItem = "LAZ"
                ' RadioButton2 chooses a range given by the first and last tile name in TextBox1
                ' and TextBox2; Button2 lists the tiles in it.
                Find(Of RadioButton)(tool, "RadioButton2").Checked = True
                Find(Of TextBox)(tool, "TextBox1").Text = "N225E004"
                Find(Of TextBox)(tool, "TextBox2").Text = "N225E005"
                Click(tool, "Button2")
                Dim tiles As ListView = Find(Of ListView)(tool, "ListView1")
                Assert.Equal({"N225E004", "N225E005"}, tiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                For Each item As ListViewItem In tiles.Items
                    item.Checked = True
                Next
                ' A tile already downloaded is not fetched again.
                Dim downloads As String = Path.Combine(Site, "z_tools", "tile_downloads")
                ' The 4-point tile's bytes are written under N225E005's name before the download;
                ' if the tool fetched N225E005 again, the 6-point tile would replace them and the
                ' next asserts would fail.
                Dim kept() As Byte = File.ReadAllBytes(Path.Combine(ftpRoot, "laz", "N225E004.laz"))
                File.WriteAllBytes(Path.Combine(downloads, "N225E005.laz"), kept)
                Click(tool, "butGetFeatures")
                Assert.Equal(kept, File.ReadAllBytes(Path.Combine(downloads, "N225E004.laz")))
                Assert.Equal(kept, File.ReadAllBytes(Path.Combine(downloads, "N225E005.laz")))
                ' Ground ticked: each tile goes through pdal's ground filter (its stand-in writes point format 2) and
                ' takes the filtered tile's place; grnd is left empty.
                Find(Of CheckBox)(tool, "chkFilterGround").Checked = True
                Click(tool, "butGetFeatures")
                For Each t In {"N225E004", "N225E005"}
                    Dim las() As Byte = File.ReadAllBytes(Path.Combine(downloads, t & ".laz"))
                    ' In the LAS header, byte 104 is the point data format and the UInt32 at byte
                    ' 107 is the point count: format 2 and 4 points for both tiles, since N225E005
                    ' is still the kept copy of the 4-point tile.
                    Assert.Equal({2UI, 4UI}, {CUInt(las(104)), BitConverter.ToUInt32(las, 107)})
                Next
                ' grnd is the filter's working folder; being empty shows that each filtered result
                ' was moved out of it.
                Assert.Empty(Directory.GetFiles(Path.Combine(downloads, "grnd")))
            End Using
        Finally
            ' The server is killed even when an assert fails; ServeFtp has set it by the time the
            ' Try is entered.
            server.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub DownloadTiles_FetchesTheTileEachFeatureOfTheLayerNames()
        Dim ftpRoot As String = Path.Combine(m_Root, "ftp")
        Directory.CreateDirectory(Path.Combine(ftpRoot, "ortho"))
        ' Each zip's text names its tile, so each downloaded file can be traced to its source.
        File.WriteAllText(Path.Combine(ftpRoot, "ortho", "a1.zip"), "tile a1")
        File.WriteAllText(Path.Combine(ftpRoot, "ortho", "a2.zip"), "tile a2")
        Dim server As Process = Nothing
        Dim ftp As String = ServeFtp(ftpRoot, server)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
                ' A polygon layer of tiles: the tile name and its address on the server.
                Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"sheet^string^50", "link^string^200"})
                For Each t In {"a1", "a2"}
                    Dim pts(3) As GalbeVel.modFeaturestoPointCloud.PNT2D
                    ' Four points with the last equal to the first close a triangle ring: (-84.5,
                    ' 38.0), (-84.4, 38.0), (-84.4, 38.1) and back.
                    pts(0).X = -84.5 : pts(0).Y = 38.0 : pts(1).X = -84.4 : pts(1).Y = 38.0 : pts(2).X = -84.4 : pts(2).Y = 38.1 : pts(3) = pts(0)
                    Dim r As DataRow = ds.Tables(0).Rows.Add()
                    r("sheet") = "sheet_" & t : r("link") = ftp & "ortho/" & t & ".zip"
                    ' muid_g, geometrytype and geometry are not in the column list passed in, yet
                    ' are filled here, as minx to maxy are in the KY index.
                    r("muid_g") = Guid.NewGuid.ToString : r("geometrytype") = "polygon"
                    r("geometry") = New GalbeVel.clsToByteArray().PointstoXML2(pts, "polygon")
                Next
                ' The second table's one row gives the layer's geometry type.
                ds.Tables(1).Rows.Add()("geometrytype") = "polygon"
                ds.WriteXml(Path.Combine(Site, "xml", "sheets.shp.gse.xml"), XmlWriteMode.WriteSchema)

                Dim tool As Panel = HostTool(frm, "download_tiles...")
                ' cboXML is filled by its DropDown handler, which must run before the layer file
                ' can be selected.
                Raise(ToolForm(Of GalbeVel.frmDownloadTiles)(frm), "cboXML_DropDown")
                Find(Of ComboBox)(tool, "cboXML").SelectedItem = "sheets.shp.gse.xml"
                Find(Of ComboBox)(tool, "cboElev").SelectedItem = "link"
                Find(Of ComboBox)(tool, "cboHeight").SelectedItem = "sheet"
                ' "Tiles to download: 2 ... continue?" Yes.
                AnswerDialog(Of IxtaVik.frmMessage)(Sub(m) m.Button2.PerformClick())
                ' The message box's answer is registered before the click that opens it.
                Click(tool, "butGetFeatures")
                Dim downloads As String = Path.Combine(Site, "z_tools", "tile_downloads")
                Assert.Equal("tile a1", File.ReadAllText(Path.Combine(downloads, "sheet_a1.zip")))
                Assert.Equal("tile a2", File.ReadAllText(Path.Combine(downloads, "sheet_a2.zip")))
                ' Both sides are sorted, so the order in which the tiles are listed does not
                ' matter.
                Assert.Equal({"sheet_a1.zip", "sheet_a2.zip"}, Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n))
            End Using
        Finally
            server.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' A loopback FTP server (anonymous, passive) that sends the first 4096 bytes of any file asked for and then drops the
    ''' data connection, as a line that breaks off does; returns its base address.
    ''' </summary>
    Private Shared Function ServeBrokenFtp() As String
        ' This listener stays bound while the thread runs, unlike the released probe in ServeFtp.
        Dim ctl As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ctl.Start()
        ' The thread serves a single control connection and then stops the listener; IsBackground
        ' keeps it from holding the test process open.
        Dim t As New Threading.Thread(Sub()
                                          Using c As Net.Sockets.TcpClient = ctl.AcceptTcpClient()
                                              Dim rd As New StreamReader(c.GetStream())
                                              ' FTP replies end in CRLF, hence NewLine; AutoFlush
                                              ' sends each reply as soon as it is written.
                                              Dim wr As New StreamWriter(c.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                                              Dim data As Net.Sockets.TcpListener = Nothing
                                              wr.WriteLine("220 ready")
                                              Dim cmd As String = rd.ReadLine()
                                              While cmd IsNot Nothing
                                                  ' Only the verb before the first space is matched;
                                                  ' arguments are ignored, so any file path gets the
                                                  ' same broken transfer.
                                                  Select Case cmd.Split(" "c)(0).ToUpper
                                                      Case "USER" : wr.WriteLine("331 password")
                                                      Case "PASS" : wr.WriteLine("230 in")
                                                      Case "PWD" : wr.WriteLine("257 ""/""")
                                                      Case "CWD" : wr.WriteLine("250 ok")
                                                      Case "TYPE" : wr.WriteLine("200 ok")
                                                      Case "PASV"
                                                          data = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                                                          data.Start()
                                                          Dim p As Integer = CType(data.LocalEndpoint, Net.IPEndPoint).Port
                                                          ' The passive reply gives the port as two bytes, p \
                                                          ' 256 and p Mod 256: port 50000 is sent as 195,80,
                                                          ' since 195 × 256 + 80 = 50000.
                                                          wr.WriteLine("227 passive (127,0,0,1," & (p \ 256) & "," & (p Mod 256) & ")")
                                                      Case "RETR"
                                                          wr.WriteLine("150 opening")
                                                          ' data is the listener of the latest PASV; the
                                                          ' client's passive mode sends PASV before RETR.
                                                          Dim d As Net.Sockets.TcpClient = data.AcceptTcpClient()
                                                          d.GetStream().Write(New Byte(4095) {}, 0, 4096)
                                                          ' The pause gives the client time to take in the
                                                          ' 4096 bytes before the connection is cut.
                                                          Threading.Thread.Sleep(200)
                                                          ' Linger on with a zero timeout makes Close reset
                                                          ' the connection instead of closing it in order, so
                                                          ' the client sees an error rather than a clean end
                                                          ' of file that would look like a whole transfer.
                                                          d.LingerState = New Net.Sockets.LingerOption(True, 0)
                                                          d.Close()
                                                          ' 426 also reports the abort on the control
                                                          ' connection.
                                                          wr.WriteLine("426 transfer aborted")
                                                      Case "QUIT"
                                                          wr.WriteLine("221 bye")
                                                          Exit While
                                                      Case Else : wr.WriteLine("502 not here")
                                                  End Select
                                                  ' ReadLine returns Nothing once the client closes
                                                  ' the control connection, which ends the loop.
                                                  cmd = rd.ReadLine()
                                              End While
                                          End Using
                                          ctl.Stop()
                                      End Sub) With {.IsBackground = True}
        t.Start()
        ' The port is read from ctl, which is already listening, so the address works before the
        ' thread accepts.
        Return "ftp://127.0.0.1:" & CType(ctl.LocalEndpoint, Net.IPEndPoint).Port & "/"
    End Function

    ''' <summary>A tile whose transfer breaks off is not left in part, so that the next run fetches it again.</summary>
    <Fact>
    Public Sub FTPDownload_LeavesNoPartOfATileWhoseTransferBreaksOff()
        Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"sheet^string^50", "link^string^200"})
        Dim r As DataRow = ds.Tables(0).Rows.Add()
        ' The path is never read by the server; every RETR gets the broken 4096-byte transfer.
        r("sheet") = "sheet_a1" : r("link") = ServeBrokenFtp() & "ortho/a1.zip"
        Dim downloads As String = Path.Combine(m_Root, "tile_downloads")
        Directory.CreateDirectory(downloads)
        ' FTPDownload is called without any form; the test expects it to return after the broken
        ' transfer rather than throw.
        Call New GalbeVel.clsDownloadUnzip().FTPDownload(downloads, ds, "link", "sheet")
        ' Not even a partial 4096-byte file may be left, since a leftover file would count as
        ' already downloaded on the next run.
        Assert.Empty(Directory.GetFiles(downloads))
    End Sub

    ''' <summary>The diagnostics self-test (a form nothing in the program opens yet): the grids package and a KY DEM tile, each downloaded and unzipped.</summary>
    <Fact>
    Public Sub Diagnostics_DownloadsAndUnzipsBothTestFiles()
        Dim ftpRoot As String = Path.Combine(m_Root, "ftp")
        Dim web As String = Path.Combine(m_Root, "web")
        ' Each zip holds one file whose text is its own name, so the unzipped files can be checked
        ' by their contents.
        For Each z In {New With {.Dir = Path.Combine(ftpRoot, "kyaped", "DEMs_5FT"), .Zip = "N110E289_DEM.zip", .Inner = "N110E289_dem.img"},
                       New With {.Dir = web, .Zip = "grids.zip", .Inner = "KYAPED_Dems.shp.gse.xml"}}
            Dim src As String = Path.Combine(m_Root, "src_" & z.Zip)
            Directory.CreateDirectory(src)
            File.WriteAllText(Path.Combine(src, z.Inner), z.Inner)
            Directory.CreateDirectory(z.Dir)
            ' Without the include-base-directory flag, each zip holds its file at its root.
            IO.Compression.ZipFile.CreateFromDirectory(src, Path.Combine(z.Dir, z.Zip))
        Next
        ' The self-test writes to CommonApplicationData\IxtaVik, outside m_Root, so the test must
        ' clean up after itself.
        Dim ixtavik As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "IxtaVik")
        ' What the self-test writes there, removed afterwards unless it was there before.
        Dim made() As String = {"grids.zip", "N110E289_DEM.zip", "grids", "img"}.Select(Function(n) Path.Combine(ixtavik, n)).
            Where(Function(f) Not File.Exists(f) AndAlso Not Directory.Exists(f)).ToArray
        Dim server As Process = Nothing
        ' Both settings are shared by the whole program, so they are restored in the Finally.
        Dim keep() As String = {GalbeVel.My.Settings.KYFtpRoot, GalbeVel.My.Settings.PackageRoot}
        GalbeVel.My.Settings.KYFtpRoot = ServeFtp(ftpRoot, server)
        GalbeVel.My.Settings.PackageRoot = ServeFolder(web)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                Using diag As New GalbeVel.frmDiagnostics
                    diag.Show()
                    ' The results are read right after the click, so the whole run is expected to
                    ' finish within it.
                    diag.Button1.PerformClick()
                    Assert.Contains("DownloadTest1: True", diag.TextBox1.Text)
                    Assert.Contains("DownloadTest2: True", diag.TextBox1.Text)
                    Assert.Contains("Stopping Diagnostics", diag.TextBox1.Text)
                End Using
            End Using
            ' grids.zip is unzipped into IxtaVik\grids and the DEM zip into IxtaVik\img.
            Assert.Equal("KYAPED_Dems.shp.gse.xml", File.ReadAllText(Path.Combine(ixtavik, "grids", "KYAPED_Dems.shp.gse.xml")))
            Assert.Equal("N110E289_dem.img", File.ReadAllText(Path.Combine(ixtavik, "img", "N110E289_dem.img")))
        Finally
            server.Kill()
            GalbeVel.My.Settings.KYFtpRoot = keep(0)
            GalbeVel.My.Settings.PackageRoot = keep(1)
            For Each f In made
                If Directory.Exists(f) Then Directory.Delete(f, True) Else File.Delete(f)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' The USGS DEM download: the elevation service lists the tiles crossing the polygon, each tile is fetched from the
    ''' https address the service gives (a loopback https server of stubs/fileserver on port 443, the only port that
    ''' address can carry), unzipped, clipped and projected with gdal and made a cloud with pdal and las2las.
    ''' </summary>
    <Fact>
    Public Sub USGSDEM_FetchesTheListedTilesOverHttpsAndMakesTheirCloud()
        ' The tile: a 20 x 20 grid of 0.005 degree cells over the polygon, as an Erdas image in a zip (the usual USGS name).
        Dim tiles As String = Path.Combine(m_Root, "tiles")
        ' An ASCII grid of 20 × 20 cells of 0.005 degrees from (-84.5, 38) covers -84.5 to -84.4
        ' and 38.0 to 38.1; row r holds the values 300 + r to 319 + r.
        Dim grid As New Text.StringBuilder("ncols 20" & vbLf & "nrows 20" & vbLf & "xllcorner -84.5" & vbLf & "yllcorner 38" & vbLf & "cellsize 0.005" & vbLf)
        For r As Integer = 0 To 19
            grid.Append(String.Join(" ", Enumerable.Range(300 + r, 20)) & vbLf)
        Next
        Directory.CreateDirectory(Path.Combine(m_Root, "img"))
        File.WriteAllText(Path.Combine(m_Root, "dem.asc"), grid.ToString)
        ' gdal_translate writes the grid as an HFA image in EPSG:4326; WaitForExit makes sure the
        ' image exists before it is zipped.
        Process.Start("gdal_translate", "-q -of HFA -a_srs EPSG:4326 """ & Path.Combine(m_Root, "dem.asc") & """ """ & Path.Combine(m_Root, "img", "imgn39w085_13.img") & """").WaitForExit()
        Directory.CreateDirectory(tiles)
        IO.Compression.ZipFile.CreateFromDirectory(Path.Combine(m_Root, "img"), Path.Combine(tiles, "n39w085.zip"))
        ' The elevation service's answer to its id query and its record query.
        Dim web As String = Path.Combine(m_Root, "web")
        Directory.CreateDirectory(Path.Combine(web, "3DEPElevation", "ImageServer"))
        ' One file answers both queries: objectIds gives the id 5 and features gives that record,
        ' whose url has no port and so needs the https server on 443.
        File.WriteAllText(Path.Combine(web, "3DEPElevation", "ImageServer", "query"),
            "{" & vbLf & " ""objectIds"": [5]," & vbLf & " ""features"": [{ ""attributes"": {" & vbLf & "  ""name"": ""n39w085""," & vbLf &
            "  ""productname"": ""USGS 1/3 arc-second""," & vbLf & "  ""url"": ""https://127.0.0.1/n39w085.zip""," & vbLf & "  ""resolution_x"": 10," & vbLf &
            "  ""centerx"": -9405000," & vbLf & "  ""centery"": 4583000," & vbLf & "  ""acquisitiondate"": 1546300800000" & vbLf & " }}]" & vbLf & "}")
        ' serve.py is given the tiles folder, port 443 and tls; its path is found relative to the
        ' OSGeoStubs folder.
        Dim tls As Process = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(Path.GetDirectoryName(OSGeoStubs), "..", "fileserver", "serve.py") & """ """ & tiles & """ 443 tls") With {.UseShellExecute = False, .RedirectStandardError = True})
        tls.BeginErrorReadLine()
        Dim keep As String = GalbeVel.My.Settings.USGSElevationRoot
        GalbeVel.My.Settings.USGSElevationRoot = ServeFolder(web)
        ' The loopback server's certificate is its own: accepted for this test only.
        Net.ServicePointManager.ServerCertificateValidationCallback = Function(s, c, ch, e) True
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                frm.txtOSGEO.Text = OSGeoStubs
                PlacePotreeTools()
                GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
                WritePolygonLayer("area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)
                Dim tool As Panel = HostTool(frm, "usgs_dem_download...")
                Dim folder As String = Path.Combine(m_Root, "usgs")
                Directory.CreateDirectory(folder)
                Find(Of TextBox)(tool, "txtFolder").Text = folder
                Raise(ToolForm(Of GalbeVel.frmUSGSDEM)(frm), "cboXML_DropDown")
                Find(Of ComboBox)(tool, "cboXML").SelectedItem = "area.shp.gse.xml"
                Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
                ' A Web Mercator entry is added and selected, which is what the "Mercator" check
                ' on gdalinfo's output depends on.
                prj.Items.Add("Web Mercator(3857) | +proj=merc +a=6378137 +b=6378137 +lon_0=0 +k=1 +x_0=0 +y_0=0 +units=m +no_defs")
                prj.SelectedIndex = prj.Items.Count - 1
                ' The https server must answer before the tool asks it for anything.
                WaitForPort(443)
                Click(tool, "Button2")
                Dim list As ListView = Find(Of ListView)(tool, "ListView1")
                ' One item only: its text is the tile name, its Name key the url and its third
                ' column 4326.
                Assert.Equal("n39w085|https://127.0.0.1/n39w085.zip|4326", String.Join(";", list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.Name & "|" & i.SubItems(2).Text)))
                list.Items(0).Checked = True
                Click(tool, "butGetFeatures")
                ' Downloaded and unzipped, clipped to the polygon's extent and projected (gdal), then a cloud of its cells.
                Dim info As New ProcessStartInfo("gdalinfo", """" & Path.Combine(folder, "imgn39w085_13_clip_projected.tif") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                Using p As Process = Process.Start(info)
                    Dim text As String = p.StandardOutput.ReadToEnd
                    Assert.Contains("Mercator", text)
                End Using
                ' The triangle's extent, 0.06 by 0.06 degrees, covers 12 × 12 = 144 cells of
                ' 0.005, which is inside the 100 to 300 points expected at header byte 107.
                Assert.InRange(BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "imglaz", "imgn39w085_13_clip_projected.laz")), 107), 100UI, 300UI)
            End Using
        Finally
            Net.ServicePointManager.ServerCertificateValidationCallback = Nothing
            GalbeVel.My.Settings.USGSElevationRoot = keep
            tls.Kill()
        End Try
    End Sub

    ''' <summary>The USGS DEM listing of an extent that crosses three rasters, each record asked for in turn over kept-alive connections.</summary>
    <Fact>
    Public Sub USGSDEM_ListsAnExtentOfSeveralRasters()
        Dim web As String = Path.Combine(m_Root, "web")
        Directory.CreateDirectory(Path.Combine(web, "3DEPElevation", "ImageServer"))
        ' Three ids are listed, yet the served record is the same for each request, so the list
        ' must still hold the single item n39w085.
        File.WriteAllText(Path.Combine(web, "3DEPElevation", "ImageServer", "query"),
            "{" & vbLf & " ""objectIds"": [5, 6, 7]," & vbLf & " ""features"": [{ ""attributes"": {" & vbLf & "  ""name"": ""n39w085""," & vbLf &
            "  ""url"": ""https://127.0.0.1/n39w085.zip""," & vbLf & "  ""resolution_x"": 10," & vbLf &
            "  ""centerx"": -9405000," & vbLf & "  ""centery"": 4583000" & vbLf & " }}]" & vbLf & "}")
        Dim keep As String = GalbeVel.My.Settings.USGSElevationRoot
        GalbeVel.My.Settings.USGSElevationRoot = ServeFolder(web, True)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
                WritePolygonLayer("area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)
                Dim tool As Panel = HostTool(frm, "usgs_dem_download...")
                Raise(ToolForm(Of GalbeVel.frmUSGSDEM)(frm), "cboXML_DropDown")
                Find(Of ComboBox)(tool, "cboXML").SelectedItem = "area.shp.gse.xml"
                ' Button2 only lists the tiles; nothing is fetched, so no https server is started
                ' here.
                Click(tool, "Button2")
                Dim list As ListView = Find(Of ListView)(tool, "ListView1")
                Assert.Equal("n39w085|https://127.0.0.1/n39w085.zip", String.Join(";", list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.Name)))
            End Using
        Finally
            GalbeVel.My.Settings.USGSElevationRoot = keep
        End Try
    End Sub

    ''' <summary>Runs the main window's package worker (as Load starts it) to its end; returns its error, if any.</summary>
    Private Shared Function RunPackageWorker(ByVal frm As GalbeVel.frmMain) As Exception
        ' The worker is read through a non-public property found by reflection.
        Dim prop As PropertyInfo = GetType(GalbeVel.frmMain).GetProperty("m_workerPackageUpdates", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' Set through the property so that, as with a VB WithEvents member, the form's handlers
        ' are attached to the new worker.
        If prop.GetValue(frm) Is Nothing Then prop.SetValue(frm, New ComponentModel.BackgroundWorker)
        Dim worker = CType(prop.GetValue(frm), ComponentModel.BackgroundWorker)
        Dim done As Boolean = False
        Dim err As Exception = Nothing
        ' RunWorkerCompleted is raised through the message loop, so the loop below must pump
        ' messages until done is set.
        AddHandler worker.RunWorkerCompleted, Sub(s, e)
                                                  err = e.Error
                                                  done = True
                                              End Sub
        worker.RunWorkerAsync()
        Dim t0 As Date = Date.Now
        While Not done AndAlso (Date.Now - t0).TotalSeconds < 30
            Application.DoEvents()
        End While
        ' A worker still running after 30 seconds fails the test here, not at a later assert.
        Assert.True(done, "package worker still running")
        Return err
    End Function

    ''' <summary>Package updates: a newer version on the package site is downloaded in the background and moved in place at the next start.</summary>
    <Fact>
    Public Sub PackageUpdates_FetchNewerPackagesAndPutThemInPlaceAtTheNextStart()
        Dim web As String = Path.Combine(m_Root, "web")
        Directory.CreateDirectory(web)
        ' Each pkg.zip.2 holds a folder named pkg in lower case with version.txt "pkg 2.0";
        ' pkg.2.txt gives the site's version "2.0".
        For Each pkg In {"CloudCompare", "gsviewer", "gscli", "server"}
            Dim src As String = Path.Combine(m_Root, "pkg_" & pkg, pkg.ToLower)
            Directory.CreateDirectory(src)
            File.WriteAllText(Path.Combine(src, "version.txt"), pkg & " 2.0")
            IO.Compression.ZipFile.CreateFromDirectory(src, Path.Combine(web, pkg & ".zip.2"), IO.Compression.CompressionLevel.Fastest, True)
            File.WriteAllText(Path.Combine(web, pkg.ToLower & ".2.txt"), "2.0")
        Next
        ' The versions installed so far.
        For Each key In {"CloudCompareVersion", "gsviewerversion", "gscliversion", "serverVersion"}
            ' Every package is recorded as installed at 1.0, so each one is older than the 2.0
            ' offered.
            SaveSetting("GeoSync GO", "AM Tools", key, "1.0")
        Next
        ' Old program folders hold old.txt; server has none.
        For Each pkg In {"cloudcompare", "gsviewer", "gscli"}
            Directory.CreateDirectory(Path.Combine(m_Root, "programs", pkg))
            File.WriteAllText(Path.Combine(m_Root, "programs", pkg, "old.txt"), pkg & " 1.0")
        Next
        Dim keep As String = GalbeVel.My.Settings.PackageRoot
        GalbeVel.My.Settings.PackageRoot = ServeFolder(web)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                ' The first run only downloads and unpacks into data\_temp\packages and records
                ' the new version; nothing is moved in place yet.
                Assert.Null(RunPackageWorker(frm))
                Dim packages As String = Path.Combine(m_Root, "data", "_temp", "packages")
                Assert.Equal("gsviewer 2.0", File.ReadAllText(Path.Combine(packages, "gsviewer", "version.txt")))
                Assert.Equal("2.0", GetSetting("GeoSync GO", "AM Tools", "gsviewerversion", ""))
                ' The next start: each package moved in place, and nothing downloaded again.
                Assert.Null(RunPackageWorker(frm))
                ' Only version.txt is left, so the old folder was replaced, not merged with.
                Assert.Equal({"version.txt"}, Directory.GetFiles(Path.Combine(m_Root, "programs", "gsviewer")).Select(Function(f) Path.GetFileName(f)))
                Assert.Equal("gsviewer 2.0", File.ReadAllText(Path.Combine(m_Root, "programs", "gsviewer", "version.txt")))
                ' The zip's content is "CloudCompare 2.0"; ToLower compares it with "cloudcompare
                ' 2.0" whatever its case.
                Assert.Equal("cloudcompare 2.0", File.ReadAllText(Path.Combine(m_Root, "programs", "cloudcompare", "version.txt")).ToLower)
                ' The server package goes to m_Root\Projects\server, not to programs.
                Assert.Equal("server 2.0", File.ReadAllText(Path.Combine(m_Root, "Projects", "server", "version.txt")))
                Assert.Empty(Directory.GetDirectories(packages))
            End Using
        Finally
            GalbeVel.My.Settings.PackageRoot = keep
        End Try
    End Sub

    ''' <summary>The links the main window shows when OSGeo4W or the KY grid indexes are missing: each downloads them from the download site.</summary>
    <Fact>
    Public Sub MissingOSGeoAndGrids_AreDownloadedByTheirLinks()
        Dim web As String = Path.Combine(m_Root, "web")
        Dim src As String = Path.Combine(m_Root, "osgeo_src", "OSGeo4W64", "bin")
        Directory.CreateDirectory(src)
        File.WriteAllText(Path.Combine(src, "pdal.exe"), "pdal")
        Directory.CreateDirectory(web)
        ' With the include-base-directory flag the zip's root holds OSGeo4W64\bin\pdal.exe.
        IO.Compression.ZipFile.CreateFromDirectory(Path.GetDirectoryName(src), Path.Combine(web, "OSGeo4W64.zip"), IO.Compression.CompressionLevel.Fastest, True)
        Dim grids() As String = {"KYAPED_Dems", "KYAPED_6IN_Aerial", "KYAPED_1FT_Aerial", "Kentucky_10K_NAIP"}
        For Each g In grids
            WriteLayer(Path.Combine(web, g & ".shp.gse.xml"))
        Next
        Dim keep As String = GalbeVel.My.Settings.DownloadRoot
        GalbeVel.My.Settings.DownloadRoot = ServeFolder(web)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                ' txtOSGEO names a folder that does not exist yet; the link must unzip OSGeo4W64
                ' there.
                frm.txtOSGEO.Text = Path.Combine(m_Root, "tools", "OSGeo4W64")
                Raise(frm, "linkOSGEO_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                Assert.Equal("pdal", File.ReadAllText(Path.Combine(m_Root, "tools", "OSGeo4W64", "bin", "pdal.exe")))
                ' txtPdalPath becomes txtOSGEO with a literal "\bin" appended.
                Assert.Equal(Path.Combine(m_Root, "tools", "OSGeo4W64") & "\bin", frm.txtPdalPath.Text)
                Raise(frm, "linkgrids_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                ' Both lists are sorted, so the check needs exactly the four index files in
                ' m_Root\grids, in any order.
                Assert.Equal(grids.Select(Function(g) g & ".shp.gse.xml").OrderBy(Function(g) g),
                             Directory.GetFiles(Path.Combine(m_Root, "grids")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(g) g))
            End Using
        Finally
            GalbeVel.My.Settings.DownloadRoot = keep
        End Try
    End Sub
End Class
