Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports IxtaVik.Shared5
Imports Xunit

' the tests move the working folder
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The settings, application and licence jobs of 006_IxtaVik on files copied from the shipped templates into a temp
''' folder: an XG settings document (.gss) beside a map document, its GeoSearch database, an application definition.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "ixtatests_" & Guid.NewGuid().ToString("N"))
    ' the code joins and splits paths at "\" (MONO_IOMAP=all maps it to "/")
    Private ReadOnly m_Dir As String = m_Folder & "\"
    Private ReadOnly m_S As New clsXGSettings
    Private ReadOnly m_Cwd As String = Environment.CurrentDirectory

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Directory.CreateDirectory(Path.Combine(m_Folder, "XGSearchEngine"))
        ' the fixed c:\_xgpersonallayers folders (error log) are folders of the working folder on this machine
        Environment.CurrentDirectory = m_Folder
        CopyTemplate("_XG_TEMPLATE.pmf.gss", "map.pmf.gss")
        CopyTemplate("XGGeoCodeTemplateDB.gse", "XGSearchEngine\city.gse")
        Exec(m_Dir & "map.pmf.gss",
             "insert into registrations (reg15) values (1)", "insert into admin_password values ('secret')",
             "insert into settings values ('GEOCODE', 'YES')", "insert into settings values ('GEOCODEPATH', 'city.gse')",
             "insert into settings values ('HASLINKS', 'YES')", "insert into settings values ('MAPTIP', 'PARCELS|OWNER|Owner|')",
             "insert into settings values ('QUICKSEARCH', 'PARCELS|PIN')", "insert into settings values ('WEBMAP', 'Aerial|https://tiles.example/')",
             "insert into xglinks values ('Assessor', 5, 'pva.example', 1)",
             "insert into select_tools (toolname, buffer, method, featurelayer, returnlayer1, returnlayer2, returnlayer3, returnlayer4, returnlayer5) values ('Near parcels', 50, 'buffer', 'parcels', 'ALL', 'NONE', 'NONE', 'NONE', 'NONE')",
             "insert into layersettings values ('PARCELS', 'DEFAULTFIELD', 'OWNER')", "insert into layersettings values ('PARCELS', 'ALLOWID', 'NO')",
             "insert into opt_identify (layer, button, b_order, rel_database, rel_table, rel_field, shp_field, [update]) values ('PARCELS', 'Sales', 1, 'sales.mdb', 'tblsales', 'pin', 'PIN', 1)")
        Exec(m_Dir & "XGSearchEngine\city.gse", "insert into hyperlinks (layer, fid, hyperlink) values ('PARCELS', 7, 'deed7.pdf')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = m_Cwd
        Process.Start("rm", "-rf " & m_Folder).WaitForExit()
    End Sub

    Private Sub CopyTemplate(ByVal template As String, ByVal target As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", template), Path.Combine(m_Folder, target.Replace("\", "/")))
    End Sub

    Private Shared Sub Exec(ByVal db As String, ByVal ParamArray sql() As String)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(db))
        For Each s As String In sql
            Assert.True(cn.RunQuery(s), s)
        Next
        cn.CloseConnection()
    End Sub

    Private Sub ReadDocument()
        m_S.XG = True
        m_S.XGDocument = m_Dir & "map.pmf.gss"
        m_S.PMFDocument = m_Dir & "map.pmf"
        m_S.ReadSettings()
    End Sub

    <Fact>
    Public Sub ReadSettingsLoadsTheXGDocument()
        ' the document's path with "/", as the README gives it
        m_S.XG = True : m_S.XGDocument = m_Folder & "/map.pmf.gss" : m_S.PMFDocument = m_Folder & "/map.pmf"
        m_S.ReadSettings()
        Assert.True(m_S.GeoCode)
        ' the search database is looked for in XGSearchEngine beside the map document
        Assert.Equal(m_Folder & "/xgsearchengine\city.gse", m_S.GeoCodePath)
        Assert.Equal("secret", m_S.AdminPassword)
        Assert.Equal(2, m_S.XGMaptipsCnt)
        Assert.Equal("PARCELS|OWNER|Owner|", m_S.GetXGMaptipbyIndex(0))
        Assert.Equal("PARCELS|PIN", m_S.GetXGQSearchToolbyIndex(0))
        Assert.Equal(1, m_S.XGWebMapCnt)
        ' links are read only when the document's registration 15 is on
        Assert.True(m_S.HasLinks)
        Assert.Equal({"Assessor^5^pva.example"}, m_S.XGLinks)
        Assert.Equal(3, m_S.XGSelectToolsCnt)
        Assert.Equal("BUFFER", m_S.GetXGSelectTool(2).XGMethod)
        Assert.Equal("Near parcels", m_S.GetXGSelectTool(2).XGToolName)
    End Sub

    <Fact>
    Public Sub LayerSettingsTabsAndHyperlinksComeFromTheDocumentAndTheSearchDatabase()
        ReadDocument()
        Dim lyr As clsXGLayer = m_S.CreateXGLayer(0, Nothing)
        lyr.XGLayerName = "PARCELS"
        m_S.AddXGLayer(lyr)
        m_S.GetMapLayerSettings()
        Dim p As clsXGLayer = m_S.GetXGLayerbyName("PARCELS")
        Assert.Equal("OWNER", p.XGDefaultField)
        Assert.False(p.AllowID)
        Assert.Equal("Sales", p.XGTabs(0).TabName)
        Assert.True(p.XGTabs(0).TabUpdate)
        Assert.True(p.HasXGImageLink)
        Assert.Equal("MEDIAVIEWER", p.XGImageLink)
        Assert.Equal({"deed7.pdf"}, m_S.GetHyperlinks(p, 7))
    End Sub

    <Fact>
    Public Sub GoldAndAuthenticationFlagsNeedTheirRows()
        m_S.XGDocument = m_Dir & "map.pmf.gss"
        Assert.False(m_S.CheckXGGoldReg())
        Assert.False(m_S.CheckXGAuthentication())
        Exec(m_S.XGDocument, "insert into xggold values ('GOLDPWD', 'pw')", "insert into xggold values ('GOLDDATE', '2030-01')",
             "insert into settings values ('AUTHENTICATION', 'WINDOWS')")
        Assert.True(m_S.CheckXGGoldReg())
        Assert.True(m_S.IsGold)
        Assert.True(m_S.CheckXGAuthentication())
        Assert.Equal("WINDOWS", m_S.Authentication)
    End Sub

    <Fact>
    Public Sub ApplicationDefinitionsLoadFromVersion4On()
        Directory.CreateDirectory(Path.Combine(m_Folder, "xgapplications", "XGAPP_42"))
        CopyTemplate("XGApplication.xgd", "xgapplications\XGAPP_42\42.mdb")
        CopyTemplate("XGApplication.xgd", "xgapplications\XGAPP_42\42.xgd")
        For Each db As String In {"42.mdb", "42.xgd"}
            Exec(m_Dir & "xgapplications\XGAPP_42\" & db, "insert into tblxgapplication (xgoption, xgvalue) values ('APPLICATIONNAME', 'Hydrants')",
                 "insert into tblxgapplication (xgoption, xgvalue) values ('VERSION', '4')")
        Next
        m_S.XGPersonalLayersPath = m_Dir
        Assert.True(m_S.GetXGApplication("XGAPP_42"))
        Assert.Equal("Hydrants", m_S.ActiveXGApp.AppName)
        Dim app As clsXGApplication = New clsMSRegistration5().GetXGApplication(m_Dir & "xgapplications\", "XGAPP_42")
        Assert.Equal("4", app.Version)
        Exec(m_Dir & "xgapplications\XGAPP_42\42.mdb", "update tblxgapplication set xgvalue = '3' where xgoption = 'VERSION'")
        Assert.False(m_S.GetXGApplication("XGAPP_42"))
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersNoUpdateAndSeedsItsRegistryKey()
        ' as on a machine where the key never existed
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\IxtaVik\Updates\{748B73FB-BB84-42D5-89AF-DC1091831FAD}", False)
        Dim u As New clsUpdate
        Assert.False(u.CheckForUpdate("{748B73FB-BB84-42D5-89AF-DC1091831FAD}"))
        Assert.False(u.DownloadUpdate())
        ' opened under the name the code creates it with: Mono keeps the values of that key in memory and writes them
        ' to disk a few seconds later, and a key opened under another spelling reads the disk
        Dim k = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\IxtaVik\Updates\{748B73FB-BB84-42D5-89AF-DC1091831FAD}\")
        Assert.NotNull(k.GetValue("LastCheck"))
    End Sub

End Class
