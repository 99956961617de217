Imports System.IO
Imports Xunit

' The start of the 3D publisher: the main form as My.Application makes it, behind its licence check.
Public Class StartTests

    ''' <summary>
    ''' With no licence file present, the main form still shows, but its tabs are disabled, it reads
    ''' Not Activated and it is not connected.
    ''' </summary>
    <Fact>
    Public Sub MainFormStartsWithTabsDisabledWithoutConfigFile()
        ' No sign-in was ever made on this machine: there is no licence file.
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The check looks at the real Documents folder, so the test holds only on a machine where
        ' that config file is absent.
        Assert.False(File.Exists(Path.Combine(docs, "GeoSync GO", "Manager", "_GoTools", "GoTools.cfg")))

        ' The form is the default instance from My.Forms, and DoEvents lets queued messages run
        ' before the state is checked.
        Dim frm As NorvoTor.frm3dTools = NorvoTor.My.MyProject.Forms.frm3dTools
        frm.Show()
        Application.DoEvents()

        Assert.True(frm.Visible)
        Assert.StartsWith("DalneRex GO 3D Publisher", frm.Text)
        Assert.False(frm.TabControl1.Enabled)
        Assert.Equal("Not Activated", frm.labelActivated.Text)
        Assert.False(NorvoTor.modGsGOAM.g_Connected)
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub SettingsSavedOnCloseAreReadAtTheNextStart()
        Dim root As String = NewRoot()
        Dim frm As NorvoTor.frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        frm.chkUseDefaultBrowser.Checked = False
        frm.radViewer16.Checked = True
        Try
            ' Close is where the settings are written. The new instance is checked without being
            ' shown, so the saved values must be read while it is constructed.
            frm.Close()
            Dim again As New NorvoTor.frm3dTools
            Assert.False(again.chkUseDefaultBrowser.Checked)
            Assert.True(again.radViewer16.Checked)
            ' root\server is the same value the third test derives from an OSGEO setting of
            ' root\OSGeo4W64.
            Assert.Equal(root & "\server", again.txtLocalWebPath.Text)
            again.Dispose()
        Finally
            ' The settings that close wrote are removed, and g_PotreeVersion is put back to "1.5",
            ' so tests run later start from the defaults.
            For Each k In {"OSGEO", "UseBrowser", "LocalWebServerPath", "PotreeVersion"}
                DeleteSetting("GeoSync GO", "AM Tools", k)
            Next
            NorvoTor.modGsGOAM.g_PotreeVersion = "1.5"
        End Try
    End Sub

    <Fact>
    Public Sub LocalWebServerFolderDefaultsToTheServerFolderBesideOSGeo()
        Dim root As String = NewRoot()
        ' Worked case: an OSGEO folder of root\OSGeo4W64 gives root\server, a folder beside it
        ' rather than inside it.
        SaveSetting("GeoSync GO", "AM Tools", "OSGEO", root & "\OSGeo4W64")
        Try
            Dim frm As New NorvoTor.frm3dTools
            Assert.Equal(root & "\server", frm.txtLocalWebPath.Text)
            frm.Dispose()
        Finally
            DeleteSetting("GeoSync GO", "AM Tools", "OSGEO")
        End Try
    End Sub

End Class
