Imports System.IO
Imports Xunit

''' <summary>Tool outputs named from inputs with capitals, in folders of mixed case (this machine's names are case-sensitive).</summary>
Partial Public Class ZToolsTests

    ''' <summary>Filter LAS: Keep Z in sections (las2las), then Ground with its DTM (pdal), written beside the input's name.</summary>
    <Fact>
    Public Sub FilterLAS_KeepZSectionsAndGroundDTMAreWrittenToTheOutputFolder()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' The OSGeo folder is pointed at the test's tool set, which runs las2las and pdal for
            ' both modes.
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "Scans")
            WriteLas(Path.Combine(folder, "Strip1.las"), 12)
            Dim tool As Panel = HostTool(frm, "filter_las...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            ' Button2 lists the folder's files, and the first one is checked for processing.
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            ' RadioButton2 selects Keep Z in sections between txtMin and txtMax.
            Find(Of RadioButton)(tool, "RadioButton2").Checked = True
            Find(Of TextBox)(tool, "txtMin").Text = "100"
            Find(Of TextBox)(tool, "txtMax").Text = "120"
            ' The answer 2 splits the range 100 to 120 into two sections of 10, which gives the
            ' two files asserted below in the out subfolder, each keeping the input's capital S.
            AnswerDialog(Of GalbeVel.frmSettingValue)(Sub(dlg)
                                                         dlg.TextBox1.Text = "2"
                                                         dlg.butOK.PerformClick()
                                                     End Sub)
            Click(tool, "butGetFeatures")
            Assert.Equal({"Strip1_0100-0_0110-0.las", "Strip1_0110-0_0120-0.las"}, Directory.GetFiles(Path.Combine(folder, "out"), "*.las").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            ' RadioButton3 selects Ground; its outputs are checked under lowercase names, which
            ' differ from Strip1 on a case-sensitive file system.
            Find(Of RadioButton)(tool, "RadioButton3").Checked = True
            Click(tool, "butGetFeatures")
            Assert.True(File.Exists(Path.Combine(folder, "out", "strip1_ground.laz")))
            ' Only the start of the file is checked: it must begin with the ASCII grid keyword
            ' ncols.
            Assert.StartsWith("ncols", File.ReadAllText(Path.Combine(folder, "out", "strip1_ground.tif")))
        End Using
    End Sub

    ''' <summary>KY tile download of a DEM: the zipped N225E004_dem.img fetched over FTP becomes imglaz\N225E004_dem.laz (pdal, las2las).</summary>
    <Fact>
    Public Sub KYTileDownload_MakesTheCloudOfEachDEMTile()
        Dim ftpRoot As String = Path.Combine(m_Root, "ftp")
        ' A 20 by 20 ASCII grid with 5-unit cells; row r holds the values 700+r to 719+r, which
        ' gives 400 cells.
        Dim grid As New Text.StringBuilder("ncols 20" & vbLf & "nrows 20" & vbLf & "xllcorner 5000" & vbLf & "yllcorner 6000" & vbLf & "cellsize 5" & vbLf)
        For r As Integer = 0 To 19
            grid.Append(String.Join(" ", Enumerable.Range(700 + r, 20)) & vbLf)
        Next
        Directory.CreateDirectory(Path.Combine(m_Root, "img"))
        File.WriteAllText(Path.Combine(m_Root, "dem.asc"), grid.ToString)
        ' gdal_translate writes the grid as HFA (.img), and that file is then zipped on its own
        ' into N225E004_dem.zip in the FTP root's dem folder.
        Process.Start("gdal_translate", "-q -of HFA """ & Path.Combine(m_Root, "dem.asc") & """ """ & Path.Combine(m_Root, "img", "N225E004_dem.img") & """").WaitForExit()
        Directory.CreateDirectory(Path.Combine(ftpRoot, "dem"))
        IO.Compression.ZipFile.CreateFromDirectory(Path.Combine(m_Root, "img"), Path.Combine(ftpRoot, "dem", "N225E004_dem.zip"))
        Dim server As Process = Nothing
        ' ServeFtp hands back its server process, which is killed in Finally.
        Dim ftp As String = ServeFtp(ftpRoot, server)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                frm.txtOSGEO.Text = OSGeoStubs
                PlacePotreeTools()
                ' Columns are given as name^type^length; minx, maxx, miny and maxy are set below
                ' without being listed, so the dataset already holds those columns.
                Dim index As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"tilename^string^50", "ftppath^string^200", "ftplaz^string^200"})
                Dim row As DataRow = index.Tables(0).Rows.Add()
                row("tilename") = "N225E004" : row("ftppath") = ftp & "dem/N225E004_dem.zip" : row("ftplaz") = ftp & "laz/N225E004.laz"
                row("minx") = -84.5 : row("maxx") = -84.4 : row("miny") = 38.0 : row("maxy") = 38.1
                Directory.CreateDirectory(Path.Combine(m_Root, "grids"))
                index.WriteXml(Path.Combine(m_Root, "grids", "KYAPED_Dems.shp.gse.xml"), XmlWriteMode.WriteSchema)

                Dim tool As Panel = HostTool(frm, "ky_ztile_download...")
                Find(Of ComboBox)(tool, "cboType").SelectedItem = "DEM"
                Find(Of RadioButton)(tool, "RadioButton2").Checked = True
                ' The same tile name as the first and last bound limits the range to one tile.
                Find(Of TextBox)(tool, "TextBox1").Text = "N225E004"
                Find(Of TextBox)(tool, "TextBox2").Text = "N225E004"
                Click(tool, "Button2")
                Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
                Click(tool, "butGetFeatures")
                Dim las() As Byte = File.ReadAllBytes(Path.Combine(Site, "z_tools", "tile_downloads", "imglaz", "N225E004_dem.laz"))
                ' In the LAS header the legacy point count is a 32-bit value at byte 107; 400
                ' means one point per grid cell (20 × 20).
                Assert.Equal(400UI, BitConverter.ToUInt32(las, 107))
            End Using
        Finally
            server.Kill()
        End Try
    End Sub
End Class
