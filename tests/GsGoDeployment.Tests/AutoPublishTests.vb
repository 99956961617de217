Imports Xunit

''' <summary>The publish window ("publish").</summary>
Public Class AutoPublishTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this call runs before each test.
    ''' </summary>
    Public Sub New()
        Storage.ForgetRememberedUser()
    End Sub

    ''' <summary>
    ''' For GoUID "u" and project "prj1", this writes
    ''' .../GsGo/u/prj1/GeoSearchLayers/roads.shp.gse.xml: a DataSet with one empty table "GsLayer"
    ''' with a "name" column, written with its schema. A second call for the same project overwrites
    ''' that file.
    ''' </summary>
    Private Shared Function MakeLayer(ByVal argGoUID As String, ByVal argProjectID As String) As String
        Dim sFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/GsGo/" & argGoUID & "/" & argProjectID & "/GeoSearchLayers"
        Directory.CreateDirectory(sFolder)
        Dim ds As New DataSet
        ds.Tables.Add("GsLayer").Columns.Add("name")
        ds.WriteXml(sFolder & "/roads.shp.gse.xml", XmlWriteMode.WriteSchema)
        Return sFolder & "/roads.shp.gse.xml"
    End Function

    <Fact>
    Public Sub SignIn_PublishLayer_ThenDeleteItFromCloud()
        ' Index 0 is typed in as the WebID and index 1 comes back as the GoUID label, as the
        ' asserts show.
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        MakeLayer(usr(1), "prj1")
        Using f As New frmAutoPublish
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            ' With CheckBox1 checked, connecting is expected to store the password under the
            ' BeldaTia2 setting, which is asserted below.
            f.CheckBox1.Checked = True
            f.butConnect.PerformClick()
            ' Controls.Find with True searches nested containers as well, and the (0) assumes the
            ' control exists.
            Dim cloud As ListView = DirectCast(f.Controls.Find("ListView2", True)(0), ListView)
            Assert.Equal(usr(1), f.labelGoUID.Text)
            Assert.Equal("pw", GetSetting("GalveRioPublish", "Startup", "BeldaTia2", ""))

            ' The tree path is root, then project, then layer; the layer text only has to start
            ' with the file name.
            Dim layer As TreeNode = f.TreeView1.Nodes(0).Nodes(0).Nodes(0)
            Assert.StartsWith("roads.shp.gse.xml", layer.Text)
            f.TreeView1.SelectedNode = layer
            f.butPublishLayer.PerformClick()
            ' Blob names take the form "project/file".
            Assert.Equal({"prj1/roads.shp.gse.xml"}, Storage.BlobNames(usr(1)))
            Assert.Equal("roads.shp.gse.xml", cloud.Items(0).Text)

            cloud.Items(0).Checked = True
            ' The answers are queued before the click because PerformClick runs the delete
            ' synchronously and its confirmation and notice dialogs would block.
            Storage.AnswerDialogsSoon(f, "Yes", "OK")
            f.butDeleteChecked.PerformClick()
            Assert.Empty(Storage.BlobNames(usr(1)))
            Assert.Equal(0, cloud.Items.Count)

            ' the checked list is saved to the Manager's preferences folder (documents folder shown as "...")
            Dim sPrefs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/common/preferences/"
            ' The preferences folder has to exist before "save list" writes into it.
            Directory.CreateDirectory(sPrefs)
            layer.Checked = True
            f.butSaveList.PerformClick()
            ' The list file is named GoUID & "_Publishing2.txt"; Trim removes trailing line ends
            ' before the prefix and suffix checks.
            Dim saved As String = File.ReadAllText(sPrefs & usr(1) & "_Publishing2.txt").Trim
            Assert.StartsWith("prj1|...", saved)
            Assert.EndsWith("roads.shp.gse.xml", saved)
        End Using
    End Sub

    <Fact>
    Public Sub SignIn_AccountOutOfSpace_DisablesPublishing()
        ' The two extra numbers set up the account the test name calls out of space; the sign-in
        ' still has to fill in the GoUID.
        Dim usr() As String = Storage.AddUser("pw", 1000, 2000)
        Using f As New frmAutoPublish
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            ' This is registered before connecting, since the click would otherwise block on the
            ' windows it opens.
            Storage.CloseOtherWindowsSoon(f)
            f.butConnect.PerformClick()
            Assert.Equal(usr(1), f.labelGoUID.Text)
            Assert.False(f.Panel1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RememberedSignIn_ImportsLayer_PublishesCheckedLayers_DeletesLocalLayer()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        Dim sRoads As String = MakeLayer(usr(1), "prj1")
        ' A second layer is made in project "old" and renamed to parks, so the folder picked there
        ' holds parks and not roads.
        Dim sOld As String = Path.GetDirectoryName(MakeLayer(usr(1), "old")) & "/parks.shp.gse.xml"
        File.Move(Path.GetDirectoryName(sOld) & "/roads.shp.gse.xml", sOld)
        ' the account a sign-in with "Remember me" left in the registry (WebID and stored password)
        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", usr(0))
        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "pw")
        Using f As New frmAutoPublish
            f.Show()
            Assert.Equal(usr(1), f.labelGoUID.Text)
            Dim prj As TreeNode = f.TreeView1.Nodes(0).Nodes(0)
            f.TreeView1.SelectedNode = prj
            ' The handler is registered before the import click, which opens the pick window.
            Storage.WhenShown(Of ExporttoGsGo.frmPickFolder)(
                Sub(p)
                    ' the window opens listing the layer folders
                    Dim tv As TreeView = DirectCast(p.Controls.Find("TreeView1", True)(0), TreeView)
                    ' The window searches the second tree level for the node whose Name ends with
                    ' "old".
                    tv.SelectedNode = tv.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) n.Name.EndsWith("old"))
                    DirectCast(p.Controls.Find("ListView1", True)(0), ListView).Items(0).Checked = True
                    DirectCast(p.Controls.Find("Button2", True)(0), Button).PerformClick()
                End Sub)
            f.butImportLayers.PerformClick()
            ' Importing copies parks into prj1's layer folder beside roads, and after the refresh
            ' the tree shows 2 layers.
            Assert.True(File.Exists(Path.GetDirectoryName(sRoads) & "/parks.shp.gse.xml"))
            prj = f.TreeView1.Nodes(0).Nodes(0)
            Assert.Equal(2, prj.Nodes.Count)

            For Each n As TreeNode In prj.Nodes
                n.Checked = True
            Next
            ' Button4 starts a publishing run; the loop pumps messages for up to 30 seconds until
            ' the status reads "Stopped", because the run updates the window.
            f.Button4.PerformClick()
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do Until f.txtAutoPublish.Text = "Stopped" OrElse sw.ElapsedMilliseconds > 30000
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            ' Blob order is not assumed, so the names are sorted before comparing.
            Assert.Equal({"prj1/parks.shp.gse.xml", "prj1/roads.shp.gse.xml"}, Storage.BlobNames(usr(1)).OrderBy(Function(x) x))
            ' (Mono's tree selects its first node when the run turns the check boxes off and on; the project is picked again)
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0)
            Assert.Equal(2, DirectCast(f.Controls.Find("ListView2", True)(0), ListView).Items.Count)

            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith("parks"))
            f.butDeleteLayer.PerformClick()
            Assert.False(File.Exists(Path.GetDirectoryName(sRoads) & "/parks.shp.gse.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub LoadTable_WithAutoPublishSaved_StartsAndLeavesPublishingEnabled()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        MakeLayer(usr(1), "prj1")
        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", usr(0))
        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "pw")
        ' the saved auto-start settings (process|publish): publishing starts when the table loads
        Dim sPrefs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/common/preferences/"
        Directory.CreateDirectory(sPrefs)
        ' The saved auto-start settings have process off and publish on.
        File.WriteAllText(sPrefs & usr(1) & "_AutoPublish.txt", "False|True")
        Try
            Using f As New frmAutoPublish
                f.Show()
                Assert.Equal(usr(1), f.labelGoUID.Text)
                ' LoadTable is called directly, and this is the point where the saved auto-publish
                ' starts.
                f.LoadTable()
                Assert.True(f.chkASPublish.Checked)
                ' no layer is checked in the rebuilt tree, so the run stops at once and the buttons are usable again
                Assert.Equal("Stopped", f.txtAutoPublish.Text)
                Assert.True(f.butPublish.Enabled)
                Assert.True(f.Button4.Enabled)
            End Using
        Finally
            ' Finally removes the settings file and the user's layer folders even when an
            ' assertion fails, so later windows do not auto-start or see these layers.
            File.Delete(sPrefs & usr(1) & "_AutoPublish.txt")
            Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/GsGo/" & usr(1), True)
        End Try
    End Sub

    ''' <summary>Publish, stopped by the user while the upload still runs: when the run ends it stays stopped and does not publish again.</summary>
    <Fact>
    Public Sub Publish_StoppedWhileRunning_StaysStopped()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        MakeLayer(usr(1), "prj1")
        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", usr(0))
        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "pw")
        Using f As New frmAutoPublish
            f.Show()
            f.TreeView1.Nodes(0).Nodes(0).Nodes(0).Checked = True
            ' The label is cleared so that the wait loop can detect the time written at the end of
            ' the run.
            f.labDateTime.Text = ""
            ' The first click starts the run; the handler is added only after it, so only text
            ' shown after the second click, the stop, is recorded.
            f.Button4.PerformClick()
            Dim shown As New List(Of String)
            AddHandler f.txtAutoPublish.TextChanged, Sub() shown.Add(f.txtAutoPublish.Text)
            f.Button4.PerformClick()
            ' the end of the run writes the time
            Dim sw As Stopwatch = Stopwatch.StartNew
            ' The loop waits up to 30 seconds, pumping messages, for the end of the run to write
            ' the time.
            Do Until f.labDateTime.Text <> "" OrElse sw.ElapsedMilliseconds > 30000
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.NotEqual("", f.labDateTime.Text)
            ' Exactly one "Stopped" is allowed, which proves the finished run neither restarts nor
            ' shows other text.
            Assert.Equal({"Stopped"}, shown)
            Assert.Equal(FlatStyle.System, f.Button4.FlatStyle)
        End Using
    End Sub

    ''' <summary>A layer list saved with "save list" is checked again when the window opens next.</summary>
    <Fact>
    Public Sub SavedList_IsCheckedAgainWhenTheWindowOpensNext()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        ' a layer and the project's address search
        File.WriteAllText(Path.GetDirectoryName(MakeLayer(usr(1), "prj1")) & "/AddressGeoSearch.gse", "")
        SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", usr(0))
        SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "pw")
        ' "Save list" needs the preferences folder to exist.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/common/preferences/")
        Using f As New frmAutoPublish
            f.Show()
            Assert.Equal(2, f.TreeView1.Nodes(0).Nodes(0).Nodes.Count)
            For Each n As TreeNode In f.TreeView1.Nodes(0).Nodes(0).Nodes
                n.Checked = True
            Next
            f.butSaveList.PerformClick()
        End Using
        ' A fresh window must read the saved list and check both nodes again.
        Using f As New frmAutoPublish
            f.Show()
            Assert.Equal({True, True}, f.TreeView1.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Checked))
        End Using
    End Sub

End Class
