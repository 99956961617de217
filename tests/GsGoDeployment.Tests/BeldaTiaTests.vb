Imports Xunit

''' <summary>Job 3: the linked media window lists the files of an id, sends them to the cloud, downloads and deletes them.</summary>
Public Class BeldaTiaTests

    Public Sub New()
        Storage.ForgetRememberedUser()
        Storage.LowerCaseFolders()
        SaveSetting("GalveRio", "Preferences", "RootMediaPath", "")
        SaveSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
    End Sub

    <Fact>
    Public Sub SignIn_Send_Download_Delete()
        Dim usr() As String = Storage.AddUser("pw")
        Using f As New frmBeldaTia
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Assert.True(f.Panel1.Enabled)
            f.GetMediaFiles("muid1")
            Dim sLocal As String = f.TextBox1.Text.Replace("\", "/") & "/muid1/photo.jpg"
            File.WriteAllBytes(sLocal, New Byte() {1, 2, 3})
            f.GetMediaFiles("muid1")
            Assert.Equal("photo.jpg", f.ListView2.Items(0).Text)

            f.butSend.PerformClick()
            Assert.Equal({"lm/muid1/photo.jpg"}, Storage.BlobNames(usr(1)))

            File.Delete(sLocal)
            f.GetMediaFiles("muid1")
            Assert.Equal(0, f.ListView2.Items.Count)
            f.butImportCloud.PerformClick()
            Assert.Equal(1, f.ListView2.Items.Count)
            Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(sLocal))

            f.ListView2.Items(0).Selected = True
            f.butDeleteFiles.PerformClick()
            Assert.False(File.Exists(sLocal))
            Assert.Empty(Storage.BlobNames(usr(1)))
        End Using
    End Sub

End Class
