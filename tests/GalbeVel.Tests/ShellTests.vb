Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>The main window's own jobs (project, folders, indexes, help texts), behind the launch key gate.</summary>
Partial Public Class ZToolsTests

    ''' <summary>
    ''' Invokes a form's event handler by name through reflection, private ones included. The sender
    ''' is always Nothing, and the arguments are e or EventArgs.Empty. The name must match a single
    ''' method, or GetMethod throws AmbiguousMatchException.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' A loopback web server of the files of argFolder (GET by path); returns its base address. With argLength, each
    ''' answer carries its Content-Length, so that the connection stays open for the next request, as most servers do.
    ''' </summary>
    Private Shared Function ServeFolder(ByVal argFolder As String, Optional ByVal argLength As Boolean = False) As String
        ' Port 0 makes the system pick a free loopback port. The probe is stopped at once so that
        ' HttpListener can bind that same port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim web As New Net.HttpListener
        ' HttpListener requires each prefix to end with "/". The same text is returned as the base
        ' address, so callers append bare file names.
        web.Prefixes.Add("http://127.0.0.1:" & port & "/")
        web.Start()
        ' Requests are served one at a time on a background thread, so a listener still running
        ' cannot keep the test process alive.
        Dim t As New Threading.Thread(Sub()
                                          While web.IsListening
                                              ' GetContext blocks until the next request arrives.
                                              Dim ctx As Net.HttpListenerContext = web.GetContext()
                                              ' The path is unescaped and its leading slash
                                              ' trimmed; otherwise Path.Combine would treat it as
                                              ' rooted. For example, "/Z-Tools_Videos.csv" becomes
                                              ' argFolder\Z-Tools_Videos.csv.
                                              Dim f As String = Path.Combine(argFolder, Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c))
                                              If File.Exists(f) Then
                                                  Dim b() As Byte = File.ReadAllBytes(f)
                                                  ' ContentLength64 is set before the first write,
                                                  ' since the headers go out with it.
                                                  If argLength Then ctx.Response.ContentLength64 = b.Length
                                                  ctx.Response.OutputStream.Write(b, 0, b.Length)
                                              Else
                                                  ' A missing file gets a 404 with an empty body. This
                                                  ' is how the download test offers only some of the
                                                  ' index files.
                                                  ctx.Response.StatusCode = 404
                                              End If
                                              ' Closing the response ends it, so the client can
                                              ' finish reading before the loop waits again.
                                              ctx.Response.Close()
                                          End While
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Return "http://127.0.0.1:" & port & "/"
    End Function

    ''' <summary>Brings the tab pages holding ctrl to the front, as the user does before using it.</summary>
    Private Shared Sub ShowTabOf(ByVal ctrl As Control)
        ' The loop climbs from ctrl through every ancestor and selects each TabPage in its parent
        ' TabControl, so nested tabs all come to the front. A TabPage whose parent is not a
        ' TabControl makes CType throw.
        Dim c As Control = ctrl
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
    End Sub

    <Fact>
    Public Sub ProjectPicker_SavesTheProjectDefaultsAndReadsThemBack()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' A "server" folder beside Site1 under Projects; the picker's list must still hold
            ' only Site1.
            Directory.CreateDirectory(Path.Combine(m_Root, "Projects", "server"))
            Dim prefs As String = Path.Combine(m_Root, "data", "common", "preferences", "proj4_defaults.txt")
            ' One saved projection in the shared list, as name, pipe, proj4 text.
            File.WriteAllText(prefs, "Geographic | +proj=longlat +datum=WGS84 +no_defs")
            HostTool(frm, "select_project...")
            Assert.True(frm.panProject.Visible)
            Assert.Equal({"Site1"}, frm.cboProject.Items.Cast(Of String))
            Dim ky As String = "KY | +proj=lcc +lat_1=37.08 +lat_2=38.66 +lat_0=36.33 +lon_0=-85.75 +x_0=1500000 +y_0=1000000 +datum=NAD83 +units=us-ft +no_defs"
            frm.cboProj4.Text = ky
            frm.txtMaxZoom.Text = "19"
            ' The reference layer: the project's line and polygon layers.
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            ' The project is set first because the dropdown fills from Site1's xml folder.
            ' NewMainBehindGate put exactly one polyline layer there, roads.shp.gse.xml.
            Raise(frm, "cboReferenceLayer_DropDown")
            Assert.Equal({"roads.shp.gse.xml"}, frm.cboReferenceLayer.Items.Cast(Of String))
            frm.cboReferenceLayer.SelectedIndex = 0
            frm.butSaveDefaultProj4.PerformClick()
            Dim ini As String = File.ReadAllText(Path.Combine(m_Root, "Projects", "Site1", "defaults.ini"))
            ' defaults.ini is a run of section lines, each followed by its value. It starts with
            ' [PROJ4] then [REFLAYER] and ends with [MAXZOOM]; the sections between are not
            ' checked.
            Assert.StartsWith("[PROJ4]" & vbCrLf & ky & vbCrLf & "[REFLAYER]" & vbCrLf & "roads.shp.gse.xml" & vbCrLf, ini)
            Assert.EndsWith("[MAXZOOM]" & vbCrLf & "19", ini)
            ' Choosing the project again reads its projection and adds it to the shared list.
            frm.cboProj4.Text = ""
            ' Clearing the selection first makes choosing "Site1" a real change, so the selection
            ' handler runs even though Site1 was already chosen.
            frm.cboProject.SelectedIndex = -1
            frm.cboProject.SelectedItem = "Site1"
            Assert.Equal(ky, frm.cboProj4.Text)
            Assert.Contains(ky, File.ReadAllText(prefs))
        End Using
    End Sub

    <Fact>
    Public Sub SummarizeFolders_CountsFilesAndSizePerProjectAndOpensOne()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Directory.CreateDirectory(Path.Combine(m_Root, "Projects", "Site2", "a", "b"))
            ' New Byte(2999999) holds 3,000,000 bytes. With the one-byte x.txt, Site2 holds two
            ' files and 3,000,001 bytes, two levels deep. The list shows this as count "2" and
            ' size "0.003", so the count reaches nested folders.
            File.WriteAllBytes(Path.Combine(m_Root, "Projects", "Site2", "a", "b", "big.bin"), New Byte(2999999) {})
            File.WriteAllText(Path.Combine(m_Root, "Projects", "Site2", "a", "x.txt"), "x")
            frm.cboSummarizeFolder.Text = Path.Combine(m_Root, "Projects")
            ' The handler receives a LinkClicked argument whose link is Nothing.
            Raise(frm, "linkSummarizeFolders_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Dim site2 As ListViewItem = frm.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Site2")
            Assert.Equal("2", site2.SubItems(1).Text)
            Assert.Equal("0.003", site2.SubItems(2).Text)
            ' Projects holds only Site1, made by NewMainBehindGate, and Site2.
            Assert.Equal(2, frm.ListView1.Items.Count)

            ' A double click opens the project's folders: a file sent to the project's results.
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site2"
            Directory.CreateDirectory(Path.Combine(m_Root, "Projects", "Site2", "results"))
            ' The list's tab is brought to the front, as a user would do, before the row is
            ' selected.
            ShowTabOf(frm.ListView1)
            site2.Selected = True
            ' The answer is set up before the double click that opens the dialog. Inside it the
            ' test picks folder "a", selects x.txt, sends it to results and closes the dialog so
            ' the double-click handler can return.
            AnswerDialog(Of GalbeVel.frmProjectFolders)(Sub(dlg)
                                                           ' Nodes(0) is the project's root node; its children
                                                           ' are the project's subfolders, "a" among them.
                                                           Dim a As TreeNode = dlg.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "a")
                                                           dlg.TreeView1.SelectedNode = a
                                                           dlg.lsvSources.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "x.txt").Selected = True
                                                           Raise(dlg, "tlSendtoresults_Click")
                                                           dlg.Close()
                                                       End Sub)
            Raise(frm, "ListView1_DoubleClick")
            ' The content "x" shows the file came from a\x.txt.
            Assert.Equal("x", File.ReadAllText(Path.Combine(m_Root, "Projects", "Site2", "results", "x.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub SummarizeFolders_OpensAProjectOfAnotherSummarizedFolder()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Directory.CreateDirectory(Path.Combine(m_Root, "Archive", "Old1", "lidar"))
            ' Archive is not the projects folder, so opening Old1 must use the folder that was
            ' summarized.
            frm.cboSummarizeFolder.Text = Path.Combine(m_Root, "Archive")
            Raise(frm, "linkSummarizeFolders_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ShowTabOf(frm.ListView1)
            frm.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Old1").Selected = True
            Dim folders As String() = Nothing
            AnswerDialog(Of GalbeVel.frmProjectFolders)(Sub(dlg)
                                                           ' The names are read inside the callback, before
                                                           ' Close disposes the tree.
                                                           folders = dlg.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
                                                           dlg.Close()
                                                       End Sub)
            Raise(frm, "ListView1_DoubleClick")
            Assert.Equal({"lidar"}, folders)
        End Using
    End Sub

    <Fact>
    Public Sub ReadmeTexts_ShowTheChosenText()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' Each radio button swaps txtReadme to its own resource text: first the credits, then
            ' the EULA.
            frm.radReadmeCredits.Checked = True
            Assert.Equal(GalbeVel.My.Resources.credits, frm.txtReadme.Text)
            frm.radEULA.Checked = True
            Assert.Equal(GalbeVel.My.Resources.ixtavik_eula, frm.txtReadme.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The background download of the index files (one the server lacks is skipped), then a grid index deployed to the
    ''' user's grids (a folder not made yet) and the videos list.
    ''' </summary>
    <Fact>
    Public Sub IndexFiles_DownloadedInTheBackground_FeedTheGridsAndVideos()
        Dim web As String = Path.Combine(m_Root, "web")
        Directory.CreateDirectory(web)
        ' The CSV has a header and one row, with tags split by ";" and LF line ends. It is the
        ' videos list the menu reads later.
        File.WriteAllText(Path.Combine(web, "Z-Tools_Videos.csv"), "name,length,date,tags,url" & vbLf & "Clip a layer,3:10,2019,layers;clip,http://127.0.0.1:1/v1" & vbLf)
        WriteLayer(Path.Combine(web, "marion_co_in_1m_dem_2016.shp.gse.xml"))
        ' The setting is restored in Finally, so a failed assert cannot leave later tests pointed
        ' at this test's server.
        Dim keep As String = GalbeVel.My.Settings.DownloadRoot
        GalbeVel.My.Settings.DownloadRoot = ServeFolder(web)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                ' The worker is reached through a non-public property so the test can start the
                ' download itself.
                Dim worker = CType(GetType(GalbeVel.frmMain).GetProperty("m_WorkerDownload", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ComponentModel.BackgroundWorker)
                Dim done As Boolean = False
                ' The handler is attached before RunWorkerAsync, so the completion cannot be
                ' missed.
                AddHandler worker.RunWorkerCompleted, Sub() done = True
                worker.RunWorkerAsync()
                Dim t0 As Date = Date.Now
                ' DoEvents pumps the message loop so RunWorkerCompleted, posted back to this
                ' thread, can run. The wait gives up after 30 seconds.
                While Not done AndAlso (Date.Now - t0).TotalSeconds < 30
                    Application.DoEvents()
                End While
                Assert.True(done, "index download still running")
                Raise(frm, "butRefreshDownload_Click")
                ' Only the one layer is listed; the CSV is not a layer.
                Assert.Equal(1, frm.lsvDownload.Items.Count)
                Assert.Equal("marion_co_in_1m_dem_2016.shp.gse.xml", frm.lsvDownload.Items(0).Text)
                frm.lsvDownload.Items(0).Checked = True
                Raise(frm, "butDeployDownload_Click")
                Assert.Equal(1, frm.lsvUserGrid.Items.Count)
                ' "2" is the layer's line count; WriteLayer writes two rows.
                Assert.Equal("2", frm.lsvUserGrid.Items(0).SubItems(1).Text)

                frm.ZToolsVideosToolStripMenuItem.PerformClick()
                ' The menu opens the videos window without blocking, so it is found among the open
                ' forms.
                Dim videos As GalbeVel.frmVideos = Application.OpenForms.OfType(Of GalbeVel.frmVideos).First
                Assert.Equal("Clip a layer", videos.ListView1.Items(0).Text)
                videos.Close()
            End Using
        Finally
            GalbeVel.My.Settings.DownloadRoot = keep
        End Try
    End Sub

    <Fact>
    Public Sub Videos_ListsTheVideosOfTheChosenTag()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Directory.CreateDirectory(Path.Combine(m_Root, "grids", "downloads"))
            ' A blank line after the header; the tag "clip" and a longer tag that holds it.
            File.WriteAllText(Path.Combine(m_Root, "grids", "downloads", "Z-Tools_Videos.csv"), "name,length,date,tags,url" & vbLf & vbLf &
                "Clip a layer,3:10,2019,layers;clip,http://127.0.0.1:1/v1" & vbLf & "Clip lidar,4:00,2020,clipping,http://127.0.0.1:1/v2" & vbLf)
            frm.ZToolsVideosToolStripMenuItem.PerformClick()
            Dim videos As GalbeVel.frmVideos = Application.OpenForms.OfType(Of GalbeVel.frmVideos).First
            videos.ToolStripComboBox1.SelectedItem = "clip"
            ' Only the exact tag matches: choosing "clip" leaves out "Clip lidar" and skips the
            ' blank line.
            Assert.Equal({"Clip a layer"}, videos.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            videos.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DeedRunner_OpensOnTheProjectsDeedFolderAndIsReleasedWhenClosed()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            HostTool(frm, "select_project...")
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            Raise(frm, "butDeedRunner_Click")
            ' The DeedRunner window opens without blocking, and its title ends with the project
            ' folder's "DeedRunner".
            Dim deed As Form = Application.OpenForms.OfType(Of DeedRunner10.frmDeedRunner).First
            Assert.EndsWith("DeedRunner", deed.Text)
            Assert.True(Directory.Exists(Path.Combine(Site, "DeedRunner")))
            deed.Close()
            ' Closing the window clears the main form's m_Deed reference, and the form leaves
            ' OpenForms.
            Assert.Null(GetType(GalbeVel.frmMain).GetProperty("m_Deed", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
            Assert.Empty(Application.OpenForms.OfType(Of DeedRunner10.frmDeedRunner))
        End Using
    End Sub

    ''' <summary>A harmless mistake: a tool run with nothing chosen says so and writes nothing.</summary>
    <Fact>
    Public Sub ToolRunWithNothingChosen_SaysWhatIsMissing()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' A dem folder exists, but no settings are chosen in the tool.
            Directory.CreateDirectory(Path.Combine(Site, "z_tools", "dem"))
            Dim tool As Panel = HostTool(frm, "ky_point_elevations...")
            Dim said As String = Nothing
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m)
                                                    said = m.label1.Text
                                                    m.Close()
                                                End Sub)
            Click(tool, "butGetFeatures")
            Assert.Equal("Missing settings...", said)
            ' Refusing must happen before any output folder is made.
            Assert.False(Directory.Exists(Path.Combine(Site, "z_tools", "output_elev")))
        End Using
    End Sub

    <Fact>
    Public Sub DeployServer_CopiesTheViewerLibrariesToANewProjectPath()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' What the data root holds: the potree libraries, the handler and the viewer.
            For Each f In {"server/libs/potree/potree.js", "server/libs16/potree/potree.js", "server/gshandler.exe", "programs/gsviewer/gsviewer.exe"}
                Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(m_Root, f)))
                File.WriteAllText(Path.Combine(m_Root, f), f)
            Next
            ' Projects on another drive: the first tool opened there deploys the server folder.
            Dim usb As String = Path.Combine(m_Root, "usb")
            ' The project path now differs from the data root, as another drive would.
            frm.txtProjectPath.Text = usb
            HostTool(frm, "xml_to_csv...")
            For Each f In {"server/libs/potree/potree.js", "server/libs16/potree/potree.js", "server/gshandler.exe", "programs/gsviewer/gsviewer.exe"}
                ' The four files are copied with their relative paths kept under the new project
                ' path.
                Assert.Equal(f, File.ReadAllText(Path.Combine(usb, f)))
            Next
            ' The same tool opening also makes Site1's xml folder there.
            Assert.True(Directory.Exists(Path.Combine(usb, "Projects", "Site1", "xml")))
        End Using
    End Sub
End Class
