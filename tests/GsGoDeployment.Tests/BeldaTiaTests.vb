Imports Xunit

''' <summary>The linked media window lists the files of an id, sends them to the cloud, downloads and deletes them.</summary>
Public Class BeldaTiaTests

    ''' <summary>
    ''' Each test starts with no remembered account, since an opened window would sign in with it,
    ''' and with both media-path preferences blanked so an earlier test's value does not carry over.
    ''' </summary>
    Public Sub New()
        Storage.ForgetRememberedUser()
        SaveSetting("GalveRio", "Preferences", "RootMediaPath", "")
        SaveSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
    End Sub

    <Fact>
    Public Sub SignIn_Send_Download_Delete()
        ' AddUser returns {WebID, GoUID}: the WebID goes into the sign-in box, and the GoUID names
        ' the blob container the sends are checked in.
        Dim usr() As String = Storage.AddUser("pw")
        Using f As New frmBeldaTia
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Assert.True(f.Panel1.Enabled)
            ' WriteAllBytes below needs TextBox1's folder plus "/muid1" to exist, so this first
            ' listing is relied on to create it.
            f.GetMediaFiles("muid1")
            Dim sLocal As String = f.TextBox1.Text.Replace("\", "/") & "/muid1/photo.jpg"
            File.WriteAllBytes(sLocal, New Byte() {1, 2, 3})
            f.GetMediaFiles("muid1")
            Assert.Equal("photo.jpg", f.ListView2.Items(0).Text)

            f.butSend.PerformClick()
            Assert.Equal({"lm/muid1/photo.jpg"}, Storage.BlobNames(usr(1)))

            ' With the local copy gone the list is empty, so the import is what brings back both
            ' the item and the bytes.
            File.Delete(sLocal)
            f.GetMediaFiles("muid1")
            Assert.Equal(0, f.ListView2.Items.Count)
            f.butImportCloud.PerformClick()
            Assert.Equal(1, f.ListView2.Items.Count)
            Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(sLocal))

            ' Delete acts on the selected items; afterwards neither the local file nor the blob is
            ' left.
            f.ListView2.Items(0).Selected = True
            f.butDeleteFiles.PerformClick()
            Assert.False(File.Exists(sLocal))
            Assert.Empty(Storage.BlobNames(usr(1)))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAnImage_ShowsItsPreview()
        Using f As New frmBeldaTia
            f.Show()
            f.GetMediaFiles("muid3")
            Using bmp As New Bitmap(4, 3)
                ' Without a sign-in, the id folder sits straight under GsGo with no GoUID level;
                ' the first listing above makes it exist.
                bmp.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/muid3/photo.png")
            End Using
            f.GetMediaFiles("muid3")
            f.ListView2.Items(0).Selected = True
            Assert.NotNull(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub AddFiles_MovesOrCopiesIntoTheIdFolder_AndUploads()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sSource As String = "/tmp/gsgo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sSource)
        File.WriteAllBytes(sSource & "/moved.jpg", New Byte() {1})
        File.WriteAllBytes(sSource & "/copied.pdf", New Byte() {2})
        Using f As New frmBeldaTia
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            ' Connect again, as after the window signed in by itself (its folder already the account's)
            f.butConnect.PerformClick()
            f.GetMediaFiles("muid2")
            ' Index 1 moves the picked file and index 0 copies it: moved.jpg leaves the source,
            ' copied.pdf stays.
            f.cboOption.SelectedIndex = 1
            ' The dialog is modal, so PerformClick does not return until it closes; the answer is
            ' therefore scheduled before the click.
            Storage.WhenFileDialogShown(sSource & "/moved.jpg")
            f.butAddFiles.PerformClick()
            f.cboOption.SelectedIndex = 0
            Storage.WhenFileDialogShown(sSource & "/copied.pdf")
            f.butAddFiles.PerformClick()
            Assert.Equal({"copied.pdf", "moved.jpg"}, f.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(x) x))
        End Using
        Assert.True(File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/" & usr(1) & "/LM/muid2/moved.jpg"))
        Assert.False(File.Exists(sSource & "/moved.jpg"))
        Assert.True(File.Exists(sSource & "/copied.pdf"))
        ' The window stores the folder the last file came from and the last add option; TrimEnd
        ' allows a stored trailing slash.
        Assert.Equal(sSource, GetSetting("GalveRio", "Linked Media", "FileSource", "").TrimEnd("/"c))
        Assert.Equal("Copy Files", GetSetting("GalveRio", "Linked Media", "AddOption", ""))
        Assert.Equal({"lm/muid2/copied.pdf", "lm/muid2/moved.jpg"}, Storage.BlobNames(usr(1)).OrderBy(Function(x) x))
    End Sub

    ''' <summary>The snaps window's "View" starts the program again as "medi2|id|WebID|stored password": it signs in and opens the id's folder.</summary>
    <Fact>
    Public Sub StartedWithMedi2_SignsInWithTheGivenAccount_AndOpensTheIdFolder()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/" & usr(1) & "/LM/snap7"
        Dim pi As New ProcessStartInfo("mono", """" & Path.GetDirectoryName(GetType(Storage).Assembly.Location) & "/GsGoDeployment.exe"" ""medi2|snap7|" & usr(0) & "|pw""")
        pi.UseShellExecute = False
        Using p As Process = Process.Start(pi)
            Dim sw As Stopwatch = Stopwatch.StartNew
            ' Polls every 100 ms for up to 30 s, because the started process signs in and makes
            ' the folder on its own time.
            Do Until Directory.Exists(sFolder) OrElse sw.ElapsedMilliseconds > 30000
                Threading.Thread.Sleep(100)
            Loop
            ' The started window stays open, so the process is killed once the folder appears or
            ' time runs out; the assertion then tells which happened.
            p.Kill()
        End Using
        Assert.True(Directory.Exists(sFolder))
    End Sub

End Class
