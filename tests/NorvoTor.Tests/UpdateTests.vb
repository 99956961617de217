Imports System.IO
Imports System.IO.Compression
Imports Xunit
Imports NorvoTor
Imports NorvoTor.modGsGOAM
Imports GalbeVel.modFeaturestoPointCloud

' Package updates: newer packages are downloaded at one start and installed at the next.
Public Class UpdateTests

    ''' <summary>
    ''' The package check runs twice. On the first start it stages the newer package and records its
    ''' version; on the second it installs the staged files into the programs folder and removes the
    ''' staging folder.
    ''' </summary>
    <Fact>
    Public Sub NewerPackageIsDownloadedThenInstalledBesideTheOSGeoFolder()
        Dim root As String = NewRoot()
        Dim site As String = Path.Combine(root, "site", "$root")
        Directory.CreateDirectory(Path.Combine(root, "pkg", "gsviewer"))
        Directory.CreateDirectory(site)
        File.WriteAllText(Path.Combine(root, "pkg", "gsviewer", "gsviewer.exe"), "viewer 2099")
        ' Without the base directory the zip's entries are gsviewer/gsviewer.exe, matching the
        ' staged folder that ends in gsviewer.
        ZipFile.CreateFromDirectory(Path.Combine(root, "pkg"), Path.Combine(site, "gsviewer.zip.2"))
        ' gsviewer's version file holds 20991231, while the other three hold 20000101, so only
        ' gsviewer is newer than what is installed.
        File.WriteAllText(Path.Combine(site, "gsviewer.2.txt"), "20991231")
        For Each older In {"cloudcompare", "gscli", "server"}
            File.WriteAllText(Path.Combine(site, older & ".2.txt"), "20000101")
        Next
        ' Updates are served from the local site folder. Finally puts the default base URL back.
        NorvoTor.My.MySettings.Default.UpdatesBaseUrl = ServeFolder(Path.Combine(root, "site")) & "$root/"
        Try
            Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
            g_OSGEOPath = root & "\OSGeo4W64"
            Dim staged As String = Path.Combine(g_RootData.Replace("\", "/"), "_temp", "packages", "gsviewer")
            ' Any staging folder left from an earlier run is removed, so the file read below can
            ' only come from this run.
            If Directory.Exists(staged) Then Directory.Delete(staged, True)
            frm.m_workerPackageUpdates.RunWorkerAsync()
            ' The worker field becomes Nothing once the check finishes, and WaitFor polls for
            ' that.
            Assert.True(WaitFor(Function() frm.m_workerPackageUpdates Is Nothing))
            Assert.Equal("viewer 2099", File.ReadAllText(Path.Combine(staged, "gsviewer.exe")))
            ' The downloaded package's version is recorded in the app's settings under
            ' gsviewerVersion.
            Assert.Equal("20991231", GetSetting("GeoSync GO", "AM Tools", "gsviewerVersion", ""))
            CloseForm(frm)

            ' the next start replaces the installed one in <OSGeo4W64>\..\programs
            Directory.CreateDirectory(Path.Combine(root, "programs", "gsviewer"))
            ' An older exe is put in place, so the second start has to overwrite it with the
            ' staged one.
            File.WriteAllText(Path.Combine(root, "programs", "gsviewer", "gsviewer.exe"), "viewer 2018")
            frm = OpenSignedIn("gold-3d-zt1", root)
            g_OSGEOPath = root & "\OSGeo4W64"
            frm.m_workerPackageUpdates.RunWorkerAsync()
            Assert.True(WaitFor(Function() frm.m_workerPackageUpdates Is Nothing))
            Assert.Equal("viewer 2099", File.ReadAllText(Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")))
            Assert.False(Directory.Exists(staged))
            CloseForm(frm)
        Finally
            ' The setting is deleted only if the run recorded it.
            If GetSetting("GeoSync GO", "AM Tools", "gsviewerVersion", "") <> "" Then DeleteSetting("GeoSync GO", "AM Tools", "gsviewerVersion")
            NorvoTor.My.MySettings.Default.UpdatesBaseUrl = "https://storage.example/$root/"
        End Try
    End Sub

    <Fact>
    Public Sub StagedPackageIsInstalledWhenItsProgramFolderDoesNotExistYet()
        Dim root As String = NewRoot()
        Dim site As String = Path.Combine(root, "site", "$root")
        Directory.CreateDirectory(site)
        ' Every version file is old, so no package is downloaded, and only the hand-made staging
        ' folder has anything to install.
        For Each older In {"cloudcompare", "gsviewer", "gscli", "server"}
            File.WriteAllText(Path.Combine(site, older & ".2.txt"), "20000101")
        Next
        NorvoTor.My.MySettings.Default.UpdatesBaseUrl = ServeFolder(Path.Combine(root, "site")) & "$root/"
        Dim staged As String = Nothing
        Try
            Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
            g_OSGEOPath = root & "\OSGeo4W64"
            ' first install: a package was staged at the last start, <OSGeo4W64>\..\programs has no gsviewer yet
            staged = Path.Combine(g_RootData.Replace("\", "/"), "_temp", "packages", "gsviewer")
            Directory.CreateDirectory(staged)
            File.WriteAllText(Path.Combine(staged, "gsviewer.exe"), "viewer 2099")
            frm.m_workerPackageUpdates.RunWorkerAsync()
            Assert.True(WaitFor(Function() frm.m_workerPackageUpdates Is Nothing))
            Assert.Equal("viewer 2099", File.ReadAllText(Path.Combine(root, "programs", "gsviewer", "gsviewer.exe")))
            Assert.False(Directory.Exists(staged))
            CloseForm(frm)
        Finally
            ' The staging folder is removed only if it was created and is still there, and the
            ' whole root is deleted afterwards.
            If staged IsNot Nothing AndAlso Directory.Exists(staged) Then Directory.Delete(staged, True)
            NorvoTor.My.MySettings.Default.UpdatesBaseUrl = "https://storage.example/$root/"
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
