Imports System.IO
Imports Xunit

''' <summary>
''' Runs the built gshandler.exe under Mono, as the shell would: Form1 does its work in its constructor and ends the
''' process. The viewer folder comes from the registry value "DalneRex GO\AM Tools\OSGEO", which Mono keeps under
''' $HOME/.mono/registry: the child process gets a temp HOME. The viewer is the stand-in from stubs/gsviewer, which
''' writes its working directory and arguments into gsviewer.log beside itself.
''' </summary>
Public Class GshandlerTests
    Implements IDisposable

    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "gsh-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_ViewerDir As String

    Public Sub New()
        m_ViewerDir = Path.Combine(m_Root, "data", "programs", "gsviewer")
        Directory.CreateDirectory(Path.Combine(m_Root, "docs"))
        ' The registry holds the OSGeo4W64 folder the Windows way; the viewer is looked for beside it.
        Dim regDir As String = Path.Combine(m_Root, "home", ".mono", "registry", "CurrentUser", "software",
                                            "vb and vba program settings", "dalnerex go", "am tools")
        Directory.CreateDirectory(regDir)
        File.WriteAllText(Path.Combine(regDir, "values.xml"),
            "<values><value name=""OSGEO"" type=""string"">" & Path.Combine(m_Root, "data") & "\OSGeo4W64</value></values>")
    End Sub

    Private Sub AddViewer()
        Directory.CreateDirectory(m_ViewerDir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gsviewer", "gsviewer.exe"), Path.Combine(m_ViewerDir, "gsviewer.exe"))
    End Sub

    Private Function RunHandler(ByVal arg As String) As Integer
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gshandler.exe") & """ """ & arg & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = Path.Combine(m_Root, "home")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(60000))
            Return p.ExitCode
        End Using
    End Function

    Private Function ViewerGot() As String
        ' The viewer runs detached: wait for its record.
        Dim log As String = Path.Combine(m_ViewerDir, "gsviewer.log")
        For i As Integer = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(vbLf) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return File.ReadAllText(log)
    End Function

    <Theory>
    <InlineData("Site Page.GSHTML", "<html/>", "Site Page.html")>
    <InlineData("photo.jpg", "jpg", "photo.jpg")>
    <InlineData("map.scenemap", "https://example.invalid/scene" & vbLf, Nothing)>
    <InlineData(Nothing, Nothing, "https://example.invalid/page?a=1")>
    Public Sub OpensEachKindInTheViewer(ByVal name As String, ByVal contents As String, ByVal expected As String)
        AddViewer()
        Dim arg As String = expected
        If name IsNot Nothing Then
            arg = Path.Combine(m_Root, "docs", name)
            File.WriteAllText(arg, contents)
            ' a scene file hands on its contents; the others their path (a .gshtml's copy ending in .html)
            expected = If(expected Is Nothing, contents, Path.Combine(m_Root, "docs", expected))
        End If

        Assert.Equal(0, RunHandler(arg))

        Assert.Equal(m_ViewerDir & vbLf & expected & vbLf, ViewerGot())
        If name IsNot Nothing AndAlso name.EndsWith(".GSHTML") Then Assert.Equal(contents, File.ReadAllText(expected))
    End Sub

    <Fact>
    Public Sub EndsWithoutLaunchingWhenTheViewerIsMissing()
        File.WriteAllText(Path.Combine(m_Root, "docs", "photo.jpg"), "jpg")

        Assert.Equal(0, RunHandler(Path.Combine(m_Root, "docs", "photo.jpg")))

        ' a launch would first make the viewer's tmp folder
        Assert.False(Directory.Exists(Path.Combine(m_ViewerDir, "tmp")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(m_Root, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
