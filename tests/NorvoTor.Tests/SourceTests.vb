Imports System.IO
Imports Xunit
Imports NorvoTor
Imports NorvoTor.modGsGOAM

' The working sources of the chosen folder: added by drop, backed up to the cloud by the "Archive" job.
Public Class SourceTests

    ''' <summary>
    ''' One drop into the chosen folder's panel is followed through two steps on the same form: the
    ''' files are stored in the working sources, and then the Archive job uploads them together with
    ''' the marker that Edit leaves.
    ''' </summary>
    <Fact>
    Public Sub DroppedSourcesAreKeptAndBackedUpToTheCloud()
        Dim root As String = NewRoot()
        ' FolderTests.Started gives a form for this account and folder under the fresh root, so
        ' every source path checked below hangs off that same root.
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim drop As String = Path.Combine(root, "drop")
        Directory.CreateDirectory(drop)
        File.WriteAllText(Path.Combine(drop, "report.pdf"), "pdf")
        ' The .las file is the one the assertions expect under "points", while the PDF and the JPG
        ' stay at the top of the folder.
        WriteLas(Path.Combine(drop, "scan.las"), 10)
        ' The JPEG is 40 by 30, so reading the kept image's size later shows that the image itself
        ' was stored, not just a file with its name.
        Using b As New Bitmap(40, 30)
            b.Save(Path.Combine(drop, "door.jpg"), Imaging.ImageFormat.Jpeg)
        End Using

        ' The drop handler is reached by its name as a string, so renaming panSrcDrop_DragDrop
        ' breaks this test when it runs, not when it compiles.
        DropFiles(frm, "panSrcDrop_DragDrop", Path.Combine(drop, "report.pdf"), Path.Combine(drop, "scan.las"), Path.Combine(drop, "door.jpg"))
        ' the sources of a folder are kept per account: <source>\<WebID>\<folder>, point clouds in "points"
        Dim src As String = Path.Combine(root, "source", g_Acct, "site1")
        ' In the working copy the point cloud keeps its .las name; only the archive below turns it
        ' into scan_1.laz.
        Assert.True(File.Exists(Path.Combine(src, "points", "scan.las")))
        ' The content still reads "pdf", so the PDF is copied as it is, not just recorded by name.
        Assert.Equal("pdf", File.ReadAllText(Path.Combine(src, "report.pdf")))
        ' a dropped JPG is kept as an image beside them
        Assert.Equal(New Size(40, 30), Image.FromFile(Path.Combine(src, "mb_door.jpg")).Size)
        ' The sources list is checked by item text only, one dropped name at a time.
        Assert.NotNull(frm.lsvSources.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text = "report.pdf"))
        Assert.NotNull(frm.lsvSources.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text = "scan.las"))
        ' Edit folder leaves the folder's marker, archived with the sources
        WhenShown(Of frmAdd3dFolder)(Sub(dlg) dlg.Button1.PerformClick())
        ' The frmAdd3dFolder answer is queued before butEdit_Click runs, because that handler is
        ' what opens the dialog.
        Invoke(frm, "butEdit_Click", frm, EventArgs.Empty)

        ' Archiving answers two dialogs in turn: Button2 on the backup location, then every file
        ' ticked in frmManageFiles before accepting. That puts all working sources into the job,
        ' the marker included.
        WhenShown(Of frmBackupLocation)(Sub(dlg) dlg.Button2.PerformClick())
        WhenShown(Of frmManageFiles)(Sub(dlg)
                                         For Each lvi As ListViewItem In dlg.ListView1.Items
                                             lvi.Checked = True
                                         Next
                                         CType(dlg.AcceptButton, Button).PerformClick()
                                     End Sub)
        Invoke(frm, "butUploadSources_Click", frm, EventArgs.Empty)
        ' The first row of the jobs list names the job, and its second column is the status that
        ' WaitFor polls until it reads Completed or 30 runs out.
        Assert.Equal("Archive", frm.lsvJobs.Items(0).Text)
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        Dim archived = g_Blob.QueryBlobs3DList("3dviewer/archive/site1/source")
        ' Archived names sit under 3dviewer/archive/<folder>/source. The .las goes up as
        ' scan_1.laz, and the marker that Edit left is among them.
        For Each f In {"report.pdf", "scan_1.laz", "do_not_delete.valreren"}
            Assert.Contains("3dviewer/archive/site1/source/" & f, archived)
        Next
        ' Used storage is read back for the same account and user through g_Blob, the same service
        ' that stored the blobs.
        Assert.True(g_Blob.QueryGoUser(g_Acct, g_GoUID).UsedStorage > 0)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' The same file is archived twice, first at 100 bytes and then at 5000, to check that the
    ''' second backup counts only the difference in used storage.
    ''' </summary>
    <Fact>
    Public Sub SourceArchivedAgainAfterItGrewAddsOnlyTheGrowthToUsedStorage()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim drop As String = Path.Combine(root, "drop")
        Directory.CreateDirectory(drop)
        ' A 100-byte PDF is dropped first, so the working copy already exists at the source path
        ' that the loop rewrites.
        File.WriteAllBytes(Path.Combine(drop, "report.pdf"), New Byte(99) {})
        DropFiles(frm, "panSrcDrop_DragDrop", Path.Combine(drop, "report.pdf"))
        Dim used As Double
        ' Each pass overwrites the working copy in place, reads used storage, and then archives.
        ' used is read before each archive, so after the loop it holds the total left by the
        ' 100-byte archive, and the final total must be that plus 5000 minus 100.
        For Each size In {100, 5000}
            File.WriteAllBytes(Path.Combine(root, "source", g_Acct, "site1", "report.pdf"), New Byte(size - 1) {})
            used = g_Blob.QueryGoUser(g_Acct, g_GoUID).UsedStorage
            WhenShown(Of frmBackupLocation)(Sub(dlg) dlg.Button2.PerformClick())
            WhenShown(Of frmManageFiles)(Sub(dlg)
                                             For Each lvi As ListViewItem In dlg.ListView1.Items
                                                 lvi.Checked = True
                                             Next
                                             CType(dlg.AcceptButton, Button).PerformClick()
                                         End Sub)
            Invoke(frm, "butUploadSources_Click", frm, EventArgs.Empty)
            ' The second pass adds a second job row, so every row must read Completed, not just
            ' the first one.
            Assert.True(WaitFor(Function() frm.lsvJobs.Items.Cast(Of ListViewItem).All(Function(i) i.SubItems(1).Text = "Completed"), 30))
        Next
        ' the 5000-byte backup replaces the 100-byte one: 4900 bytes more are in use
        Assert.Equal(used + 4900, g_Blob.QueryGoUser(g_Acct, g_GoUID).UsedStorage)
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' With the network share as the source, the folder's files on the share are listed by kind,
    ''' and the point cloud is taken out of the folder's top level.
    ''' </summary>
    <Fact>
    Public Sub NetworkSourcesAreListedWithPointCloudsMovedIntoPoints()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ' the network share of the settings, per account and folder as the local sources
        frm.txtNetSource.Text = root & "\net"
        g_NetSourcePath = frm.txtNetSource.Text
        Dim net As String = Path.Combine(root, "net", g_Acct, "site1")
        Directory.CreateDirectory(net)
        ' The files are written before ChooseFolder, so the folder already holds them when it is
        ' listed.
        WriteLas(Path.Combine(net, "scan.las"), 10)
        File.WriteAllText(Path.Combine(net, "notes.txt"), "notes")
        ChooseFolder(frm, "site1")
        ' Ticking the network option lists the share. A .las is typed "point" and anything else
        ' "other".
        frm.radNetwork.Checked = True
        ' The entries are sorted before comparing, so the test does not depend on the order in
        ' which the list is filled.
        Assert.Equal({"notes.txt other", "scan.las point"}, frm.lsvSources.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).OrderBy(Function(t) t))
        ' Listing changes the share as well as reading it: scan.las is no longer at the folder's
        ' top level.
        Assert.False(File.Exists(Path.Combine(net, "scan.las")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Sources archived in the cloud are listed, and only the ticked ones are downloaded into the
    ''' working folder by a Download job.
    ''' </summary>
    <Fact>
    Public Sub CloudSourceIsDownloadedByTheDownloadJob()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ' Each file's content is its own name, so a downloaded notes.txt that reads "notes.txt"
        ' shows that the right blob arrived.
        For Each f In {"notes.txt", "mb_Photo1.jpg", "left.txt"}
            File.WriteAllText(Path.Combine(root, f), f)
            g_Blob.UploadTo3d("3dviewer/archive/site1/source", Path.Combine(root, f), "", "", "")
        Next
        ChooseFolder(frm, "site1")
        ' The cloud option lists the archive's source blobs: three uploads, three rows.
        frm.radCloud.Checked = True
        Assert.Equal(3, frm.lsvSources.Items.Count)

        WhenShown(Of frmBackupLocation)(Sub(dlg)
                                            ' Unlike the archive flow, RadioButton1 is picked in
                                            ' the backup location before Button2 is pressed.
                                            dlg.RadioButton1.Checked = True
                                            dlg.Button2.PerformClick()
                                        End Sub)
        WhenShown(Of frmManageFiles)(Sub(dlg)
                                         ' two ticked, one named with capitals
                                         For Each lvi As ListViewItem In dlg.ListView1.Items
                                             ' Every file except left.txt is ticked, so left.txt
                                             ' must be missing after the download.
                                             lvi.Checked = lvi.Text <> "left.txt"
                                         Next
                                         CType(dlg.AcceptButton, Button).PerformClick()
                                     End Sub)
        Invoke(frm, "butDownloadSources_Click", frm, EventArgs.Empty)
        Assert.Equal("Download", frm.lsvJobs.Items(0).Text)
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        Dim src As String = Path.Combine(root, "source", g_Acct, "site1")
        ' The ordinal comparer sorts by character code, and the expected array keeps the capital P
        ' of mb_Photo1.jpg, so the name's case survives the download.
        Assert.Equal({"mb_Photo1.jpg", "notes.txt"}, Directory.GetFiles(src).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Equal("notes.txt", File.ReadAllText(Path.Combine(src, "notes.txt")))
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' Files in the folder's shared cloud area are shown on the Downloads tab. There they get a
    ''' description, a link list and deletion, each acting on selected or checked rows.
    ''' </summary>
    <Fact>
    Public Sub SharedSourcesAreListedDescribedLinkedAndDeleted()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        For Each f In {"plan.pdf", "notes.txt"}
            File.WriteAllText(Path.Combine(root, f), f)
            ' These go to the pointclouds source area, not the archive, and that area is what the
            ' Downloads tab reads.
            g_Blob.UploadTo3d("3dviewer/pointclouds/site1/source", Path.Combine(root, f), "", "", "")
        Next
        ChooseFolder(frm, "site1")
        ' The tab that holds lsvDownloads is brought forward before the refresh fills the list.
        ShowTabOf(frm.lsvDownloads)
        Invoke(frm, "butDownloadRefresh_Click", frm, EventArgs.Empty)
        ' The lookup runs afresh on each call, so it reads whatever rows the latest refresh left.
        ' Single fails the test if a name is missing or appears twice.
        Dim item = Function(n As String) frm.lsvDownloads.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = n)

        ' a description is kept with the file in the cloud
        item("plan.pdf").Selected = True
        ' The description goes to the selected row. Update writes it to the cloud, and the
        ' following refresh reads it back into column 2.
        frm.txtDownloadDesc.Text = "floor plan"
        Invoke(frm, "butUpdateDownloads_Click", frm, EventArgs.Empty)
        Invoke(frm, "butDownloadRefresh_Click", frm, EventArgs.Empty)
        Assert.Equal("floor plan", item("plan.pdf").SubItems(2).Text)

        ' the link list of the checked files
        item("notes.txt").Checked = True
        ' The text of the link dialog is captured, and the dialog is then closed, so the handler
        ' can return.
        Dim links As String = ""
        WhenShown(Of frmShowTextFile)(Sub(dlg)
                                          links = dlg.TextBox1.Text
                                          dlg.Close()
                                      End Sub)
        Invoke(frm, "linkGenerateLinkList_LinkClicked", frm, Nothing)
        ' Only the checked notes.txt appears; plan.pdf is selected but not checked. The list is a
        ' tab-separated header and then one row per file, whose URL carries the folder, the file
        ' name and g_GoUID.
        Assert.Equal("FILE" & vbTab & "LinkURL" & vbCrLf & "notes.txt" & vbTab & "https://media.example/view?/media?p=3d&s=site1&n=notes.txt&c=" & g_GoUID & vbCrLf, links)

        ' deleting the checked files, once confirmed
        WhenShown(Of IxtaVik.frmMessage)(Sub(dlg) dlg.Button2.PerformClick())
        ' Button2 on the message dialog confirms. Only the checked notes.txt is deleted, both from
        ' the cloud and from the list.
        Invoke(frm, "butDeleteUpload_Click", frm, EventArgs.Empty)
        Assert.Equal({"3dviewer/pointclouds/site1/source/plan.pdf"}, g_Blob.QueryBlobs3DList("3dviewer/pointclouds/site1/source").ToArray)
        Assert.Equal({"plan.pdf"}, frm.lsvDownloads.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub UploadJobSharesAFileAndALasFileAsLaz()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        ChooseFolder(frm, "site1")
        Dim las As String = WriteLas(Path.Combine(root, "scan.las"), 10)
        For Each f In {las, Path.Combine(root, "plan.pdf")}
            ' The LAS already exists from WriteLas, so only plan.pdf is created here.
            If Not File.Exists(f) Then File.WriteAllText(f, "pdf")
            ' The file dialog's answer is queued before each click, so each click takes its own
            ' file and adds one job row.
            WhenFileDialogShown(f)
            Invoke(frm, "butCloudUpload_Click", frm, EventArgs.Empty)
        Next
        Assert.Equal({"Upload", "Upload"}, frm.lsvJobs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.True(WaitFor(Function() frm.lsvJobs.Items.Cast(Of ListViewItem).All(Function(i) i.SubItems(1).Text = "Completed"), 40))
        ' Only the last path segment is compared. The LAS goes up as scan_1.laz, the same naming
        ' the archive uses.
        Assert.Equal({"plan.pdf", "scan_1.laz"}, g_Blob.QueryBlobs3DList("3dviewer/pointclouds/site1/source").Select(Function(n) n.Split("/"c).Last).OrderBy(Function(n) n))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub PanoramasAreFoundByTheirShapeAndRenamedAs360Images()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Dim dir As String = Path.Combine(root, "images")
        Directory.CreateDirectory(dir)
        ' 400 by 200 is 2:1 and 400 by 300 is 4:3. Only the 2:1 image is expected to read True in
        ' column 1.
        Using pano As New Bitmap(400, 200), photo As New Bitmap(400, 300)
            pano.Save(Path.Combine(dir, "hall.jpg"), Imaging.ImageFormat.Jpeg)
            photo.Save(Path.Combine(dir, "door.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        frm.txt360ImagePath.Text = dir
        Invoke(frm, "butLSVJpgRefresh_Click", frm, EventArgs.Empty)
        Assert.Equal({"door.jpg False", "hall.jpg True"}, frm.lsvJPGImages.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).OrderBy(Function(t) t))

        ' Renaming inserts ".360" before ".jpg" only in the flagged image and writes images.csv
        ' into the folder. door.jpg keeps its name, and the renamed row shows "360" in column 2.
        Invoke(frm, "butRename360Images_Click", frm, EventArgs.Empty)
        Assert.Equal({"door.jpg", "hall.360.jpg", "images.csv"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("360", frm.lsvJPGImages.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "hall.360.jpg").SubItems(2).Text)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub DroppedPanoramaOpensInTheViewerAsA360Copy()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Dim pano As String = Path.Combine(root, "hall.jpg")
        Using b As New Bitmap(400, 200)
            b.Save(pano, Imaging.ImageFormat.Jpeg)
        End Using
        ' The viewer path is pointed at the root, and NoteStarts gives the file that the test then
        ' waits for when that program is started.
        GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        Dim opened As String = NoteStarts(GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE)
        Try
            DropFiles(frm, "Panel14_DragDrop", pano)
            Assert.True(WaitFor(Function() File.Exists(opened), 10))
            ' a copy named as a 360 image, the dropped file left as it is
            Dim copy As String = File.ReadAllText(opened).Trim
            Assert.EndsWith(".360.jpg", copy)
            ' Equal bytes show that the copy is the dropped file unchanged, not a re-encoded
            ' image.
            Assert.Equal(File.ReadAllBytes(pano), File.ReadAllBytes(copy))
        Finally
            ' The viewer path is cleared in Finally, so tests run later do not start the noted
            ' program.
            GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = ""
        End Try
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub CheckedSharedSourceIsDownloadedIntoTheShareFolder()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "site1")
        For Each f In {"plan.pdf", "notes.txt"}
            File.WriteAllText(Path.Combine(root, f), f)
            g_Blob.UploadTo3d("3dviewer/pointclouds/site1/source", Path.Combine(root, f), "", "", "")
        Next
        ChooseFolder(frm, "site1")
        ShowTabOf(frm.lsvDownloads)
        Invoke(frm, "butDownloadRefresh_Click", frm, EventArgs.Empty)
        ' Only plan.pdf is checked, so the share folder must end up with exactly that one file.
        frm.lsvDownloads.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "plan.pdf").Checked = True
        Invoke(frm, "butMediaDownload_Click", frm, EventArgs.Empty)
        Assert.Equal("Download", frm.lsvJobs.Items(0).Text)
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        ' The share folder is a "share" subfolder of the folder's working sources.
        Dim share As String = Path.Combine(root, "source", g_Acct, "site1", "share")
        Assert.Equal({"plan.pdf"}, Directory.GetFiles(share).Select(Function(f) Path.GetFileName(f)))
        ' the sources' Refresh sees the shared files
        Invoke(frm, "butRefreshSources_Click", frm, EventArgs.Empty)
        Assert.True(frm.chkHasShareData.Checked)
        CloseForm(frm)
    End Sub

End Class
