Imports System.IO
Imports Xunit
Imports NorvoTor
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM

' The catalogue of 3D folders: start, add (button and LAS drop), publish of the point cloud through the job queue.
Public Class FolderTests

    ''' <summary>A folder published earlier: its 3d_data.xml and a point cloud of argPoints points in the cloud.</summary>
    Private Shared Sub PublishedEarlier(frm As frm3dTools, root As String, folder As String, argPoints As Integer)
        ' "folder:group" gives the folder a group
        Dim group As String = If(folder.Contains(":"), folder.Split(":"c)(1), "Default")
        ' A "folder:group" argument splits at the colon: "site1:Campus" gives folder site1 in
        ' group Campus, while "site2" stays whole with group Default.
        folder = folder.Split(":"c)(0)
        Dim dir As String = Path.Combine(root, "seed", folder)
        Directory.CreateDirectory(dir)
        ' Create3d_DataXML names the folder "Site " plus its name, and the edit tests expect that
        ' text in the dialog.
        Invoke(frm, "Create3d_DataXML", dir, "Site " & folder)
        Dim ds As New DataSet
        ' Read and written with the schema so the column types survive the round trip.
        ds.ReadXml(Path.Combine(dir, "3d_data.xml"), XmlReadMode.ReadSchema)
        ds.Tables(0).Rows(0)("folder") = folder
        ds.Tables(0).Rows(0)("group") = group
        ds.Tables(0).Rows(0)("latitude") = "38.05"
        ds.Tables(0).Rows(0)("longitude") = "-84.5"
        ds.WriteXml(Path.Combine(dir, "3d_data.xml"), XmlWriteMode.WriteSchema)
        ' A minimal cloud.js that carries only the point count. The start sums these counts, so
        ' two folders of 1500 give the 3000 checked later.
        File.WriteAllText(Path.Combine(dir, "cloud.js"), "{""version"": ""1.7"", ""points"": " & argPoints & ", ""spacing"": 1}")
        ' Both containers are made first so the uploads work on a store that has none yet.
        g_Blob.Create3dContainer()
        g_Blob.Create3dPntsContainer()
        ' Published under 3dviewer/xml/<folder> and 3dviewer/pointclouds/<folder>, the two
        ' prefixes the delete test expects to be emptied.
        Assert.True(g_Blob.UploadTo3d("3dviewer/xml/" & folder, Path.Combine(dir, "3d_data.xml"), "", "", ""))
        Assert.True(g_Blob.UploadTo3d("3dviewer/pointclouds/" & folder, Path.Combine(dir, "cloud.js"), "", "", ""))
    End Sub

    ''' <summary>
    ''' Signs in, publishes each named folder with 1500 points, clicks Start and waits until the
    ''' form reports it has started; AccountTests calls it too.
    ''' </summary>
    Friend Shared Function Started(plan As String, root As String, ParamArray folders() As String) As frm3dTools
        Dim frm As frm3dTools = OpenSignedIn(plan, root)
        For Each f In folders
            PublishedEarlier(frm, root, f, 1500)
        Next
        Invoke(frm, "butStart_Click", frm, EventArgs.Empty)
        ' The start finishes asynchronously, and m_Started is the flag that is polled.
        Assert.True(WaitFor(Function() frm.m_Started))
        Return frm
    End Function

    ''' <summary>
    ''' Starting reads both folders from the cloud into m_Data, downloads each 3d_data.xml into its
    ''' working folder and saves the catalogue back. A second start from the toolbar must not list a
    ''' folder twice or leave the progress window open.
    ''' </summary>
    <Fact>
    Public Sub StartPublisherBuildsTheCatalogueFromTheCloud()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        Dim data As DataSet = Field(frm, "m_Data")
        ' Sorted first, since the test does not fix the order of rows from the cloud.
        Assert.Equal({"site1", "site2"}, data.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("folder").ToString).OrderBy(Function(s) s).ToArray)
        Assert.Equal(3000, frm.m_TotalPTs)
        Assert.Equal("sb001", frm.m_3dUser)
        ' Each folder's XML lands under working, then the folder, then 3dviewer/xml, then the
        ' folder again.
        Assert.True(File.Exists(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml")))
        ' the catalogue goes back to the cloud
        Assert.Contains("3dviewer/Cloud_3d_db.xml", g_Blob.QueryBlobs3DList("3dviewer"))
        ' Find with True searches the whole tree, not only its top nodes.
        Assert.NotEmpty(frm.treeGroup.Nodes.Find("site1", True))
        ' started again from the toolbar with the first folder chosen: each folder listed once
        ChooseFolder(frm, "site1")
        ' Cleared so that WaitFor waits for this second start instead of returning on the first
        ' one's flag.
        frm.m_Started = False
        ' The toolbar start asks for options first, and accepting the dialog unchanged runs the
        ' start again.
        WhenShown(Of frmStartOptions)(Sub(dlg) CType(dlg.AcceptButton, Button).PerformClick())
        Invoke(frm, "tlStart3DTools_Click", frm, EventArgs.Empty)
        Assert.True(WaitFor(Function() frm.m_Started))
        Assert.Equal({"site1", "site2"}, frm.treeGroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).OrderBy(Function(s) s).ToArray)
        Assert.Empty(Application.OpenForms.OfType(Of frmStarting3dTools))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub QuickStartTakesTheSavedCatalogueWithoutScanningTheCloud()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ' published from elsewhere after this start: only a complete scan finds it
        PublishedEarlier(frm, root, "site2", 10)
        frm.m_Started = False
        WhenShown(Of frmStartOptions)(Sub(dlg)
                                          ' The quick option has to be offered here, since the
                                          ' first start has saved a catalogue.
                                          Assert.True(dlg.RadioButton2.Enabled)
                                          dlg.RadioButton2.Checked = True
                                          CType(dlg.AcceptButton, Button).PerformClick()
                                      End Sub)
        Invoke(frm, "butStart_Click", frm, EventArgs.Empty)
        Assert.True(WaitFor(Function() frm.m_Started))
        Dim data As DataSet = Field(frm, "m_Data")
        Assert.Equal({"site1"}, data.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("folder").ToString))
        Assert.True(File.Exists(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A dropped LAS file opens the add dialog named after the file and becomes a new folder row
    ''' and tree node. It also queues one Publish Server job, and once that job reads Completed, the
    ''' cloud holds a cloud.js with the same 50 points and the catalogue lists the folder.
    ''' </summary>
    <Fact>
    Public Sub DroppedLasBecomesANewFolderWhosePointCloudIsPublishedByTheJobQueue()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root)
        ' 50 points, which is the count looked for in the published cloud.js below.
        Dim las As String = WriteLas(Path.Combine(root, "scan.las"), 50)

        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         Assert.Equal("scan", dlg.txtName.Text)
                                         dlg.cboGroup.Text = "Campus"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        DropFiles(frm, "panlasdrop_DragDrop", las)

        ' After the drop the form's active folder is the new one, and its row, tree node and
        ' working XML are found by that name.
        Dim folder As String = frm.m_FolderName
        Dim data As DataSet = Field(frm, "m_Data")
        ' Single fails unless exactly one row has that folder.
        Dim row As DataRow = data.Tables(0).Select("folder = '" & folder & "'").Single
        Assert.Equal("scan", row("name"))
        Assert.Equal("Campus", row("group"))
        Assert.True(File.Exists(Path.Combine(root, "working", folder, "3dviewer", "xml", folder, "3d_data.xml")))
        Assert.Single(frm.treeGroup.Nodes.Find(folder, True))

        ' the converter writes the cloud into the local web folder; the queued "Publish Server" job uploads it
        Assert.True(WaitFor(Function() frm.lsvJobs.Items.Count = 1 AndAlso frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 40))
        Assert.Equal("Publish Server", frm.lsvJobs.Items(0).Text)
        ' The job list's columns are job, state and folder.
        Assert.Equal(folder, frm.lsvJobs.Items(0).SubItems(2).Text)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DPntsTo("pointclouds/" & folder, "cloud.js", dl, ""))
        Assert.Contains("""points"": 50", File.ReadAllText(Path.Combine(dl, "cloud.js")))
        ' Blobs under data/r show that more than the cloud.js file was uploaded.
        Assert.NotEmpty(g_Blob.QueryBlobsPnts("pointclouds/" & folder & "/data/r"))
        ' the new folder is in the cloud catalogue, with its 3d_data.xml, for the next start
        Assert.True(g_Blob.Download3DTo("3dviewer", "Cloud_3d_db.xml", dl, ""))
        ' The cloud catalogue is downloaded and searched as text for the folder name.
        Assert.Contains(folder, File.ReadAllText(Path.Combine(dl, "Cloud_3d_db.xml")))
        Assert.Contains("3dviewer/xml/" & folder & "/3d_data.xml", g_Blob.QueryBlobs3DList("3dviewer/xml/" & folder))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub StandardLicenceRefusesADropOfMoreThan20MillionPoints()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root)
        Assert.Equal("Standard", frm.m_3dLicense)
        ' 20,000,001 is one past the 20 million named in the message.
        Dim las As String = WriteLas(Path.Combine(root, "big.las"), 1, 20000001UI)
        Dim msg As String = ""
        ' The message is captured and its dialog closed so the drop handler can return.
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg)
                                             msg = dlg.Label1.Text
                                             dlg.Close()
                                         End Sub)
        DropFiles(frm, "panlasdrop_DragDrop", las)
        Assert.Equal("Standard Publisher limited to 20 Million Points", msg)
        Assert.Equal(0, CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows.Count)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub StandardLicenceRefusesPtsAndFoldersHoldingOtherLasVersions()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root)
        Dim pts As String = Path.Combine(root, "scan.pts")
        File.WriteAllText(pts, "1 2 3 255 0 0" & vbLf & "4 5 6 0 255 0" & vbLf)
        ' one LAS 1.4 file among LAS 1.2 files, wherever the folder lists it
        Dim dir As String = Path.Combine(root, "scans")
        Directory.CreateDirectory(dir)
        ' All four start as LAS 1.2 files.
        For Each f In {"a", "b", "c", "d"}
            WriteLas(Path.Combine(dir, f & ".las"), 10)
        Next
        ' In the LAS header, 4 bytes of signature, 2 of source ID, 2 of global encoding and 16 of
        ' project GUID put the major version at offset 24 and the minor at 25. Writing 4 at offset
        ' 25 makes b.las version 1.4.
        Using s As FileStream = File.OpenWrite(Path.Combine(dir, "b.las"))
            s.Position = 25
            s.WriteByte(4)
        End Using
        Dim msgs As New List(Of String)
        ' One message handler is registered per drop, since each message is captured and closed in
        ' turn; the messages come back in drop order.
        For Each drop In {pts, dir}
            WhenShown(Of IxtaVik.frmMessage)(Sub(dlg)
                                                 msgs.Add(dlg.Label1.Text)
                                                 dlg.Close()
                                             End Sub)
            DropFiles(frm, "panlasdrop_DragDrop", drop)
        Next
        Assert.Equal({"PTS file are not supported with Standard Publisher", "Folder contains files with extensions other than *.las or *.laz or folder contains versions other than 1.2"}, msgs)
        Assert.Equal(0, CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows.Count)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub ProLicenceTurnsADroppedPtsFileIntoANewPublishedFolder()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1-3dp1", root)
        Assert.Equal("Professional", frm.m_3dLicense)
        Dim pts As String = Path.Combine(root, "scan.pts")
        File.WriteAllText(pts, "1 2 3 255 0 0" & vbLf & "4 5 6 0 255 0" & vbLf & "7 8 9 0 0 255" & vbLf)
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         Assert.Equal("scan_pts", dlg.txtName.Text)
                                         dlg.Button1.PerformClick()
                                     End Sub)
        DropFiles(frm, "panlasdrop_DragDrop", pts)
        Dim folder As String = frm.m_FolderName
        Assert.Single(CType(Field(frm, "m_Data"), DataSet).Tables(0).Select("folder = '" & folder & "'"))
        ' converted to LAS, then published by the queued job
        Assert.True(WaitFor(Function() frm.lsvJobs.Items.Count = 1 AndAlso frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 40))
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DPntsTo("pointclouds/" & folder, "cloud.js", dl, ""))
        Assert.Contains("""points"": 3", File.ReadAllText(Path.Combine(dl, "cloud.js")))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub MapOfFoldersMakesTheChosenFolderActive()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ShowTabOf(frm.treeGroup)
        Invoke(frm, "butMap_Click", frm, EventArgs.Empty)
        Dim map As frmZMap = Field(frm, "m_Map")
        Assert.True(map.Visible)
        map.treeGroup.SelectedNode = map.treeGroup.Nodes.Find("site2", True).First
        ' Lets the selection's queued window messages run before the active folder is checked.
        Application.DoEvents()
        Assert.Equal("site2", frm.m_FolderName)
        map.Close()
        Assert.Null(Field(frm, "m_Map"))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub EditFolderSavesTheRowItsXmlAndTheCloudCatalogue()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         Assert.Equal("Site site1", dlg.txtName.Text)
                                         dlg.txtName.Text = "Library"
                                         dlg.txtDescription.Text = "north wing"
                                         dlg.txtNotes.Text = "Keys At The Desk"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)

        Assert.Equal("Library", CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)("name"))
        Dim xml As New DataSet
        xml.ReadXml(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml"), XmlReadMode.ReadSchema)
        Assert.Equal("north wing", xml.Tables(0).Rows(0)("description"))
        Assert.Equal("Keys At The Desk", xml.Tables(0).Rows(0)("meta_notes"))
        Assert.Equal("Keys At The Desk", CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)("meta_notes"))
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        g_Blob.Download3DTo("3dviewer", "Cloud_3d_db.xml", dl, "")
        Assert.Contains("Library", File.ReadAllText(Path.Combine(dl, "Cloud_3d_db.xml")))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub EditFolderOpensForARowOfAnOlderCatalogueWithoutPublishFlags()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ' the saved catalogue as older versions wrote it, without the publish columns; started from it
        Dim db As String = Path.Combine(root, "gouid", "Cloud_3d_db.xml")
        Dim old As New DataSet
        old.ReadXml(db, XmlReadMode.ReadSchema)
        old.Tables(0).Columns.Remove("pub3dviewer")
        old.Tables(0).Columns.Remove("pub3dmedia")
        old.WriteXml(db, XmlWriteMode.WriteSchema)
        ' Restarted quickly from the changed file so that m_Data lacks the two columns.
        frm.m_Started = False
        WhenShown(Of frmStartOptions)(Sub(dlg)
                                          dlg.RadioButton2.Checked = True
                                          CType(dlg.AcceptButton, Button).PerformClick()
                                      End Sub)
        Invoke(frm, "butStart_Click", frm, EventArgs.Empty)
        Assert.True(WaitFor(Function() frm.m_Started))
        ChooseFolder(frm, "site1")
        ' Starts True so the assertion passes only if the dialog shows the box unchecked.
        Dim shown As Boolean = True
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         shown = dlg.chkPub3dViewer.Checked
                                         dlg.txtDescription.Text = "north wing"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)
        Assert.False(shown)
        Dim row As DataRow = CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)
        Assert.Equal("north wing", row("description"))
        ' The column is present again after the save, holding False.
        Assert.Equal(False, row("pub3dviewer"))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub EditFolderInTheGroupTreeEditsTheChosenFolder()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ShowTabOf(frm.treeGroup)
        frm.cboView.SelectedIndex = 1
        ' the folder of the catalogue's first row, not its last
        Dim rows As DataRowCollection = CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows
        Dim folder As String = rows(0)("folder")
        ' The folder nodes sit two levels down, under group and reference, and show as "Site "
        ' plus the folder name.
        frm.treeGroup.SelectedNode = frm.treeGroup.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Site " & folder)
        Assert.Equal(folder, frm.m_FolderName)
        Dim shown As String = ""
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         shown = dlg.txtName.Text
                                         dlg.txtDescription.Text = "north wing"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)
        Assert.Equal("Site " & folder, shown)
        Assert.Equal("north wing", rows(0)("description"))
        ' ToString because the untouched row's description may hold DBNull.
        Assert.NotEqual("north wing", rows(1)("description").ToString)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub EditFolderMovesItToANewGroupOfTheGroupTreeAndSavesIt()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ShowTabOf(frm.treeGroup)
        frm.cboView.SelectedIndex = 1
        Assert.Equal("site1", frm.m_FolderName)
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         dlg.cboGroup.Text = "Farm"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)
        Assert.Equal("site1", frm.m_FolderName)
        Dim xml As New DataSet
        xml.ReadXml(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml"), XmlReadMode.ReadSchema)
        Assert.Equal("Farm", xml.Tables(0).Rows(0)("group"))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub AnnotationsFileWithoutTablesIsMadeAfreshWhenItsFolderIsChosen()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ' site1 is chosen first so that choosing site2 afterwards is a change of folder.
        ChooseFolder(frm, "site1")
        Dim anno As String = Path.Combine(root, "working", "site2", "3dviewer", "xml", "site2", "3d_annotations.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(anno))
        File.WriteAllText(anno, "<NewDataSet />")
        ChooseFolder(frm, "site2")
        Assert.Contains("xyz", CType(frm.DataGridView1.DataSource, DataTable).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Dim ds As New DataSet
        ds.ReadXml(anno, XmlReadMode.ReadSchema)
        Assert.Equal(1, ds.Tables.Count)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub FolderAddedToANewAccountCanBeEdited()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root)
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         dlg.txtName.Text = "Barn"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butAddFolder_Click", frm, EventArgs.Empty)
        Dim folder As String = frm.m_FolderName
        ChooseFolder(frm, folder)
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         Assert.Equal("Barn", dlg.txtName.Text)
                                         dlg.cboMetaBy.Text = "J. Surveyor"
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)
        Assert.Equal("J. Surveyor", CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)("meta_by"))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub FolderLocationIsPickedFromTheMapAndSaved()
        ' Val reads only "." as the decimal mark, so under a culture that writes "37,75" it would
        ' return 37. The invariant culture keeps the written numbers readable by Val.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         ' the user zooms the map in on the place and accepts its centre
                                         WhenShown(Of frmZMap2)(Sub(map)
                                                                    map.MainMap.Zoom = 18
                                                                    map.MainMap.Position = New GMap.NET.PointLatLng(37.75, -84.25)
                                                                    map.Button2.PerformClick()
                                                                End Sub)
                                         Invoke(dlg, "butFromMap_Click", dlg, EventArgs.Empty)
                                         Assert.Equal(37.75, Val(dlg.txtLatitude.Text), 3)
                                         Assert.Equal(-84.25, Val(dlg.txtLongitude.Text), 3)
                                         dlg.Button1.PerformClick()
                                     End Sub)
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)
        Dim row As DataRow = CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)
        Assert.Equal(37.75, Val(row("latitude")), 3)
        Assert.Equal(-84.25, Val(row("longitude")), 3)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub DeleteFolderAsksFirstThenRemovesItEverywhere()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ChooseFolder(frm, "site1")
        ' "No" keeps it
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg) dlg.Button1.PerformClick())
        Invoke(frm, "butDeleteFolder_Click", frm, EventArgs.Empty)
        Assert.Equal(2, CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows.Count)

        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg) dlg.Button2.PerformClick())
        Invoke(frm, "butDeleteFolder_Click", frm, EventArgs.Empty)
        Dim data As DataSet = Field(frm, "m_Data")
        Assert.Equal("site2", data.Tables(0).Rows.Cast(Of DataRow).Single()("folder"))
        Assert.False(Directory.Exists(Path.Combine(root, "working", "site1")))
        Assert.Empty(g_Blob.QueryBlobs3DList("3dviewer/xml/site1"))
        Assert.Empty(g_Blob.QueryBlobs3DList("3dviewer/pointclouds/site1"))
        Assert.NotEmpty(g_Blob.QueryBlobs3DList("3dviewer/xml/site2"))
        Assert.Empty(frm.treeGroup.Nodes.Find("site1", True))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub DeleteFolderRemovesItsViewerPageButNotThoseOfFoldersNamedAlike()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site10")
        For Each page In {"site1.html", "site10.html"}
            File.WriteAllText(Path.Combine(root, page), "<html/>")
            Assert.True(g_Blob.UploadTo3d("3dviewer", Path.Combine(root, page), "", "text/html", ""))
        Next
        ChooseFolder(frm, "site1")
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg) dlg.Button2.PerformClick())
        Invoke(frm, "butDeleteFolder_Click", frm, EventArgs.Empty)
        Dim names As List(Of String) = g_Blob.QueryBlobs3DList("3dviewer")
        Assert.DoesNotContain("3dviewer/site1.html", names)
        Assert.Contains("3dviewer/site10.html", names)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub RePublishConvertsThePointsFolderAndUploadsIt()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim pts As String = Path.Combine(root, "source", g_Acct, "site1", "points")
        Directory.CreateDirectory(pts)
        WriteLas(Path.Combine(pts, "a.las"), 10)
        WriteLas(Path.Combine(pts, "B.LAS"), 20)
        Dim listed As String() = Nothing
        WhenShown(Of frmRePublish)(Sub(dlg)
                                       ' the list is filled when the window is activated (Xvfb has no window manager to do it)
                                       Invoke(dlg, "frmRePublish_Activated", dlg, EventArgs.Empty)
                                       ' each file with its LAS version and point count (lasinfo)
                                       listed = dlg.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " " & i.SubItems(2).Text).OrderBy(Function(t) t).ToArray
                                       dlg.RadioButton1.Checked = True
                                       dlg.Button2.PerformClick()
                                   End Sub)
        Invoke(frm, "butRePublish_Click", frm, EventArgs.Empty)
        Assert.Equal({"a.las 1.2 10", "B.LAS 1.2 20"}, listed)

        Assert.True(WaitFor(Function() frm.lsvJobs.Items.Count = 1 AndAlso frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 40))
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DPntsTo("pointclouds/site1", "cloud.js", dl, ""))
        Assert.Contains("""points"": 30", File.ReadAllText(Path.Combine(dl, "cloud.js")))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub CatalogueShowsAsListOrGroupTreeAndFiltersByGroup()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1:Campus", "site2:Farm", "site3:Campus")
        ShowTabOf(frm.treeGroup)
        Assert.Equal(3, frm.treeGroup.Nodes.Count)
        Try
            ' the tree: group, reference, folder; its first folder is chosen
            frm.cboView.SelectedIndex = 1
            Assert.Equal({"Campus", "Farm"}, frm.treeGroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
            ' Find with False looks only at the top level, where the group nodes are.
            Assert.Equal(2, frm.treeGroup.Nodes.Find("Campus", False).Single.Nodes(0).Nodes.Count)
            Assert.StartsWith("site", frm.m_FolderName)

            WhenShown(Of frmGroupFilter)(Sub(dlg)
                                             dlg.cboGroup.Text = "Farm"
                                             CType(dlg.AcceptButton, Button).PerformClick()
                                         End Sub)
            Invoke(frm, "butSetFilter_Click", frm, EventArgs.Empty)
            Assert.Equal("Farm", frm.txtFilter.Text)
            Assert.Equal({"Farm"}, frm.treeGroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("site2", frm.m_FolderName)
        Finally
            ' g_GroupFilter is global, so it is put back to its "no filter" value for the tests
            ' that follow.
            g_GroupFilter = "no filter"
        End Try
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub DatabaseGridMakesTheSelectedFolderActive()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ChooseFolder(frm, "site1")
        ' the grid's Refresh reads the saved catalogue, also with "Cloud + Local"
        frm.cboCloudLocalServer.Text = "Cloud + Local"
        ShowTabOf(frm.DataGridView2)
        Invoke(frm, "butRefreshDb_Click", frm, EventArgs.Empty)
        Dim row As DataGridViewRow = frm.DataGridView2.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("folder").Value.ToString = "site2")
        ' Selection cleared so that site2's row is the only one selected.
        frm.DataGridView2.ClearSelection()
        row.Selected = True
        Invoke(frm, "butMakeActive_Click", frm, EventArgs.Empty)
        Assert.Equal("site2", frm.m_FolderName)
        CloseForm(frm)
    End Sub

End Class
