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
        Assert.False(Directory.Exists(Path.Combine(m_Root, "Documents", "GeoSync Go")))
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
End Class
