Imports System.IO
Imports Xunit
Imports NorvoTor
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM

' Where the publisher's jobs put their results: a dropped cloud's folder, the local points of "Cloud + Local", the tile
' addresses.
Public Class PublishTargetTests

    ''' <summary>Drops argLas on the LAS panel and names the new folder as the add form makes it; returns its folder.</summary>
    Private Shared Function DropIntoNewFolder(frm As frm3dTools, las As String) As String
        Dim folder As String = ""
        ' The answer is registered before the drop because WhenShown's timer only finds the dialog
        ' once the drop handler has opened it. The folder name is read from the form's proposed
        ' text just before it is accepted.
        WhenShown(Of frmAdd3dFolder)(Sub(dlg)
                                         folder = dlg.txtFolder.Text
                                         dlg.Button1.PerformClick()
                                     End Sub)
        DropFiles(frm, "panlasdrop_DragDrop", las)
        ' WaitFor pumps messages for up to 40 s. It requires exactly one job row, so a second
        ' queued job would fail the test even if the first one completed.
        Assert.True(WaitFor(Function() frm.lsvJobs.Items.Count = 1 AndAlso frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 40))
        Return folder
    End Function

    <Fact>
    Public Sub LasDroppedWhileAFolderIsSelectedIsPublishedIntoItsNewFolder()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "Site1", "Site2")
        ChooseFolder(frm, "Site1")
        Dim folder As String = DropIntoNewFolder(frm, WriteLas(Path.Combine(root, "North Scan.las"), 50))

        ' Column 2 of the job row names the target folder, which shows that the job went to the
        ' new folder rather than to the selected Site1.
        Assert.Equal(folder, frm.lsvJobs.Items(0).SubItems(2).Text)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        ' The cloud is published under pointclouds/<folder>, and its cloud.js must report the 50
        ' points that WriteLas wrote.
        Assert.True(g_Blob.Download3DPntsTo("pointclouds/" & folder, "cloud.js", dl, ""))
        Assert.Contains("""points"": 50", File.ReadAllText(Path.Combine(dl, "cloud.js")))
        ' the other folders keep their clouds
        Assert.Empty(g_Blob.QueryBlobsPnts("pointclouds/Site1"))
        Assert.Empty(g_Blob.QueryBlobsPnts("pointclouds/Site2"))

        ' View 3D and Save go on in the new folder: each folder keeps its own 3d_data.xml and catalogue row
        frm.chkUseDefaultBrowser.Checked = False
        GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = ""
        Invoke(frm, "tlView3DDoc_Click", frm, EventArgs.Empty)
        Invoke(frm, "butSaveXML_Click", frm, EventArgs.Empty)
        ' Each download overwrites dl\3d_data.xml, so each check reads only the file of the folder
        ' in that pass.
        For Each f In {"Site1", "Site2", folder}
            Assert.True(g_Blob.Download3DTo("3dviewer/xml/" & f, "3d_data.xml", dl, ""))
            Assert.Contains("<folder>" & f & "</folder>", File.ReadAllText(Path.Combine(dl, "3d_data.xml")))
        Next
        ' and all are listed when Start is pressed again, the new folder still selected
        frm.m_Started = False
        ' With m_Started cleared, butStart_Click runs its start path again; the timer accepts the
        ' options dialog, and WaitFor waits until the flag is set again.
        WhenShown(Of frmStartOptions)(Sub(dlg) CType(dlg.AcceptButton, Button).PerformClick())
        Invoke(frm, "butStart_Click", frm, EventArgs.Empty)
        Assert.True(WaitFor(Function() frm.m_Started))
        Assert.True(g_Blob.Download3DTo("3dviewer", "Cloud_3d_db.xml", dl, ""))
        Dim data As New DataSet
        data.ReadXml(Path.Combine(dl, "Cloud_3d_db.xml"))
        ' listed lower-cases and sorts the names, so the catalogue rows and the tree nodes compare
        ' regardless of case or order; for example {"Site2","Site1"} becomes {"site1","site2"}.
        Dim listed = Function(names As IEnumerable(Of String)) names.Select(Function(n) n.ToLower).OrderBy(Function(n) n).ToArray
        ' The expected names are compared with the folder column of every row in the first table
        ' of Cloud_3d_db.xml.
        Assert.Equal(listed({folder, "Site1", "Site2"}), listed(data.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("folder").ToString)))
        Assert.Equal(listed({folder, "Site1", "Site2"}), listed(frm.treeGroup.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name)))
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub CloudAndLocalOpensTheLocalPageOfACloudPublishedRightAfterStart()
        PlaceTools()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root)
        ' The Finally block puts this index back to 0 and clears g_GsViewerEXE, because module
        ' state is shared by the tests that run after this one.
        frm.cboCloudLocalServer.SelectedIndex = 1
        GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")
        ' NoteStarts puts a shell script at the viewer path that writes its first argument to
        ' opened (the exe path plus ".arg"), so the test can see what View 3D launches.
        Dim opened As String = NoteStarts(GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE)
        frm.chkUseDefaultBrowser.Checked = False
        Try
            Dim folder As String = DropIntoNewFolder(frm, WriteLas(Path.Combine(root, "Scan.las"), 50))
            ChooseFolder(frm, folder)
            Invoke(frm, "tlView3DDoc_Click", frm, EventArgs.Empty)
            ' The script runs as a separate process, so the test waits up to 10 s for its note to
            ' appear.
            Assert.True(WaitFor(Function() File.Exists(opened), 10))
            ' The expected page is root\server\<lower-cased folder>-local.html; a folder named
            ' "Scan" would give ...\server\scan-local.html.
            Assert.Equal(root & "\server\" & folder.ToLower & "-local.html", File.ReadAllText(opened).Trim)
        Finally
            GalbeVel.modFeaturestoPointCloud.g_GsViewerEXE = ""
            frm.cboCloudLocalServer.SelectedIndex = 0
        End Try
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub TileLayerAndXyzAddressLoadTilesFromTheStorageEndpoint()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1", root, "Site1")
        ChooseFolder(frm, "Site1")
        ' a tile cache published by the XYZ Tiles job
        Dim f As String = Path.Combine(root, "Tiles", "2", "3", "1.png")
        ' Tiles\2\3\1.png is z=2, x=3, y=1 in the {z}/{x}/{y} layout that the tile lambda fills
        ' in.
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, "png")
        WhenShown(Of frmPickLevels)(Sub(dlg)
                                        ' Only the first level in the list is checked before the
                                        ' dialog is accepted.
                                        dlg.CheckedListBox1.SetItemChecked(0, True)
                                        CType(dlg.AcceptButton, Button).PerformClick()
                                    End Sub)
        DropFiles(frm, "panDropXYZ_DragDrop", Path.Combine(root, "Tiles"))
        Assert.True(WaitFor(Function() frm.lsvJobs.Items(0).SubItems(1).Text = "Completed", 30))
        ' tile replaces {z}/{x}/{y} with 2/3/1 and fetches the address over HTTP, so
        ' ".../{z}/{x}/{y}.png" becomes ".../2/3/1.png", and the request must return the "png"
        ' text written above.
        Dim tile = Function(address As String) New Net.WebClient().DownloadString(address.Replace("{z}/{x}/{y}", "2/3/1"))
        ' the address shown by the job, then by the scene map tab
        Assert.Equal("png", tile(frm.txtXYZTilesURL.Text & "/{z}/{x}/{y}.png"))
        ' The box is emptied before its tab is shown, so the second check only passes if showing
        ' the tab fills the address in again.
        frm.txtXYZTilesURL.Text = ""
        ShowTabOf(frm.txtXYZTilesURL)
        Assert.Equal("png", tile(frm.txtXYZTilesURL.Text & "/{z}/{x}/{y}.png"))

        ' the tile layer of the scene map
        WhenShown(Of frmPickTiles)(Sub(dlg)
                                       dlg.lsvTiles.Items(0).Checked = True
                                       CType(dlg.AcceptButton, Button).PerformClick()
                                   End Sub)
        ' The frmPickTiles answer registered above checks the first listed layer before
        ' Button23_Click runs.
        Invoke(frm, "Button23_Click", frm, EventArgs.Empty)
        Dim dl As String = Path.Combine(root, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(g_Blob.Download3DTo("3dviewer/xml/Site1/sources", "Site_Site1.json", dl, ""))
        Dim layer As String = File.ReadAllText(Path.Combine(dl, "Site_Site1.json"))
        ' The regex takes the first http address in the JSON that ends in {y}.png, stopping at any
        ' quote.
        Dim url As String = Text.RegularExpressions.Regex.Match(layer, "http[^""]*\{y\}\.png").Value
        Assert.Equal("png", tile(url))
        CloseForm(frm)
    End Sub

End Class
