Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Z-Tools as the program joins it: the start (launch key gate) and, behind the gate, the main window's
''' tool tree built from project folders and a tool hosted the way ProcessTool hosts it.
''' </summary>
Partial Public Class ZToolsTests
    Implements IDisposable

    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "ZTools_" & Guid.NewGuid.ToString("N"))

    Private m_Host As Form

    Public Sub New()
        ' Layer coordinates and CSV numbers are written with the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Host IsNot Nothing Then m_Host.Dispose()
        Try
            Directory.Delete(m_Root, True)
        Catch ex As Exception
        End Try
    End Sub

    <Fact>
    Public Sub Start_WithoutLaunchKey_ProgramEnds()
        Dim exe As String = New Uri(GetType(GalbeVel.frmMain).Assembly.CodeBase).LocalPath
        Dim psi As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("HOME") = m_Root
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim err As String = p.StandardError.ReadToEnd
            Assert.True(p.WaitForExit(60000), "Z-Tools kept running without the launch key")
            Assert.Equal(0, p.ExitCode)
            Assert.DoesNotContain("Exception", err)
        End Using
        ' The gate ends the program before the data folders are made.
        Assert.Empty(Directory.GetDirectories(m_Root, "GeoSync Go", SearchOption.AllDirectories))
    End Sub

    ''' <summary>frmMain with what Load sets behind the gate, and the project "Site1" holding one layer.</summary>
    Private Function NewMainBehindGate() As GalbeVel.frmMain
        Directory.CreateDirectory(Path.Combine(m_Root, "Projects", "Site1", "xml"))
        Directory.CreateDirectory(Path.Combine(m_Root, "data", "common", "preferences"))
        Directory.CreateDirectory(Path.Combine(m_Root, "data", "_temp"))
        WriteLayer(Path.Combine(m_Root, "Projects", "Site1", "xml", "roads.shp.gse.xml"))
        Dim frm As New GalbeVel.frmMain
        GalbeVel.modFeaturestoPointCloud.g_Form = frm
        GalbeVel.modFeaturestoPointCloud.g_3DLicense = "professional"
        GalbeVel.modFeaturestoPointCloud.g_rootData = Path.Combine(m_Root, "data")
        GalbeVel.modFeaturestoPointCloud.g_rootFolder = m_Root
        GalbeVel.modFeaturestoPointCloud.g_rootProjects = Path.Combine(m_Root, "Projects")
        frm.txtLocalPath.Text = m_Root
        frm.txtProjectPath.Text = m_Root
        frm.txtOSGEO.Text = Path.Combine(m_Root, "OSGeo4W64")
        frm.chkIs64Bit.Checked = True
        frm.cboProject.Items.Add("Site1")
        frm.cboProject.Text = "Site1"
        ' Hosted as 008 hosts it: the main panel in another window, so frmMain's own Load (the gate) never runs.
        m_Host = New Form
        frm.GetMainPanel().Parent = m_Host
        m_Host.Show()
        Return frm
    End Function

    ''' <summary>A GSE XML layer of two lines, built as the program builds its layers.</summary>
    Private Shared Sub WriteLayer(ByVal argFile As String)
        Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"name^string^50"})
        Dim tb As New GalbeVel.clsToByteArray
        For Each line In {New Double() {-84.5, 38.0, -84.4, 38.1}, New Double() {-84.4, 38.1, -84.3, 38.2}}
            Dim pts(1) As GalbeVel.modFeaturestoPointCloud.PNT2D
            pts(0).X = line(0) : pts(0).Y = line(1) : pts(1).X = line(2) : pts(1).Y = line(3)
            Dim r As DataRow = ds.Tables(0).NewRow
            r("name") = If(line(0) = -84.5, "Main St", "Oak St")
            r("muid_g") = Guid.NewGuid.ToString
            r("geometrytype") = "polyline"
            r("geometry") = tb.PointstoXML2(pts, "polyline")
            ds.Tables(0).Rows.Add(r)
        Next
        Dim st As DataRow = ds.Tables(1).NewRow
        st("geometrytype") = "polyline"
        ds.Tables(1).Rows.Add(st)
        ds.WriteXml(argFile, XmlWriteMode.WriteSchema)
    End Sub

    Private Shared Sub LoadToolTree(ByVal frm As GalbeVel.frmMain)
        GetType(GalbeVel.frmMain).GetMethod("LoadToolTree", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
    End Sub

    <Fact>
    Public Sub ToolTree_LeavesOutInactiveTools()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            LoadToolTree(frm)
            ' Tools > checked list: the map is switched off, the list saved and the tree rebuilt.
            frm.chkToolList.SetItemChecked(frm.chkToolList.Items.IndexOf("z-tools_map..."), True)
            Raise(frm, "linkSaveUpdateTools_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Equal("z-tools_map...|", File.ReadAllText(Path.Combine(m_Root, "Projects", "InactiveTool.lst")))
            Assert.True(frm.TreeView1.Nodes.ContainsKey("manage_layers_(xml)..."))
            Assert.True(frm.TreeView1.Nodes.ContainsKey("unzip_files..."))
            Assert.False(frm.TreeView1.Nodes.ContainsKey("z-tools_map..."))
            Dim pos As Integer = frm.chkToolList.Items.IndexOf("z-tools_map...")
            Assert.True(frm.chkToolList.GetItemChecked(pos))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingATool_HostsItInTheMainWindow()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("manage_layers_(xml)...")
            ' ProcessTool: the project folders and defaults.ini are made, and the tool's panel sits in pantool.
            Dim site As String = Path.Combine(m_Root, "Projects", "Site1")
            Assert.True(File.Exists(Path.Combine(site, "defaults.ini")))
            Assert.True(Directory.Exists(Path.Combine(site, "z_tools", "output_las")))
            Assert.Equal(1, frm.pantool.Controls.Count)
            Dim layers As ListView = frm.pantool.Controls.Find("ListView1", True).OfType(Of ListView).First
            Assert.Equal("roads.shp.gse.xml", layers.Items(0).Text)
            Assert.Equal("2", layers.Items(0).SubItems(2).Text)

            ' Another tool replaces it.
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("xml_to_csv...")
            Assert.Equal(1, frm.pantool.Controls.Count)
        End Using
    End Sub

    <Fact>
    Public Sub XMLtoCSV_ExportsTheCheckedLayerWithItsGeometry()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("xml_to_csv...")
            Dim tool As Panel = CType(frm.pantool.Controls(0), Panel)
            Dim files As ListView = tool.Controls.Find("ListView1", True).OfType(Of ListView).First
            files.Items(0).Checked = True
            tool.Controls.Find("butGetFeatures", True).OfType(Of Button).First.PerformClick()
            Dim csv As String = Path.Combine(m_Root, "Projects", "Site1", "results", "roads.csv")
            Assert.True(File.Exists(csv))
            Dim text As String = File.ReadAllText(csv)
            Assert.Contains("Oak St", text)
            Assert.Contains("LINESTRING (-84.4 38.1, -84.3 38.2)", text.ToUpper)
        End Using
    End Sub
    <Fact>
    Public Sub TXTtoGIS_MakesALayerFromATextFileOfPoints()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' ogr2ogr is called from the OSGeo4W64 bin folder the main window names: there it is Debian's,
            ' given the Windows paths with "/".
            Dim bin As String = Path.Combine(m_Root, "OSGeo4W64", "bin")
            Directory.CreateDirectory(bin)
            File.WriteAllText(Path.Combine(bin, "ogr2ogr.exe"), "#!/bin/sh" & vbLf &
                "for a in ""$@""; do set -- ""$@"" ""$(printf '%s' ""$a"" | tr '\\' '/')""; shift; done" & vbLf & "exec ogr2ogr ""$@""" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(bin, "ogr2ogr.exe") & """").WaitForExit()
            Dim text As String = Path.Combine(m_Root, "Projects", "Site1", "text")
            Directory.CreateDirectory(text)
            File.WriteAllText(Path.Combine(text, "shots.txt"), "x y z" & vbLf & "-84.50 38.00 250.5" & vbLf & "-84.40 38.10 251.0" & vbLf & "-84.30 38.20 252.5" & vbLf)
            File.WriteAllText(Path.Combine(text, "bad.txt"), "no points here" & vbLf)
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("txt_to_gis...")
            Dim tool As Panel = CType(frm.pantool.Controls(0), Panel)
            tool.Controls.Find("cboProj4", True)(0).Text = "Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs"
            ' Both files, the one with points first: the file without any makes no layer.
            Dim files As ListView = tool.Controls.Find("ListView1", True).OfType(Of ListView).First
            files.Sorting = SortOrder.Descending
            For Each item As ListViewItem In files.Items
                item.Checked = True
            Next
            tool.Controls.Find("butGetFeatures", True).OfType(Of Button).First.PerformClick()
            Assert.False(File.Exists(Path.Combine(m_Root, "Projects", "Site1", "xml", "bad.shp.gse.xml")))
            Dim layer As String = Path.Combine(m_Root, "Projects", "Site1", "xml", "shots.shp.gse.xml")
            Assert.True(File.Exists(layer))
            Dim ds As New DataSet
            ds.ReadXml(layer, XmlReadMode.ReadSchema)
            Assert.Equal(3, ds.Tables(0).Rows.Count)
            Assert.Equal("point", ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower)
        End Using
    End Sub
    ''' <summary>
    ''' A user row of the account in the local storage server (password "pw"), put there the way the account's
    ''' manager would; InsertOrReplace, so that a retried request cannot conflict.
    ''' </summary>
    Private Shared Sub PutUser(ByVal argAccount As String, ByVal argUser As String, ByVal argEnabled As Boolean, ByVal argWorkspaces As String)
        Dim users = Microsoft.WindowsAzure.Storage.CloudStorageAccount.DevelopmentStorageAccount.CreateCloudTableClient.GetTableReference("users")
        users.CreateIfNotExists()
        Dim row As New Microsoft.WindowsAzure.Storage.Table.DynamicTableEntity(argAccount, argUser)
        row.Properties("PasswordSalt") = New Microsoft.WindowsAzure.Storage.Table.EntityProperty("s1")
        row.Properties("PasswordHash") = New Microsoft.WindowsAzure.Storage.Table.EntityProperty(GalbeVel.GeosyncLoginForm1.HashPassword("s1", "pw"))
        row.Properties("Enabled") = New Microsoft.WindowsAzure.Storage.Table.EntityProperty(argEnabled)
        row.Properties("Workspaces") = New Microsoft.WindowsAzure.Storage.Table.EntityProperty(argWorkspaces)
        users.Execute(Microsoft.WindowsAzure.Storage.Table.TableOperation.InsertOrReplace(row))
    End Sub

    ''' <summary>Sign-in against the local storage server (Azurite): the test puts the user row there itself.</summary>
    <Fact>
    Public Sub SignIn_NeedsAnEnabledUserWithThatPassword()
        Dim account As String = "acct" & Guid.NewGuid.ToString("N").Substring(0, 8)
        PutUser(account, "ann", True, "")
        PutUser(account, "bob", False, "")

        Using login As New GalbeVel.GeosyncLoginForm1
            login.Show()
            login.txtAccount.Text = account
            login.txtUser.Text = "ann"
            login.txtPassword.Text = "wrong"
            login.butSignIn.PerformClick()
            Assert.Null(login.SignedInUser)
            login.txtUser.Text = "bob"
            login.txtPassword.Text = "pw"
            login.butSignIn.PerformClick()
            Assert.Null(login.SignedInUser)
            login.txtUser.Text = "ann"
            login.butSignIn.PerformClick()
            Assert.Equal("ann", login.SignedInUser.RowKey)
        End Using
    End Sub
    <Fact>
    Public Sub Publisher_ImportsSavesAndPublishesAPointCloud()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            PlacePotreeTools()
            Dim las As String = WriteLas(Path.Combine(m_Root, "survey", "SiteNorth.las"), 20)
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("standard_publisher...")
            Dim pub As GalbeVel.frmPublisher = ToolForm(Of GalbeVel.frmPublisher)(frm)
            Dim viewer As String = Path.Combine(m_Root, "Projects", "Site1", "3dviewer")
            ' Import: the LAS file dropped on the import panel, then Create (settings file and a copy in 3dviewer).
            Dim drop As New DataObject(DataFormats.FileDrop, New String() {las})
            GetType(GalbeVel.frmPublisher).GetMethod("Label3_DragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {pub.Label3, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
            Assert.Equal("SiteNorth_las", pub.txtBoxName.Text)
            Raise(pub, "butImportCreate_Click")
            Dim xml As String = Path.GetFileName(Directory.GetFiles(viewer, "*.publish.xml").Single)
            Dim cloud As String = xml.Replace(".publish.xml", "")
            Assert.True(File.Exists(Path.Combine(viewer, cloud, "SiteNorth.las")))
            ' Opening the list fills it from the 3dviewer folder; choosing the file loads its settings.
            Raise(pub, "cboInFile_DropDown")
            pub.cboInFile.SelectedItem = xml
            Assert.Equal("SiteNorth_las", pub.txtDocDesc.Text)
            pub.NumericUpDown1.Value = 55
            pub.butSave.PerformClick()
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(viewer, xml), XmlReadMode.ReadSchema)
            Assert.Equal("55", ds.Tables(0).Rows(0)("fov").ToString)

            ' Publish: the potree converter (stand-in) writes the cloud, then the page is built from the saved settings.
            pub.butGetFeatures.PerformClick()
            Assert.Contains("""points"": 20", File.ReadAllText(Path.Combine(m_Root, "server", "pointclouds", cloud, "cloud.js")))
            Dim page As String = File.ReadAllText(Path.Combine(m_Root, "server", cloud & "-local.html"))
            Assert.Contains("viewer.setFOV(55);", page)
            Assert.Contains("pointclouds/" & cloud & "/cloud.js", page)
            Assert.DoesNotContain("<FOV>", page)
            Assert.True(pub.butPreview.Enabled)
        End Using
    End Sub
End Class
