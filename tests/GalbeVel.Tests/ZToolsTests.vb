Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Z-Tools as the program joins it: the start (launch key gate) and, behind the gate, the main window's
''' tool tree built from project folders and a tool hosted the way ProcessTool hosts it.
''' </summary>
Public Class ZToolsTests
    Implements IDisposable

    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "ztools_" & Guid.NewGuid.ToString("N"))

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
            File.WriteAllText(Path.Combine(m_Root, "Projects", "InactiveTool.lst"), "z-tools_map...|")
            LoadToolTree(frm)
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
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("txt_to_gis...")
            Dim tool As Panel = CType(frm.pantool.Controls(0), Panel)
            tool.Controls.Find("cboProj4", True)(0).Text = "Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs"
            tool.Controls.Find("ListView1", True).OfType(Of ListView).First.Items(0).Checked = True
            tool.Controls.Find("butGetFeatures", True).OfType(Of Button).First.PerformClick()
            Dim layer As String = Path.Combine(m_Root, "Projects", "Site1", "xml", "shots.shp.gse.xml")
            Assert.True(File.Exists(layer))
            Dim ds As New DataSet
            ds.ReadXml(layer, XmlReadMode.ReadSchema)
            Assert.Equal(3, ds.Tables(0).Rows.Count)
            Assert.Equal("point", ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower)
        End Using
    End Sub
    ''' <summary>Sign-in against the local storage server (Azurite): the test puts the user row there itself.</summary>
    <Fact>
    Public Sub SignIn_NeedsAnEnabledUserWithThatPassword()
        Dim account As String = "acct" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim acct = Microsoft.WindowsAzure.CloudStorageAccount.Parse("UseDevelopmentStorage=true")
        Dim tc = acct.CreateCloudTableClient
        tc.CreateTableIfNotExist("users")
        Dim ctx = tc.GetDataServiceContext
        For Each u In {New With {.Name = "ann", .Enabled = True}, New With {.Name = "bob", .Enabled = False}}
            Dim row As New GalbeVel.User(account, u.Name)
            row.PasswordSalt = "s1"
            row.PasswordHash = GalbeVel.GeosyncLoginForm1.HashPassword("s1", "pw")
            row.Enabled = u.Enabled
            ctx.AddObject("users", row)
        Next
        ctx.SaveChangesWithRetries()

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
    Public Sub Publisher_SavesSettingsAndBuildsTheLocalPage()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            LoadToolTree(frm)
            frm.TreeView1.SelectedNode = frm.TreeView1.Nodes("standard_publisher...")
            Dim pub As GalbeVel.frmPublisher = CType(GetType(GalbeVel.frmMain).GetProperty("m_frmPublisher", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), GalbeVel.frmPublisher)
            Dim viewer As String = Path.Combine(m_Root, "Projects", "Site1", "3dviewer")
            ' The settings file an import writes for the point cloud folder "site".
            GetType(GalbeVel.frmPublisher).GetMethod("Create3dXML", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {"site", viewer & "\site", "100", "200", "Test cloud"})
            ' Opening the list fills it from the 3dviewer folder; choosing the file loads its settings.
            GetType(GalbeVel.frmPublisher).GetMethod("cboInFile_DropDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {pub.cboInFile, EventArgs.Empty})
            pub.cboInFile.SelectedItem = "site.publish.xml"
            Assert.Equal("Test cloud", pub.txtDocDesc.Text)
            pub.NumericUpDown1.Value = 55
            pub.butSave.PerformClick()
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(viewer, "site.publish.xml"), XmlReadMode.ReadSchema)
            Assert.Equal("55", ds.Tables(0).Rows(0)("fov").ToString)

            ' Publish: no potree converter here, so only the page is built from the saved settings.
            pub.butGetFeatures.PerformClick()
            Dim page As String = File.ReadAllText(Path.Combine(m_Root, "server", "site-local.html"))
            Assert.Contains("viewer.setFOV(55);", page)
            Assert.Contains("pointclouds/site/cloud.js", page)
            Assert.DoesNotContain("<FOV>", page)
        End Using
    End Sub
End Class
