Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>Sign-in from the main window and the deploy of a published point cloud to the local storage server (Azurite).</summary>
Partial Public Class ZToolsTests

    <Fact>
    Public Sub Deploy_UploadsThePublishedPointCloudOfTheSignedInUser()
        ' A new account name for each run keeps the container and the table partition checked
        ' below free of earlier runs' blobs and rows, so the Single query can expect exactly one
        ' row.
        Dim account As String = "acct" & Guid.NewGuid.ToString("N").Substring(0, 8)
        PutUser(account, "ann", True, "ws1")
        ' "UseDevelopmentStorage=true" points the storage client at the local development storage
        ' endpoints, the same store that the cloud manager uploads to.
        Dim acct = Microsoft.WindowsAzure.CloudStorageAccount.Parse("UseDevelopmentStorage=true")
        Dim tc = acct.CreateCloudTableClient

        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' A published point cloud "SiteNorth": its publish XML (saved by the publisher) and its potree folder, in the name's case.
            HostTool(frm, "standard_publisher...")
            Dim pub As GalbeVel.frmPublisher = ToolForm(Of GalbeVel.frmPublisher)(frm)
            Dim viewer As String = Path.Combine(Site, "3dviewer")
            ' Create3dXML is non-public, so it is called by reflection; "Test cloud" is the text
            ' later looked for in the uploaded publish XML.
            GetType(GalbeVel.frmPublisher).GetMethod("Create3dXML", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {"SiteNorth", viewer & "\SiteNorth", "100", "200", "Test cloud"})
            ' cboInFile is filled by its DropDown handler, so the handler must run before
            ' SelectedItem can take the publish file's name.
            Raise(pub, "cboInFile_DropDown")
            pub.cboInFile.SelectedItem = "SiteNorth.publish.xml"
            ' "1.5" is what the table row's Count must hold after the upload.
            pub.txtPoints.Text = "1.5"
            pub.butSave.PerformClick()
            ' The potree folder keeps the mixed-case name SiteNorth, while the blobs are expected
            ' under the lower-case prefix sitenorth.
            Dim cloud As String = Path.Combine(m_Root, "server", "pointclouds", "SiteNorth")
            Directory.CreateDirectory(Path.Combine(cloud, "data", "r"))
            File.WriteAllText(Path.Combine(cloud, "cloud.js"), "{}")
            File.WriteAllText(Path.Combine(cloud, "data", "r", "r.bin"), "pts")

            ' Sign in from the main window: the login dialog, then deploy opens the cloud manager.
            AnswerDialog(Of GalbeVel.GeosyncLoginForm1)(Sub(login)
                                                           login.txtAccount.Text = account
                                                           login.txtUser.Text = "ann"
                                                           login.txtPassword.Text = "pw"
                                                           login.butSignIn.PerformClick()
                                                       End Sub)
            ' The dialog's answer is registered before this link is raised, because the link's
            ' handler is what opens the login dialog.
            Raise(frm, "linkSignIn_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ' Deploy is enabled only once signed in; the sign-out at the end checks the reverse.
            Assert.True(frm.butDeploy.Enabled)
            Raise(frm, "butDeploy_Click")
            ' The deploy handler does not hand back the cloud manager, so the test takes it from
            ' Application.OpenForms.
            Dim cm As GalbeVel.frmCloudManager = Application.OpenForms.OfType(Of GalbeVel.frmCloudManager).First
            ' Each combo is filled by its DropDown handler; the workspace is chosen first because
            ' the project list depends on it.
            Raise(cm, "cboWorkspace_DropDown")
            cm.cboWorkspace.SelectedItem = "ws1"
            Raise(cm, "cboProject_DropDown")
            cm.cboProject.SelectedItem = "global"
            cm.TreeView1.SelectedNode = cm.TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Site1")
            cm.TreeView1.SelectedNode = cm.TreeView1.SelectedNode.Nodes(0)
            Raise(cm, "tlUploadPointClouds_Click")
            Dim t0 As Date = Date.Now
            ' The upload runs with its button disabled; messages are pumped until it is enabled
            ' again or 30 seconds pass, after which the asserts run either way.
            While Not cm.tlUploadPointClouds.Enabled AndAlso (Date.Now - t0).TotalSeconds < 30
                Application.DoEvents()
            End While

            ' The cloud and its publish file under one lower-case prefix.
            Dim container = acct.CreateCloudBlobClient.GetContainerReference(account)
            Assert.Equal("pts", container.GetBlobReference("pointclouds/sitenorth/data/r/r.bin").DownloadText)
            Assert.Equal("{}", container.GetBlobReference("pointclouds/sitenorth/cloud.js").DownloadText)
            ' The publish file keeps its own mixed-case name inside the lower-case prefix.
            Assert.Contains("Test cloud", container.GetBlobReference("pointclouds/sitenorth/SiteNorth.publish.xml").DownloadText)
            Dim row As GalbeVel.PointCloud = tc.GetDataServiceContext.CreateQuery(Of GalbeVel.PointCloud)("pointclouds").
                Where(Function(p) p.PartitionKey = account).ToList.Single
            Assert.Equal("ws1", row.Workspace)
            Assert.Equal("global", row.Project)
            Assert.Equal("1.5", row.Count)
            cm.Close()

            Raise(frm, "linkSignOut_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.False(frm.butDeploy.Enabled)
        End Using
    End Sub

    ''' <summary>Two workspaces each hold a project "Roads": the cloud manager lists the point clouds of the chosen workspace's one.</summary>
    <Fact>
    Public Sub CloudManager_ListsThePointCloudsOfTheChosenWorkspacesProject()
        Dim account As String = "acct" & Guid.NewGuid.ToString("N").Substring(0, 8)
        PutUser(account, "ann", True, "ws1,ws2")
        Dim acct = Microsoft.WindowsAzure.CloudStorageAccount.Parse("UseDevelopmentStorage=true")
        Dim container = acct.CreateCloudBlobClient.GetContainerReference(account)
        container.CreateIfNotExist()
        ' Both project blobs are named "Roads" and differ only in workspace and id, so a listing
        ' that goes by name alone could pick up ws2's project pid-2.
        For Each p As String() In {({"ws1", "pid-1"}), ({"ws2", "pid-2"})}
            Dim b = container.GetBlobReference("projects/" & p(1) & ".xml")
            b.UploadText("<project/>")
            b.Metadata("workspace") = p(0) : b.Metadata("name") = "Roads" : b.Metadata("id") = p(1)
            ' Metadata assigned after UploadText is stored only by this SetMetadata call.
            b.SetMetadata()
        Next
        Dim ctx = acct.CreateCloudTableClient.GetDataServiceContext
        acct.CreateCloudTableClient.CreateTableIfNotExist("pointclouds")
        ' The row's Project holds the project id "pid-1", not the name "Roads", so choosing
        ' "Roads" must first resolve to an id through the chosen workspace.
        ctx.AddObject("pointclouds", New GalbeVel.PointCloud(account, "north") With {.Name = "North", .Workspace = "ws1", .Project = "pid-1"})
        ctx.SaveChangesWithRetries()

        Directory.CreateDirectory(Path.Combine(m_Root, "Projects"))
        ' g_rootProjects is shared module state; it is pointed at the test's own Projects folder
        ' before the form is made.
        GalbeVel.modFeaturestoPointCloud.g_rootProjects = Path.Combine(m_Root, "Projects")
        Using cm As New GalbeVel.frmCloudManager
            cm.SetAccountUser(account, "ann")
            cm.LoadWorkspacesProjects()
            cm.Show()
            Raise(cm, "cboWorkspace_DropDown")
            cm.cboWorkspace.SelectedItem = "ws1"
            Raise(cm, "cboProject_DropDown")
            cm.cboProject.SelectedItem = "Roads"
            ' Exactly one item: North, the cloud of ws1's "Roads"; a cloud from pid-2 would add a
            ' second item.
            Assert.Equal({"North"}, cm.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub
End Class
