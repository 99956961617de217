Imports Xunit

''' <summary>Job 2: the publish window ("publish").</summary>
Public Class AutoPublishTests

    Public Sub New()
        Storage.ForgetRememberedUser()
    End Sub

    Private Shared Function MakeLayer(ByVal argGoUID As String, ByVal argProjectID As String) As String
        Dim sFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/Manager/GsGo/" & argGoUID & "/" & argProjectID & "/GeoSearchLayers"
        Directory.CreateDirectory(sFolder)
        Dim ds As New DataSet
        ds.Tables.Add("GsLayer").Columns.Add("name")
        ds.WriteXml(sFolder & "/roads.shp.gse.xml", XmlWriteMode.WriteSchema)
        Return sFolder & "/roads.shp.gse.xml"
    End Function

    <Fact>
    Public Sub SignIn_PublishLayer_ThenDeleteItFromCloud()
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "prj1", "Roads")
        MakeLayer(usr(1), "prj1")
        Using f As New frmAutoPublish
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.CheckBox1.Checked = True
            f.butConnect.PerformClick()
            Dim cloud As ListView = DirectCast(f.Controls.Find("ListView2", True)(0), ListView)
            Assert.Equal(usr(1), f.labelGoUID.Text)
            Assert.Equal("pw", GetSetting("GalveRioPublish", "Startup", "BeldaTia2", ""))

            Dim layer As TreeNode = f.TreeView1.Nodes(0).Nodes(0).Nodes(0)
            Assert.StartsWith("roads.shp.gse.xml", layer.Text)
            f.TreeView1.SelectedNode = layer
            f.butPublishLayer.PerformClick()
            Assert.Equal({"prj1/roads.shp.gse.xml"}, Storage.BlobNames(usr(1)))
            Assert.Equal("roads.shp.gse.xml", cloud.Items(0).Text)

            cloud.Items(0).Checked = True
            Storage.AnswerDialogsSoon(f, "Yes", "OK")
            f.butDeleteChecked.PerformClick()
            Assert.Empty(Storage.BlobNames(usr(1)))
            Assert.Equal(0, cloud.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SignIn_AccountOutOfSpace_DisablesPublishing()
        Dim usr() As String = Storage.AddUser("pw", 1000, 2000)
        Using f As New frmAutoPublish
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            Storage.CloseOtherWindowsSoon(f)
            f.butConnect.PerformClick()
            Assert.Equal(usr(1), f.labelGoUID.Text)
            Assert.False(f.Panel1.Enabled)
        End Using
    End Sub

End Class
