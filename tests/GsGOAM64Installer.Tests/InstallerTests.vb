Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

''' <summary>
''' The installer's folders are the ones Mono gives: ProgramData is /usr/share (so localfolder.txt is
''' /usr/share/IxtaVik/localfolder.txt) and Program Files (x86) is "", so the product is looked for at
''' /ixtavik/gsgo am. The tests put back the localfolder.txt they found and remove a /ixtavik they made.
''' </summary>
Public Class InstallerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own temporary root, and
    ''' Dispose deletes it afterwards.
    ''' </summary>
    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "gsinst-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The file is under CommonApplicationData, joined with "/" separators; the installer test
    ''' checks its content against the data folder, and the existing-install test writes it.
    ''' </summary>
    Private ReadOnly m_LocalFolderFile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/IxtaVik/localfolder.txt"
    ''' <summary>
    ''' This stays Nothing when no localfolder.txt existed before the test; Dispose then deletes the
    ''' file instead of writing old text back.
    ''' </summary>
    Private ReadOnly m_LocalFolderBefore As String
    ''' <summary>
    ''' This is checked once, at construction and before either test creates the product folder, so
    ''' Dispose only removes a /ixtavik that did not exist beforehand.
    ''' </summary>
    Private ReadOnly m_ProductMadeHere As Boolean = Not Directory.Exists("/ixtavik")
    Private Const ProductFolder As String = "/ixtavik/gsgo am"

    Public Sub New()
        Directory.CreateDirectory(m_Root)
        ' The file's content is kept so Dispose can put it back as it was.
        If File.Exists(m_LocalFolderFile) Then m_LocalFolderBefore = File.ReadAllText(m_LocalFolderFile)
    End Sub

    ''' <summary>Each entry is a small script that, when started, leaves "name.ran" beside itself, holding the folder it runs in.</summary>
    Private Shared Sub MakeZip(ByVal zipFile As String, ParamArray entries() As String)
        ' The script writes pwd to a temporary name and then renames it, so a ".ran" file only
        ' exists once it is fully written; the polling loop can therefore never read half a line.
        Dim script As Byte() = Text.Encoding.ASCII.GetBytes("#!/bin/sh" & vbLf & "pwd >""$0.pwd"" && mv ""$0.pwd"" ""$0.ran""" & vbLf)
        Using zs As New ZipOutputStream(File.Create(zipFile))
            For Each name As String In entries
                ' Unix zip entries keep the file mode in the upper 16 bits of the external
                ' attributes; 0x81ED is octal 100755, a regular file with rwxr-xr-x, so the
                ' unpacked scripts can be executed.
                zs.PutNextEntry(New ZipEntry(name) With {.HostSystem = HostSystemID.Unix, .ExternalFileAttributes = &H81ED << 16})
                zs.Write(script, 0, script.Length)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Installs with the default data folder choice "C Drive", started in the working folder m_Root: c:\gsgo3d is
    ''' m_Root/c:\gsgo3d here, whose "\" Mono maps alike for every call, so 011 finds the data where localfolder.txt says.
    ''' </summary>
    <Fact>
    Public Sub InstallsFromThePackagesFolder()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim inst As String = Path.Combine(m_Root, "inst")
        Dim pkg As String = Path.Combine(inst, "packages")
        Dim data As String = m_Root & "/c:\gsgo3d"
        Directory.CreateDirectory(pkg)
        Directory.CreateDirectory(Path.Combine(m_Root, "home"))
        File.Copy(Path.Combine(bin, "GsGOAM64Installer.Tests.exe"), Path.Combine(inst, "GsGOAM64Installer.Tests.exe"))
        File.Copy(Path.Combine(bin, "installers", "QGIS-OSGeo4W-3.0.3-1-Setup-x86_64.exe"), Path.Combine(pkg, "QGIS-OSGeo4W-3.0.3-1-Setup-x86_64.exe"))
        ' The entry paths mirror ProductFolder, where NorvoTor.exe is later expected to have run
        ' and left its marker.
        MakeZip(Path.Combine(pkg, "setupgsgoam.msi"), "ixtavik/gsgo am/GalbeVel.exe", "ixtavik/gsgo am/NorvoTor.exe")
        MakeZip(Path.Combine(pkg, "OSGeo4W64.zip"), "OSGeo4W64/bin/pdal.exe")
        MakeZip(Path.Combine(pkg, "cloudcompare.zip"), "CloudCompare/CloudCompare.exe")
        MakeZip(Path.Combine(pkg, "gsviewer.zip"), "gsviewer/gsviewer.exe")
        MakeZip(Path.Combine(pkg, "server.zip"), "server/libs/potree/potree.js", "server/gshandler.exe")
        MakeZip(Path.Combine(pkg, "gscli.zip"), "gscli/node.exe")
        MakeZip(Path.Combine(pkg, "grids.zip"), "ky.gsb")
        MakeZip(Path.Combine(pkg, "exporttoxmlformat.zip"), "a.xml")
        File.WriteAllText(Path.Combine(pkg, "exporttogsgo.esriaddin"), "add-in")
        ' A marker left by an earlier run is removed, so the polling loop below cannot pass on a
        ' stale file.
        If File.Exists(ProductFolder & "/NorvoTor.exe.ran") Then File.Delete(ProductFolder & "/NorvoTor.exe.ran")

        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(inst, "GsGOAM64Installer.Tests.exe") & """")
        ' The relative "c:\gsgo3d" data folder resolves against this working folder, which puts it
        ' under m_Root.
        psi.WorkingDirectory = m_Root
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        ' The child's home folder is moved into the temporary root, so anything it writes under
        ' home stays out of the real one.
        psi.EnvironmentVariables("HOME") = Path.Combine(m_Root, "home")
        ' MONO_IOMAP=all makes Mono treat "\" as a separator and ignore case in paths, and this is
        ' what makes the Windows-style folder names resolve.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' The copied executable sits in inst without its dependencies, so mono has to resolve them
        ' from the test bin folder.
        psi.EnvironmentVariables("MONO_PATH") = bin
        ' bin/installers goes first on PATH, so commands found there are picked before the system
        ' ones.
        psi.EnvironmentVariables("PATH") = Path.Combine(bin, "installers") & ":" & Environment.GetEnvironmentVariable("PATH")
        Dim install As Func(Of String) = Function()
                                              Using p As Process = Process.Start(psi)
                                                  ' All output is read before waiting; waiting first
                                                  ' could block if the child filled the redirected
                                                  ' pipe. WaitForExit is limited to 120 seconds.
                                                  Dim said As String = p.StandardOutput.ReadToEnd()
                                                  Assert.True(p.WaitForExit(120000))
                                                  Return said
                                              End Using
                                          End Function

        ' The output is two LF-ended lines: the message text the driver read from the message
        ' window, then its report that Form1 was disposed.
        Assert.Equal("Would you like to close install dialog and start GeoSync GO Publisher / ZTools?" & vbLf & "installer closed: True" & vbLf, install())
        Assert.Equal(data, File.ReadAllText(m_LocalFolderFile))
        ' The setup executable's log beside it must hold exactly "/S" and a newline, so the test
        ' checks the arguments it was started with.
        Assert.Equal("/S" & vbLf, File.ReadAllText(Path.Combine(pkg, "QGIS-OSGeo4W-3.0.3-1-Setup-x86_64.exe.log")))
        ' The loop polls up to 50 times at 100 ms, about 5 seconds, before the assertion below
        ' reads the marker.
        For i As Integer = 1 To 50 ' the publisher runs detached
            If File.Exists(ProductFolder & "/NorvoTor.exe.ran") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The script's pwd output proves its working folder was ProductFolder itself.
        Assert.Equal(ProductFolder & vbLf, File.ReadAllText(ProductFolder & "/NorvoTor.exe.ran")) ' the publisher ran, in its own folder
        Assert.Equal("add-in", File.ReadAllText(Path.Combine(data, "PlugIns", "exporttogsgo.esriaddin")))
        ' exporttoxmlformat.zip is expected as a file in PlugIns, while the other packages must be
        ' unpacked under the data folder.
        For Each unpacked As String In {"PlugIns/exporttoxmlformat.zip", "OSGeo4W64/bin/pdal.exe", "programs/CloudCompare/CloudCompare.exe",
                                        "programs/gsviewer/gsviewer.exe", "server/libs/potree/potree.js", "programs/gscli/node.exe", "grids/ky.gsb"}
            Assert.True(File.Exists(Path.Combine(data, unpacked)), unpacked)
        Next
        ' the copied zips are removed (OSGeo4W64.zip is removed as "osgeo4w64.zip": a match on Windows only)
        Assert.Empty(Directory.GetFiles(data, "*.zip").Where(Function(z) Not Path.GetFileName(z).ToLower.Equals("osgeo4w64.zip")))
        ' a rerun unpacks the bundled viewer afresh
        MakeZip(Path.Combine(pkg, "gsviewer.zip"), "gsviewer/gsviewer.exe", "gsviewer/gsviewer2.exe")
        ' The rerun uses the same start info; its output is not compared, but the 120 second exit
        ' check inside install still applies.
        install()
        Assert.True(File.Exists(Path.Combine(data, "programs/gsviewer/gsviewer2.exe")))
    End Sub

    <Fact>
    Public Sub ShowsAnExistingInstallAndItsDataFolder()
        Directory.CreateDirectory(ProductFolder)
        ' A placeholder is written only when the file is missing, so an existing file is never
        ' overwritten.
        If Not File.Exists(ProductFolder & "/GalbeVel.exe") Then File.WriteAllText(ProductFolder & "/GalbeVel.exe", "")
        ' The stored path keeps its "\" separators, and the form must show it verbatim in the text
        ' box.
        Dim stored As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\IxtaVik\gsgo3d"
        Directory.CreateDirectory(Path.GetDirectoryName(m_LocalFolderFile))
        ' This overwrites localfolder.txt; Dispose puts back the earlier content or deletes the
        ' file.
        File.WriteAllText(m_LocalFolderFile, stored)

        Using f As New Form1
            f.Show()
            Assert.True(f.labExisting.Visible)
            Assert.True(f.RadioButton3.Checked)
            Assert.Equal(stored, f.txtProjectfolder.Text)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Whatever a test did to localfolder.txt is undone here.
        If m_LocalFolderBefore Is Nothing Then File.Delete(m_LocalFolderFile) Else File.WriteAllText(m_LocalFolderFile, m_LocalFolderBefore)
        If m_ProductMadeHere AndAlso Directory.Exists("/ixtavik") Then Directory.Delete("/ixtavik", True)
        ' Failures while deleting the temporary root are swallowed, so cleanup never fails a test.
        Try
            Directory.Delete(m_Root, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
