Imports System.IO
Imports Xunit
Imports NorvoTor.GalveRio
Imports GalbeVel

' GsGoBlobService against the local storage server (Azurite, started by stubs/azurite/start.sh): the account row is
' put there by the test itself.
Public Class BlobServiceTests

    Private Shared Function NewAccount(svc As GsGoBlobService, ByRef webID As String) As String
        Dim goUID As String = "t" & Guid.NewGuid.ToString("N").Substring(0, 12)
        webID = goUID & "web"
        Dim user As New GoContainerEntity(webID, goUID)
        user.Password = "secret1"
        user.LastName = "Tester"
        Dim ctx = svc.cloudaccount.CreateCloudTableClient.GetDataServiceContext
        ctx.AddObject("gocontainers", user)
        ctx.SaveChangesWithRetries()
        Return goUID
    End Function

    <Fact>
    Public Sub SignInNeedsTheStoredPassword()
        Dim svc As New GsGoBlobService
        Assert.True(svc.ConnecttoAzure())
        Dim webID As String = ""
        Dim goUID As String = NewAccount(svc, webID)

        Assert.Null(svc.QueryGoUserbyWebID2(webID, "wrong"))
        Assert.Null(svc.GoUser)
        Assert.Null(svc.QueryGoUserbyWebID2(webID, ""))
        Assert.NotNull(svc.QueryGoUserbyWebID2(webID, "secret1"))
        Assert.Equal(goUID, svc.GoUID)
        ' the stored password signs in again later (frm3dAuthorize, QueryGoUserbyWebID4)
        Assert.NotNull(svc.QueryGoUserbyWebID4(webID, svc.m_LastSPassword))
    End Sub

    <Fact>
    Public Sub UploadListDownloadAndDeleteKeepUsedStorage()
        Dim svc As New GsGoBlobService
        Assert.True(svc.ConnecttoAzure())
        Dim webID As String = ""
        Dim goUID As String = NewAccount(svc, webID)
        svc.QueryGoUser(webID, goUID)
        Assert.True(svc.Create3dContainer())

        Dim tmp As String = Path.Combine(Path.GetTempPath(), "norvotor-blob-" & goUID)
        Directory.CreateDirectory(tmp)
        File.WriteAllText(Path.Combine(tmp, "3d_data.xml"), "<data/>")
        Assert.True(svc.UploadTo3d("3dviewer/xml/site1", Path.Combine(tmp, "3d_data.xml"), "", "text/xml", ""))
        Assert.True(svc.UploadTo3d("3dviewer/xml/site1/sources", Path.Combine(tmp, "3d_data.xml"), "", "", "points.geojson"))

        Assert.Equal(New String() {"site1"}, svc.QueryBlobsFolders3d("3dviewer/xml").ToArray)
        ' one blob directly in the folder, two under it
        Assert.Single(svc.QueryBlobs3d("3dviewer/xml/site1"))
        Assert.Equal(New String() {"3dviewer/xml/site1/3d_data.xml", "3dviewer/xml/site1/sources/points.geojson"},
                     svc.QueryBlobs3DList("3dviewer/xml/site1").OrderBy(Function(n) n).ToArray)
        Assert.Equal(14.0, svc.QueryGoUser(webID, goUID).UsedStorage)

        Dim dl As String = Path.Combine(tmp, "dl")
        Directory.CreateDirectory(dl)
        Assert.True(svc.Download3DTo("3dviewer/xml/site1/sources", "points.geojson", dl, ""))
        Assert.Equal("<data/>", File.ReadAllText(Path.Combine(dl, "points.geojson")))
        ' a missing blob is reported, not written
        Assert.False(svc.Download3DTo("3dviewer/xml/site1", "none.xml", dl, ""))
        Directory.Delete(tmp, True)
    End Sub

End Class
