Imports System.IO
Imports Xunit
Imports NorvoTor
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM
Imports GalbeVel.modFeaturestoPointCloud

' Jobs on the chosen folder of a started publisher.
Public Class JobTests

    ''' <summary>
    ''' Deleting site1's entire cloud folder runs as a background job. Site2 is seeded too, so the
    ''' final check that site2 keeps its one viewer blob proves the job removes only the chosen
    ''' folder's point blobs and viewer xml.
    ''' </summary>
    <Fact>
    Public Sub DeleteJobRemovesTheFolderFromTheCloud()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ' A small local file is uploaded under site1's point cloud prefix, so the delete job has
        ' something under pointclouds/site1 to remove and the empty query after it means
        ' something.
        File.WriteAllText(Path.Combine(root, "r.bin"), "points")
        g_Blob.UploadTo3dPnts("pointclouds/site1/data/r", Path.Combine(root, "r.bin"), "", "", False)
        ' Choosing the folder fills txtDeleteFolder, which the delete handler reads; the assert
        ' checks that link before the job is started.
        ChooseFolder(frm, "site1")
        Assert.Equal("site1", frm.txtDeleteFolder.Text)
        frm.cboDeleteOption.Text = "Entire Cloud Folder"

        Invoke(frm, "butDeleteFromCloud_Click", frm, EventArgs.Empty)
        ' Right after the click the job sits in lsvJobs with "Waiting..." in its second column, so
        ' it is queued, not run in the click itself; WaitFor then polls that column for
        ' "Completed" under a limit of 30.
        Assert.Equal("Waiting...", frm.lsvJobs.Items(0).SubItems(1).Text)
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        Assert.Empty(g_Blob.QueryBlobsPnts("pointclouds/site1/data/r"))
        Assert.Empty(g_Blob.QueryBlobs3d("3dviewer/xml/site1"))
        Assert.Single(g_Blob.QueryBlobs3d("3dviewer/xml/site2"))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Two folders are catalogued, so each export table holds two records. The export folder under
    ''' My Documents is shared by every run and is deleted first, so every file read here comes from
    ''' this run.
    ''' </summary>
    <Fact>
    Public Sub ExportDatabaseWritesCsvGeoJsonAndShapefile()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ChooseFolder(frm, "site1")
        Dim export As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex GO", "valreren3d", "mapexport", "custom")
        If Directory.Exists(export) Then Directory.Delete(export, True)
        ' exported twice: the second export replaces the first one's layer
        For k As Integer = 1 To 2
            WhenShown(Of frmExportDatabase)(Sub(dlg)
                                                dlg.DataGridView1.SelectAll()
                                                CType(dlg.AcceptButton, Button).PerformClick()
                                            End Sub)
            Invoke(frm, "linkSaveCSV_LinkClicked", frm, Nothing)
        Next

        ' Three lines are one header plus one row for each of site1 and site2. After two exports
        ' the count is still 3, so the second export replaced the first rather than appending to
        ' it.
        Assert.Equal(3, File.ReadAllLines(Path.Combine(export, "valreren_db.csv")).Length)
        Dim geo As String = File.ReadAllText(Path.Combine(export, "valreren_db.geojson"))
        Assert.Contains("""folder"": ""site2""", geo)
        ' The coordinate pair is matched with its exact spacing, so a change to the writer's
        ' number or bracket format breaks this check.
        Assert.Contains("[ -84.5, 38.05 ]", geo)
        ' the record count of the shapefile's table (dBase header, bytes 4-7)
        Assert.Equal(2, BitConverter.ToInt32(File.ReadAllBytes(Path.Combine(export, "valreren_db.dbf")), 4))
        ' plus_scenes.geojson is a second layer written by the same export, and each of its
        ' features carries the pushpin symbol checked here.
        Assert.Contains("Black_Pushpin", File.ReadAllText(Path.Combine(export, "plus_scenes.geojson")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' The first scene row in m_Data is changed in place before the export, so the name holds a
    ''' comma and an accented letter and the description holds a comma. The checks show the text
    ''' comes out whole inside its quoted JSON field.
    ''' </summary>
    <Fact>
    Public Sub ExportDatabaseKeepsACommaOrAccentOfTheSceneNameAndDescriptionInTheirFields()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' Field reads the form's m_Data by name, and the edits go straight into the live DataSet
        ' the export reads from.
        Dim data As DataSet = Field(frm, "m_Data")
        data.Tables(0).Rows(0)("name") = "Hall Ä, west"
        data.Tables(0).Rows(0)("description") = "Scan, floor 1"
        Dim export As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex GO", "valreren3d", "mapexport", "custom")
        If Directory.Exists(export) Then Directory.Delete(export, True)
        WhenShown(Of frmExportDatabase)(Sub(dlg)
                                            dlg.DataGridView1.SelectAll()
                                            CType(dlg.AcceptButton, Button).PerformClick()
                                        End Sub)
        Invoke(frm, "linkSaveCSV_LinkClicked", frm, Nothing)

        Dim geo As String = File.ReadAllText(Path.Combine(export, "plus_scenes.geojson"))
        ' The name is matched with its key and closing quote, so a name cut at the comma or an
        ' escaped Ä would fail the check; both geojson outputs are checked.
        Assert.Contains("""name"": ""Hall Ä, west""", geo)
        Assert.Contains("""name"": ""Hall Ä, west""", File.ReadAllText(Path.Combine(export, "valreren_db.geojson")))
        ' Only the closing quote is pinned after the description, so the check allows any prefix
        ' the writer puts before the text but needs the comma kept inside the value.
        Assert.Contains("Scan, floor 1""", geo)
        Assert.Contains("""symbol"": ""Black_Pushpin""", geo)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Saving the document does two things checked here: it uploads the viewer page site1.html
    ''' under 3dviewer, and it writes a .scene3d file into the Documents scenes folder named "Site
    ''' site1(site1)", which is the folder's label followed by the folder name in brackets.
    ''' </summary>
    <Fact>
    Public Sub SaveDocumentPublishesTheViewerPageAndWritesTheScene()
        Dim root As String = NewRoot()
        PlaceTools()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)

        ' QueryBlobs3DList returns full blob names, so the page is looked for by its path under
        ' the 3dviewer prefix.
        Assert.Contains("3dviewer/site1.html", g_Blob.QueryBlobs3DList("3dviewer"))
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer", "site1.html", dl, ""))
        ' The downloaded page must point at the folder's cloud.js under pointclouds, which is how
        ' the page finds its point cloud.
        Assert.Contains("pointclouds/site1/cloud.js", File.ReadAllText(Path.Combine(dl, "site1.html")))
        Dim scenes As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "gsgo3d", "mapexport", "scenes")
        Assert.True(File.Exists(Path.Combine(scenes, "Site site1(site1).scene3d")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A folder named "Site1" keeps its case in the scene file name, "Site
    ''' Site1-local(Site1).scene3d", but its local page is written lowercased as site1-local.html.
    ''' The scene file's whole content is that page's path, and the page must exist on disk.
    ''' </summary>
    <Fact>
    Public Sub SaveDocumentOfAFolderNamedInCapitalsWritesALocalSceneOfItsLocalPage()
        Dim root As String = NewRoot()
        PlaceTools()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "Site1")
        ChooseFolder(frm, "Site1")
        ' Index 1 of cboCloudLocalServer makes the save write the local page. The Finally puts
        ' index 0 back even if the save throws.
        frm.cboCloudLocalServer.SelectedIndex = 1
        Try
            Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        Finally
            frm.cboCloudLocalServer.SelectedIndex = 0
        End Try
        Dim scenes As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "gsgo3d", "mapexport", "scenes")
        Dim page As String = File.ReadAllText(Path.Combine(scenes, "Site Site1-local(Site1).scene3d"))
        ' The expected path is built with a backslash, so this equality holds only where the code
        ' joins the server folder with "\".
        Assert.Equal(root & "\server\site1-local.html", page)
        Assert.True(File.Exists(page))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A tile cache dropped on the panel is published by an "xyztiles" job, but only at the levels
    ''' picked in the dialog.
    ''' </summary>
    <Fact>
    Public Sub DroppedTileCacheIsPublishedByTheXyzTilesJob()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' a cache of levels 2 and 3 (level\column\row.png); level 2 is chosen
        For Each tile In {"2/3/1.png", "2/3/2.png", "3/6/2.png"}
            Dim f As String = Path.Combine(root, "tiles", tile)
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            File.WriteAllText(f, "png")
        Next
        WhenShown(Of frmPickLevels)(Sub(dlg)
                                        ' The offered levels are sorted before the compare, so the
                                        ' order in which the dialog lists them does not matter.
                                        Assert.Equal({"2", "3"}, dlg.CheckedListBox1.Items.Cast(Of String).OrderBy(Function(l) l))
                                        dlg.CheckedListBox1.SetItemChecked(dlg.CheckedListBox1.Items.IndexOf("2"), True)
                                        CType(dlg.AcceptButton, Button).PerformClick()
                                    End Sub)
        ' DropFiles raises the drop handler with the cache's root folder; the level picker set up
        ' above is modal, so it is answered during this call.
        DropFiles(frm, "panDropXYZ_DragDrop", Path.Combine(root, "tiles"))
        Assert.Equal("xyztiles", frm.lsvJobs.Items(0).Text)
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        ' Under level 2 the only column folder is "3", and it holds both row files, 1.png and
        ' 2.png, so the count is 2.
        Assert.Equal({"3"}, g_Blob.QueryBlobsFoldersPub("tile/site1/2").ToArray)
        Assert.Equal(2, g_Blob.QueryBlobsPub("tile/site1/2/3").Count)
        Assert.Empty(g_Blob.QueryBlobsFoldersPub("tile/site1/3"))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' The report has one row for each folder found either in the catalogue or among the cloud
    ''' backups. Old1 exists only as a backup, so it is listed but not marked active.
    ''' </summary>
    <Fact>
    Public Sub StorageReportSumsSourcesAndCloudBackupsPerFolder()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1", "site2")
        Dim src As String = Path.Combine(root, "source", g_Acct, "site1")
        Directory.CreateDirectory(Path.Combine(src, "points"))
        ' New Byte(499) makes 500 bytes and New Byte(1499) makes 1500, so site1's source holds 2
        ' files and 2000 bytes, one of them in a subfolder, which shows the count goes into
        ' subfolders.
        File.WriteAllBytes(Path.Combine(src, "notes.txt"), New Byte(499) {})
        File.WriteAllBytes(Path.Combine(src, "points", "a.las"), New Byte(1499) {})
        File.WriteAllBytes(Path.Combine(root, "backup.zip"), New Byte(2999) {})
        ' The 3000-byte zip is uploaded as site1's backup and, separately, as a backup of old1, a
        ' folder that is not in the catalogue.
        g_Blob.UploadTo3d("3dviewer/archive/site1/source", Path.Combine(root, "backup.zip"), "", "", "")
        ' a backup of a folder no longer in the catalogue
        g_Blob.UploadTo3d("3dviewer/archive/old1/source", Path.Combine(root, "backup.zip"), "", "", "")

        Invoke(frm, "linkStorageReport_LinkClicked", frm, Nothing)
        ' The link handler creates the report form and stores it in m_frmStorage, and the form is
        ' read from there to drive its Run button.
        Dim report As frmStorageReport = Field(frm, "m_frmStorage")
        Invoke(report, "butRun_Click", report, EventArgs.Empty)
        ' The run works in the background and sets statusRunning back to "Waiting..." when done,
        ' so the grid is read only after that.
        Assert.True(WaitFor(Function() report.statusRunning.Text = "Waiting..."))
        Dim rows = CType(report.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow).ToDictionary(Function(r) r("folder").ToString)
        Assert.Equal({"old1", "site1", "site2"}, rows.Keys.OrderBy(Function(k) k))
        Assert.Equal("YES", rows("site1")("active"))
        Assert.Equal(2, rows("site1")("files"))
        ' The 2000 bytes show up as 0.002, which matches a size in units of 1,000,000 bytes.
        Assert.Equal(0.002, rows("site1")("size"))
        Assert.Equal("YES", rows("site1")("cloud"))
        ' One backup blob exists for site1, so its cloud column is "YES" and its count is 1.
        Assert.Equal(1, rows("site1")("count"))
        ' Site2 has no source folder, yet it still gets a row with 0 files.
        Assert.Equal(0, rows("site2")("files"))
        Assert.NotEqual("YES", rows("old1")("active"))
        report.Close()
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Pressing Run a second time while the first run is busy must not start a second report or
    ''' replace the running one; the grid ends with the single catalogued folder, site1, once, and
    ''' no doubled rows.
    ''' </summary>
    <Fact>
    Public Sub StorageReportRunPressedAgainWhileRunningKeepsTheRunningReport()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        Invoke(frm, "linkStorageReport_LinkClicked", frm, Nothing)
        Dim report As frmStorageReport = Field(frm, "m_frmStorage")
        Invoke(report, "butRun_Click", report, EventArgs.Empty)
        Invoke(report, "butRun_Click", report, EventArgs.Empty)
        Assert.True(WaitFor(Function() report.statusRunning.Text = "Waiting..."))
        Assert.Equal({"site1"}, CType(report.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("folder").ToString))
        report.Close()
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Two annotations are added and the first is deleted. Only the second must then be in the
    ''' saved anno.xml and in the published viewer page.
    ''' </summary>
    <Fact>
    Public Sub AnnotationsAreAddedDeletedSavedAndPublishedInTheViewerPage()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' Each entry is "title|x,y,z"; the dialog hook splits it and types the parts into the
        ' dialog's title and XYZ boxes.
        For Each anno In {"Door|1,2,3", "Stair|4,5,6"}
            ' frmAddAnno is GalbeVel's form (011): its controls are reached by name
            WhenShown(Of GalbeVel.frmAddAnno)(Sub(dlg)
                                                  CType(Field(dlg, "txtTitle"), TextBox).Text = anno.Split("|"c)(0)
                                                  CType(Field(dlg, "txtXYZ"), TextBox).Text = anno.Split("|"c)(1)
                                                  CType(Field(dlg, "Button1"), Button).PerformClick()
                                              End Sub)
            Invoke(frm, "butAddAnno_Click", frm, EventArgs.Empty)
        Next
        ' Selection is cleared first so that exactly row 0, "Door", is the one the delete handler
        ' removes.
        frm.DataGridView1.ClearSelection()
        frm.DataGridView1.Rows(0).Selected = True
        Invoke(frm, "butDeleteAnno_Click", frm, EventArgs.Empty)

        Invoke(frm, "butSaveAnnotations_Click", frm, EventArgs.Empty)
        Dim saved As New DataSet
        ' The annotations are saved as a DataSet with its schema under source\annotations, named
        ' "Site site1-site1.anno.xml" after the folder's label and name.
        saved.ReadXml(Path.Combine(root, "source", "annotations", "Site site1-site1.anno.xml"), XmlReadMode.ReadSchema)
        ' Rows in the Deleted state are filtered out, so the check holds whether or not the
        ' deleted row is still written in the file.
        Assert.Equal({"Stair"}, saved.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).Select(Function(r) r("title").ToString))

        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer", "site1.html", dl, ""))
        Dim page As String = File.ReadAllText(Path.Combine(dl, "site1.html"))
        ' The page adds each annotation with its x,y,z as a bracketed array, here [4,5,6] for
        ' "Stair", and no text of the deleted "Door" may be left in the page.
        Assert.Contains("viewer.scene.addAnnotation([4,5,6], {", page)
        Assert.Contains("""title"": ""Stair""", page)
        Assert.DoesNotContain("Door", page)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Creating a share package does four things checked here: it writes an encrypted .go3d file,
    ''' it registers a share record, it marks the folder's 3d_data.xml as "shared", and it makes the
    ''' delete job refuse the folder. A second start then opens the package from the sent message
    ''' text.
    ''' </summary>
    <Fact>
    Public Sub SharePackageIsWrittenAndRegisteredAndBlocksTheDeleteJob()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' The package name is filled in when the folder is chosen, and the package file and its
        ' folder are both named after it.
        Dim name As String = frm.txtPackageName.Text
        Assert.NotEqual("", name)
        Invoke(frm, "butPackageCreate_Click", frm, EventArgs.Empty)

        ' the package beside the working folder, readable only with its passcode
        Dim pkg As String = File.ReadAllText(Path.Combine(root, "3DPackages", name, name & ".go3d"))
        ' Decrypted with the passcode shown on the form, the package holds the account, the user
        ' id and the folder between "|" marks.
        Assert.Contains("|" & g_Acct & "|" & g_GoUID & "|site1|", Decrypt(pkg, frm.txtPackagePasscode.Text))
        Dim share As GalveRio.Go3DShare = g_Blob.QueryGo3DShare("site1", g_GoUID)
        Assert.Equal(g_GoUID, share.Owner)
        Assert.Equal(frm.txtOwnershipCode.Text, share.TransferCode)
        ' The share must stay valid for more than two days from now, in UTC.
        Assert.True(share.DateExpires > Date.UtcNow.AddDays(2))
        Dim xml As New DataSet
        xml.ReadXml(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml"), XmlReadMode.ReadSchema)
        Assert.Equal("shared", xml.Tables(0).Rows(0)("user2"))

        ' a folder shared by this account is not deleted from the cloud
        Dim msg As String = ""
        ' The refusal comes as a modal message form; the hook copies its text and closes it so the
        ' click can return.
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg)
                                             msg = dlg.Label1.Text
                                             dlg.Close()
                                         End Sub)
        Invoke(frm, "butDeleteFromCloud_Click", frm, EventArgs.Empty)
        Assert.Equal("This folder is shared from another account. Job cannot be created", msg)
        ' No job row is added when the delete is refused.
        Assert.Empty(frm.lsvJobs.Items)
        ' The email text is kept before the form is closed, because the second start pastes it as
        ' the message that carries the package.
        Dim message As String = frm.txtPackageEmail.Text
        CloseForm(frm)

        ' another account opens the package from the message it was sent
        frm = FolderTests.Started("gold-3d-zt1-pc1", NewRoot())
        frm.txtPackageMessage.Text = message
        Invoke(frm, "butPackageOpen_Click", frm, EventArgs.Empty)
        Assert.Equal("site1|" & name, frm.txtPackageFolder2.Text & "|" & frm.txtPackageName2.Text)
        ' After opening, the folder's 3d_data.xml is copied into _temp\packages\share\site1 under
        ' g_RootData. The path is built with forward slashes, so File.Exists accepts both
        ' separators.
        Assert.True(File.Exists(Path.Combine(g_RootData.Replace("\", "/"), "_temp", "packages", "share", "site1", "3d_data.xml")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' When the folder's 3d_data.xml is gone, creating a package must report that sharing failed
    ''' and must leave txtPackageEmail empty, so no message code is given out.
    ''' </summary>
    <Fact>
    Public Sub SharePackageThatCannotBeSharedSaysSoAndGivesNoMessageCode()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' the folder's 3d_data.xml is not in the working folder
        File.Delete(Path.Combine(root, "working", "site1", "3dviewer", "xml", "site1", "3d_data.xml"))
        Dim msg As String = ""
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg)
                                             msg = dlg.Label1.Text
                                             dlg.Close()
                                         End Sub)
        Invoke(frm, "butPackageCreate_Click", frm, EventArgs.Empty)
        Assert.StartsWith("Sharing the package failed", msg)
        Assert.Equal("", frm.txtPackageEmail.Text)
        CloseForm(frm)
        ' The root is deleted at the end because every step here leaves nothing else that the
        ' checks need.
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' This start has no point cloud folder. When the sample images cannot be found, the image
    ''' check names gpsimage.JPG in its message.
    ''' </summary>
    <Fact>
    Public Sub ImageCheckWhoseSampleImagesAreMissingSaysSo()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Dim msg As String = ""
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg)
                                             msg = dlg.Label1.Text
                                             dlg.Close()
                                         End Sub)
        ' Button16_Click is the image check; the message hook set above catches what it reports.
        Invoke(frm, "Button16_Click", frm, EventArgs.Empty)
        Assert.Contains("gpsimage.JPG", msg)
        CloseForm(frm)
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' Saving the scan locations tab before any list is opened writes no file anywhere under the
    ''' root, including its subfolders.
    ''' </summary>
    <Fact>
    Public Sub SaveTabOfScanLocationsBeforeAnyListIsOpenedWritesNothing()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Invoke(frm, "butSaveCSV_Click", frm, EventArgs.Empty)
        Assert.Empty(Directory.GetFiles(root, "*", SearchOption.AllDirectories))
        CloseForm(frm)
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' Publishing the scene map uploads map.json and five source files under 3dviewer/xml/site1,
    ''' lists 3 layers, sets the folder's "hasmap" flag in m_Data and adds the .scenemap file to the
    ''' history list.
    ''' </summary>
    <Fact>
    Public Sub SceneMapIsPublishedWithItsLayersAndMarksTheFolder()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim scenemap As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "gsgo3d", "mapexport", "scenes", "Site site1(site1).scenemap")
        ' The .scenemap file is deleted first so that finding it in the history later can only
        ' come from this publish.
        If File.Exists(scenemap) Then File.Delete(scenemap)
        Invoke(frm, "butPublishSceneMap_Click", frm, EventArgs.Empty)

        Dim names = g_Blob.QueryBlobs3DList("3dviewer/xml/site1")
        For Each f In {"map.json", "sources/tiles.json", "sources/scene3d.geojson", "sources/points.geojson", "sources/lines.geojson", "sources/fills.geojson"}
            Assert.Contains("3dviewer/xml/site1/" & f, names)
        Next
        ' The 3 layers listed match three of the uploaded sources; the test checks only the count
        ' of the listed layers.
        Assert.Equal(3, frm.lsvSceneLayers.Items.Count)
        Assert.True(CType(Field(frm, "m_Data"), DataSet).Tables(0).Rows(0)("hasmap"))
        ' listed in Recently Published
        Invoke(frm, "butRefreshHistory_Click", frm, EventArgs.Empty)
        ' History items are matched by Name, which holds the scene file's full path, while their
        ' Text is only the shown name.
        Assert.Contains(scenemap, frm.lsvHistory.Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' The history lists the scene files in the Documents scenes folder, and a double click passes
    ''' the chosen file's full path to the handler under the root's server folder.
    ''' </summary>
    <Fact>
    Public Sub HistoryListsPublishedScenesAndOpensOneWithGsHandler()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Dim scenes As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "gsgo3d", "mapexport", "scenes")
        Directory.CreateDirectory(scenes)
        ' A random six-character name keeps this scene apart from any other file in the shared
        ' scenes folder, so Single finds exactly one item.
        Dim name As String = "Scene " & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim scene As String = Path.Combine(scenes, name & "(f1).scene3d")
        File.WriteAllText(scene, "https://viewer.example/f1")
        ' the handler the code starts from the local web folder: here it notes what it was asked to open
        Dim opened As String = NoteStarts(Path.Combine(root, "server", "gshandler.exe"))

        Invoke(frm, "butRefreshHistory_Click", frm, EventArgs.Empty)
        Dim item As ListViewItem = frm.lsvHistory.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name)
        ' The second column shows the file's extension, ".scene3d" here.
        Assert.Equal(".scene3d", item.SubItems(1).Text)
        item.Selected = True
        Invoke(frm, "lsvHistory_DoubleClick", frm, EventArgs.Empty)
        ' The handler is started as a separate process, so its note is polled for up to 10 rather
        ' than read at once.
        Assert.True(WaitFor(Function() File.Exists(opened), 10))
        Assert.Equal(scene, File.ReadAllText(opened).Trim)
        ' The scene file is removed because the scenes folder is under My Documents and outlives
        ' the root.
        File.Delete(scene)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Checking RadioButton1 turns on chkUseLocalWebServer, and the save then writes the page and
    ''' its 3d_settings.xml under root\server\&lt;user id&gt;-3d\3dviewer instead of uploading them.
    ''' </summary>
    <Fact>
    Public Sub LocalSwitchSavesTheViewerPageToTheLocalWebServerInstead()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        frm.RadioButton1.Checked = True
        Assert.True(frm.chkUseLocalWebServer.Checked)
        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)

        Dim page As String = Path.Combine(root, "server", g_GoUID & "-3d", "3dviewer", "site1.html")
        Assert.Contains("pointclouds/site1/cloud.js", File.ReadAllText(page))
        Assert.True(File.Exists(Path.Combine(root, "server", g_GoUID & "-3d", "3dviewer", "xml", "site1", "3d_settings.xml")))
        ' The cloud list of 3dviewer must not hold site1.html, which shows the local switch
        ' replaces the upload.
        Assert.DoesNotContain("3dviewer/site1.html", g_Blob.QueryBlobs3DList("3dviewer"))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A GeoJSON layer added to the scene map is uploaded under the folder's sources with a name
    ''' built from the file name, its label field and its type. Deleting it removes both the blob
    ''' and its list item.
    ''' </summary>
    <Fact>
    Public Sub SceneLayerIsAddedToTheSceneMapSourcesAndDeleted()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim layer As String = Path.Combine(root, "Trees.geojson")
        ' A single point feature whose properties are "name" and "height"; the type dialog must
        ' offer the point choice and "name" as the label field by default.
        File.WriteAllText(layer, "{""type"": ""FeatureCollection"", ""features"": [{""type"": ""Feature"", ""properties"": {""name"": ""oak"", ""height"": 12}, ""geometry"": {""type"": ""Point"", ""coordinates"": [-84.5, 38.05]}}]}")
        ' The file dialog hook answers the next open dialog with this layer's path.
        WhenFileDialogShown(layer)
        WhenShown(Of frmPickLayerType)(Sub(dlg)
                                           Assert.True(dlg.RadioButton1.Checked)
                                           Assert.Equal("name", dlg.ComboBox1.Text)
                                           CType(dlg.AcceptButton, Button).PerformClick()
                                       End Sub)
        Invoke(frm, "Button21_Click", frm, EventArgs.Empty)
        ' named by its label field and type
        Assert.Contains("3dviewer/xml/site1/sources/trees(name)_p.geojson", g_Blob.QueryBlobs3DList("3dviewer/xml/site1/sources"))
        Dim item As ListViewItem = frm.lsvSceneLayers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "trees(name)_p.geojson")

        ' Button22 removes the checked layers, so the item is checked before the click.
        item.Checked = True
        Invoke(frm, "Button22_Click", frm, EventArgs.Empty)
        Assert.DoesNotContain("3dviewer/xml/site1/sources/trees(name)_p.geojson", g_Blob.QueryBlobs3DList("3dviewer/xml/site1/sources"))
        Assert.DoesNotContain(item, frm.lsvSceneLayers.Items.Cast(Of ListViewItem))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A camera copied from the viewer is pasted into position and target boxes with spaces
    ''' removed, and the link gets them as "&amp;o=" and "&amp;t=" parameters.
    ''' </summary>
    <Fact>
    Public Sub CameraPastedFromTheViewerGivesPositionTargetAndLink()
        ' The invariant culture makes "101.5" parse and print with a point, so the text checks do
        ' not depend on the machine's decimal sign.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Clipboard.SetText("Camera Position: 101.5, 202.25, 30 Camera Target: 105, 200, 12.5")
        Invoke(frm, "butPaste_Click", frm, EventArgs.Empty)
        Assert.Equal("101.5,202.25,30", frm.txtCamPosition.Text)
        Assert.Equal("105,200,12.5", frm.txtCamTarget.Text)
        ' The expected link is the folder's URL followed by the camera parameters, with every
        ' space taken out of the whole result.
        Assert.Equal((frm.txtURL.Text & "&o=101.5,202.25,30&t=105,200,12.5").Replace(" ", ""), frm.txtURLParameters.Text)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A pasted camera and a clip box are written into the saved viewer page as calls that set the
    ''' view position, look at the target and set up the volume.
    ''' </summary>
    <Fact>
    Public Sub PastedSceneCameraAndAClipBoxGoIntoTheViewerPage()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' the camera as the viewer copies it
        Clipboard.SetText("Camera position: 1.5, 2, 3 Camera target: 4,5, 6")
        Invoke(frm, "Button18_Click_1", frm, EventArgs.Empty)
        Assert.Equal("1.5,2,3|4,5,6", frm.txtCameraPosition.Text & "|" & frm.txtCameraTarget.Text)
        ' With chkVolume checked and chkVolumeVisible unchecked, the page must both clip by the
        ' volume and hide it.
        frm.chkVolume.Checked = True
        frm.txtVolumePosition.Text = "10,20,30"
        frm.txtVolumeScale.Text = "5,5,5"
        frm.txtVolumeRotation.Text = "0,0,1"
        frm.chkVolumeVisible.Checked = False

        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer", "site1.html", dl, ""))
        Dim page As String = File.ReadAllText(Path.Combine(dl, "site1.html"))
        Assert.Contains("viewer.scene.view.position.set(1.5,2,3);", page)
        Assert.Contains("lookAt(new THREE.Vector3(4,5,6))", page)
        Assert.Contains("volume.position.set(10,20,30);", page)
        ' The clip and visible settings are matched as one string, so their order and spacing in
        ' the page are fixed.
        Assert.Contains("volume.clip = true; volume.visible = false;", page)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Other folders' point clouds can be checked into the chosen folder's scene. Checking one
    ''' lists its name in txtPointCloudList and adds its cloud.js and label to the page; unchecking
    ''' it clears the list.
    ''' </summary>
    <Fact>
    Public Sub CheckedPointCloudsOfOtherFoldersJoinTheScene()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1", "site2")
        ' a folder is offered once its points are counted (when it was chosen)
        ChooseFolder(frm, "site2")
        ChooseFolder(frm, "site1")
        ' chkAllGroups is turned off and then on, and after that lsvPointClouds is read for the
        ' site2 item.
        frm.chkAllGroups.Checked = False
        frm.chkAllGroups.Checked = True
        Dim other As ListViewItem = frm.lsvPointClouds.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "site2")
        Assert.Equal("Site site2", other.SubItems(1).Text)
        other.Checked = True
        Assert.Equal("site2", frm.txtPointCloudList.Text)

        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer", "site1.html", dl, ""))
        Dim page As String = File.ReadAllText(Path.Combine(dl, "site1.html"))
        ' The page pairs each cloud's cloud.js path with its label as two quoted strings side by
        ' side.
        Assert.Contains("pointclouds/site2/cloud.js"", ""Site site2""", page)
        other.Checked = False
        Assert.Equal("", frm.txtPointCloudList.Text)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' When one of two checked clouds has lost its local working files, the save still writes site3
    ''' into both the uploaded page and the local page instead of failing.
    ''' </summary>
    <Fact>
    Public Sub CheckedPointCloudWhoseFilesAreGoneLeavesTheOthersInTheScene()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1", "site2", "site3")
        ChooseFolder(frm, "site2")
        ChooseFolder(frm, "site3")
        ChooseFolder(frm, "site1")
        frm.chkAllGroups.Checked = False
        frm.chkAllGroups.Checked = True
        For Each f In {"site2", "site3"}
            frm.lsvPointClouds.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = f).Checked = True
        Next
        ' The list joins the checked folders with commas and no spaces, in the order they were
        ' checked.
        Assert.Equal("site2,site3", frm.txtPointCloudList.Text)
        ' the local files of site2 are removed; the cloud and the local page still show site3
        Directory.Delete(Path.Combine(root, "working", "site2"), True)
        frm.cboCloudLocalServer.SelectedIndex = 1
        Try
            Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        Finally
            frm.cboCloudLocalServer.SelectedIndex = 0
        End Try
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer", "site1.html", dl, ""))
        Assert.Contains("""Site site3""", File.ReadAllText(Path.Combine(dl, "site1.html")))
        Assert.Contains("""Site site3""", File.ReadAllText(Path.Combine(root, "server", "site1-local.html")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' With the default browser unchecked, View 3D publishes the page and starts the viewer program
    ''' with a signed read link to it. The link is fetched to show it really serves the page.
    ''' </summary>
    <Fact>
    Public Sub View3DSavesThePageAndOpensItsSignedLinkInTheViewer()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' The viewer program path is a shared global; the Finally empties it so later tests do not
        ' start this noted program.
        g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        Dim opened As String = NoteStarts(g_GsViewerEXE)
        frm.chkUseDefaultBrowser.Checked = False
        Try
            Invoke(frm, "tlView3DDoc_Click", frm, EventArgs.Empty)
            Assert.True(WaitFor(Function() File.Exists(opened), 10))
            ' a read link of a few minutes to the page just published
            Dim link As String = File.ReadAllText(opened).Trim
            ' The link points at the folder's -3d container on the local blob endpoint and has a
            ' query string; "sp=r" in it grants read only.
            Assert.StartsWith("http://127.0.0.1:10000/devstoreaccount1/" & g_GoUID & "-3d/3dviewer/site1.html?", link)
            Assert.Contains("sp=r", link)
            Assert.Contains("pointclouds/site1/cloud.js", New Net.WebClient().DownloadString(link))
        Finally
            g_GsViewerEXE = ""
        End Try
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A group name and a search zoom typed for a checked scene layer are kept with the published
    ''' scene map and read back into the layer's second and third columns after a refresh.
    ''' </summary>
    <Fact>
    Public Sub LayerGroupAndZoomAreKeptWithTheSceneMapAndReadBack()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim layer As String = Path.Combine(root, "Trees.geojson")
        File.WriteAllText(layer, "{""type"": ""FeatureCollection"", ""features"": [{""type"": ""Feature"", ""properties"": {""name"": ""oak""}, ""geometry"": {""type"": ""Point"", ""coordinates"": [-84.5, 38.05]}}]}")
        WhenFileDialogShown(layer)
        WhenShown(Of frmPickLayerType)(Sub(dlg) CType(dlg.AcceptButton, Button).PerformClick())
        Invoke(frm, "Button21_Click", frm, EventArgs.Empty)
        Invoke(frm, "butRefreshMap_Click", frm, EventArgs.Empty)
        frm.lsvSceneLayers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "trees(name)_p.geojson").Checked = True
        ' the group and the search zoom of the checked layers, as typed into the input box
        For Each answer In {"Trees", "16"}
            ' A timer is started before each click because the input box blocks the click until it
            ' closes. Every 100 ms the timer looks for a visible modal form, types the answer into
            ' its only TextBox and presses its accept button, then stops.
            Dim tm As New Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                    If box Is Nothing Then Exit Sub
                                    tm.Stop()
                                    box.Controls.OfType(Of TextBox).Single.Text = answer
                                    CType(box.AcceptButton, Button).PerformClick()
                                End Sub
            tm.Start()
            Invoke(frm, If(answer = "Trees", "linkSetGroup_LinkClicked", "linkSetZoom_LinkClicked"), frm, Nothing)
        Next
        Invoke(frm, "butPublishSceneMap_Click", frm, EventArgs.Empty)
        ' The list is refreshed after the publish, so the columns come from the stored map and not
        ' from what was typed.
        Invoke(frm, "butRefreshMap_Click", frm, EventArgs.Empty)
        Dim item As ListViewItem = frm.lsvSceneLayers.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "trees(name)_p.geojson")
        Assert.Equal("Trees|16", item.SubItems(1).Text & "|" & item.SubItems(2).Text)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub TileAndLineLayersJoinTheSceneMapSourcesAndTheMapOpensInTheViewer()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' a tile cache published for this folder earlier
        File.WriteAllText(Path.Combine(root, "1.png"), "png")
        g_Blob.CreatePubContainer()
        ' One tile is loaded at level 2, column 3 into the pub container, which is enough for the
        ' tile dialog to offer site1 with its label.
        g_Blob.LoadTileToPub("site1", "2", "3", Path.Combine(root, "1.png"))
        WhenShown(Of frmPickTiles)(Sub(dlg)
                                       Assert.Equal("Site site1", dlg.lsvTiles.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "site1").SubItems(1).Text)
                                       dlg.lsvTiles.Items(0).Checked = True
                                       CType(dlg.AcceptButton, Button).PerformClick()
                                   End Sub)
        Invoke(frm, "Button23_Click", frm, EventArgs.Empty)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer/xml/site1/sources", "Site_site1.json", dl, ""))
        ' The tile source holds a {z}/{x}/{y} template under the user's -pub container, not the
        ' single tile's own path.
        Assert.Contains("/" & g_GoUID & "-pub/tile/site1/{z}/{x}/{y}.png", File.ReadAllText(Path.Combine(dl, "Site_site1.json")))

        ' a line layer takes the place of the scene's lines
        Dim lines As String = Path.Combine(root, "roads.geojson")
        File.WriteAllText(lines, "{""type"": ""FeatureCollection"", ""features"": []}")
        WhenFileDialogShown(lines)
        Invoke(frm, "butAddLineJson_Click", frm, EventArgs.Empty)
        Assert.True(g_Blob.Download3DTo("3dviewer/xml/site1/sources", "lines.geojson", dl, ""))
        ' The line file is uploaded unchanged as lines.geojson, even though its feature list is
        ' empty.
        Assert.Equal(File.ReadAllText(lines), File.ReadAllText(Path.Combine(dl, "lines.geojson")))

        ' the refreshed list shows both; the map opens in the viewer
        Invoke(frm, "butRefreshMap_Click", frm, EventArgs.Empty)
        Assert.True(frm.chkSceneTilesFound.Checked)
        ' After a refresh the list holds exactly these two sources, so it is compared as a sorted
        ' set of names.
        Assert.Equal({"lines.geojson", "Site_site1.json"}, frm.lsvSceneLayers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t))
        GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        Dim opened As String = NoteStarts(GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE)
        frm.chkUseDefaultBrowser.Checked = False
        Try
            Invoke(frm, "butViewSceneMap_Click", frm, EventArgs.Empty)
            Assert.True(WaitFor(Function() File.Exists(opened), 10))
            ' The map opens by a maps link built from the user's -3d container and "id=" the
            ' folder name.
            Assert.Equal("https://maps.example/maps/" & g_GoUID & "-3d?id=site1", File.ReadAllText(opened).Trim)
        Finally
            GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = ""
        End Try
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Exporting the scene map copies each layer into source\&lt;account&gt;\site1\scenemap and
    ''' writes a CSV of its features next to it.
    ''' </summary>
    <Fact>
    Public Sub SceneMapExportDownloadsTheLayersWithATableOfEach()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim layer As String = Path.Combine(root, "Trees.geojson")
        File.WriteAllText(layer, "{""type"": ""FeatureCollection"", ""features"": [{""type"": ""Feature"", ""properties"": {""name"": ""oak""}, ""geometry"": {""type"": ""Point"", ""coordinates"": [-84.5, 38.05]}}]}")
        WhenFileDialogShown(layer)
        WhenShown(Of frmPickLayerType)(Sub(dlg) CType(dlg.AcceptButton, Button).PerformClick())
        Invoke(frm, "Button21_Click", frm, EventArgs.Empty)

        Try
            ' Invoke raises the handler by reflection, so an exception in it arrives wrapped in
            ' TargetInvocationException.
            Invoke(frm, "butSceneMapExport_Click", frm, EventArgs.Empty)
        Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ComponentModel.Win32Exception
            ' then the folder is shown through the shell, which Mono here cannot do (no desktop opener)
        End Try
        Dim fol As String = Path.Combine(root, "source", g_Acct, "site1", "scenemap")
        Assert.Equal(File.ReadAllText(layer), File.ReadAllText(Path.Combine(fol, "trees(name)_p.geojson")))
        ' The table's name is the layer's file name with its dot turned into "_", so
        ' "trees(name)_p.geojson" gives "trees(name)_p_geojson.csv".
        Assert.Contains("oak", File.ReadAllText(Path.Combine(fol, "trees(name)_p_geojson.csv")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' An annotation with a description and a picture is edited: the edit dialog gets those fields
    ''' back from the stored row. The saved annotation file is then imported, which adds its row
    ''' instead of replacing the one in the table.
    ''' </summary>
    <Fact>
    Public Sub AnnotationIsEditedWithItsPictureAndImportedFromASavedFile()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        ' The helper reads a dialog's TextBox by its field name.
        Dim text = Function(dlg As Form, name As String) CType(Field(dlg, name), TextBox)
        WhenShown(Of GalbeVel.frmAddAnno)(Sub(dlg)
                                              text(dlg, "txtTitle").Text = "Door"
                                              text(dlg, "txtXYZ").Text = "1,2,3"
                                              text(dlg, "txtDesc").Text = "Main door"
                                              text(dlg, "txtImg").Text = "https://img.example/door.jpg"
                                              text(dlg, "txtImgWidth").Text = "640"
                                              CType(Field(dlg, "Button1"), Button).PerformClick()
                                          End Sub)
        Invoke(frm, "butAddAnno_Click", frm, EventArgs.Empty)
        ' the edit form gets the description and the picture back out of the row's html
        Dim shown As String = ""
        WhenShown(Of GalbeVel.frmAddAnno)(Sub(dlg)
                                              shown = text(dlg, "txtDesc").Text & "|" & text(dlg, "txtImg").Text & "|" & text(dlg, "txtImgWidth").Text
                                              text(dlg, "txtTitle").Text = "Front door"
                                              CType(Field(dlg, "Button1"), Button).PerformClick()
                                          End Sub)
        ' The edit handler acts on the selected grid row, so row 0 is selected first.
        frm.DataGridView1.Rows(0).Selected = True
        Invoke(frm, "butEditAnno_Click", frm, EventArgs.Empty)
        ' Description, picture link and width come back intact, which shows the row's stored HTML
        ' holds all three.
        Assert.Equal("Main door|https://img.example/door.jpg|640", shown)
        Dim annos As DataTable = frm.DataGridView1.DataSource
        Assert.Equal("Front door", annos.Rows(0)("title"))

        ' a saved file is added to the annotations of the scene
        Invoke(frm, "butSaveAnnotations_Click", frm, EventArgs.Empty)
        WhenFileDialogShown(Path.Combine(root, "source", "annotations", "Site site1-site1.anno.xml"))
        Invoke(frm, "linklabelImportAnno_LinkClicked", frm, Nothing)
        ' After the import the table holds the edited row and the imported copy, both titled
        ' "Front door" and with the same description, so the import adds to the rows instead of
        ' replacing them.
        Assert.Equal({"Front door", "Front door"}, annos.Rows.Cast(Of DataRow).Select(Function(r) r("title").ToString))
        Assert.Equal(annos.Rows(0)("description"), annos.Rows(1)("description"))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' With "local when there" chosen, View 3D opens the local page only when the page and its
    ''' local cloud.js both exist; with the page alone it falls back to the signed cloud link.
    ''' </summary>
    <Fact>
    Public Sub View3DOpensTheLocalPageOnlyWhenItAndItsPointCloudAreThere()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        Dim opened As String = NoteStarts(GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE)
        frm.chkUseDefaultBrowser.Checked = False
        ' "local when there": a local page whose point cloud is missing is not opened
        frm.cboCloudLocalServer.SelectedIndex = 1
        File.WriteAllText(Path.Combine(root, "server", "site1-local.html"), "page")
        ' Each call deletes the old note first, so WaitFor can only see the note written by this
        ' start.
        Dim open = Function() As String
                       If File.Exists(opened) Then File.Delete(opened)
                       Invoke(frm, "tlView3DDoc_Click", frm, EventArgs.Empty)
                       Assert.True(WaitFor(Function() File.Exists(opened), 10))
                       Return File.ReadAllText(opened).Trim
                   End Function
        Try
            Assert.StartsWith("http://127.0.0.1:10000/devstoreaccount1/" & g_GoUID & "-3d/3dviewer/site1.html?", open())
            ' Writing server\pointclouds\site1\cloud.js is the one change between the two calls,
            ' and it switches the result to the local page's path.
            Directory.CreateDirectory(Path.Combine(root, "server", "pointclouds", "site1"))
            File.WriteAllText(Path.Combine(root, "server", "pointclouds", "site1", "cloud.js"), "{}")
            Assert.Equal(root & "\server\site1-local.html", open())
        Finally
            GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = ""
            frm.cboCloudLocalServer.SelectedIndex = 0
        End Try
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' For a folder named "Site1", both "cloud" and "local when there" without a local cloud give a
    ''' signed link to the lowercased site1.html. Once the cloud.js sits in the capitalised local
    ''' folder, the local page site1-local.html opens.
    ''' </summary>
    <Fact>
    Public Sub View3DOfAFolderNamedInCapitalsOpensItsSignedLinkOrItsLocalPage()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "Site1")
        ChooseFolder(frm, "Site1")
        g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        Dim opened As String = NoteStarts(g_GsViewerEXE)
        frm.chkUseDefaultBrowser.Checked = False
        Dim open = Function() As String
                       If File.Exists(opened) Then File.Delete(opened)
                       Invoke(frm, "tlView3DDoc_Click", frm, EventArgs.Empty)
                       Assert.True(WaitFor(Function() File.Exists(opened), 10))
                       Return File.ReadAllText(opened).Trim
                   End Function
        Try
            ' "cloud", then "local when there" with no local point cloud: a read link to the page (saved lowercased)
            For Each mode In {0, 1}
                frm.cboCloudLocalServer.SelectedIndex = mode
                Dim link As String = open()
                Assert.StartsWith("http://127.0.0.1:10000/devstoreaccount1/" & g_GoUID & "-3d/3dviewer/site1.html?", link)
                Assert.Contains("cloud.js", New Net.WebClient().DownloadString(link))
            Next
            ' with its local point cloud, the local page
            Directory.CreateDirectory(Path.Combine(root, "server", "pointclouds", "Site1"))
            File.WriteAllText(Path.Combine(root, "server", "pointclouds", "Site1", "cloud.js"), "{}")
            Assert.Equal(root & "\server\site1-local.html", open())
        Finally
            g_GsViewerEXE = ""
            frm.cboCloudLocalServer.SelectedIndex = 0
        End Try
        CloseForm(frm)
    End Sub

End Class
