Imports Xunit

''' <summary>The "signin" and "tilecopy" windows.</summary>
Public Class SignInTileCopyTests

    <Fact>
    Public Sub SignIn_KeepsCredentialsAndMakesProjectFolders()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        Using f As New frmSignIN
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Assert.Equal("Connected", f.Label2.Text)
        End Using
        ' The sign-in window stores the WebID and the password under the GalveRioPublish Startup
        ' keys, the same ones ForgetRememberedUser clears.
        Assert.Equal(usr(0), GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", ""))
        Assert.Equal("pw", GetSetting("GalveRioPublish", "Startup", "BeldaTia2", ""))
        ' Each project of the account gets a folder under Manager/GsGo/<GoUID>/<project id>.
        Dim sPrj As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/GsGo/" & usr(1) & "/prj1"
        Assert.True(Directory.Exists(sPrj & "/GeoSearchLayers"))
        ' The info text is the account description from AddUser, then the project's description
        ' with its id in brackets.
        Assert.Equal("Test account|Roads(prj1)", File.ReadAllText(sPrj & "/GsGo.info.txt"))
    End Sub

    <Fact>
    Public Sub TileCopy_CopiesTileFolderToPublicTiles()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sCache As String = "/tmp/gsgo010-" & Guid.NewGuid.ToString("N").Substring(0, 8) & "/mycache"
        Directory.CreateDirectory(sCache & "/12/1100")
        File.WriteAllBytes(sCache & "/12/1100/1500.png", New Byte() {1, 2, 3})
        Using f As New frmTileCopy
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "wrong"
            f.butConnect.PerformClick()
            ' A refused password leaves Copy disabled; after the right one it is enabled.
            Assert.False(f.butCopy.Enabled)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Assert.True(f.butCopy.Enabled)
            f.txtFolder.Text = sCache
            f.butCopy.PerformClick()
        End Using
        ' Tiles go to the account's public container, <GoUID>-pub, under tile/ plus the copied
        ' folder's own name and the path inside it.
        Assert.Equal({"tile/mycache/12/1100/1500.png"}, Storage.BlobNames(usr(1) & "-pub"))
    End Sub

End Class
