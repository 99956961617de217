Imports System.IO
Imports Xunit
Imports NorvoTor
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM
Imports GalbeVel

' Account tab and licence seats of a signed-in publisher.
Public Class AccountTests

    ''' <summary>
    ''' Builds the account from a plan code and checks the account tab, then claims slots. The first
    ''' check takes sb001, and once sb002 also carries a current heartbeat no slot is free. A
    ''' heartbeat tick then stamps this computer on sb001, and closing the form writes the freed
    ''' value back.
    ''' </summary>
    <Fact>
    Public Sub PlanFillsTheAccountTabAndSeatsAreClaimedAndFreedOnClose()
        Dim root As String = NewRoot()
        ' two standard seats (zt2), 1.5 billion points, one pro publisher
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt2-pc1.5-3dp1", root)
        ' The plan code's parts show up here as text: 1.5 as "1.5 Billion", 2 seats and 1
        ' publisher.
        Assert.Equal("Gold", frm.txtAcctPlan.Text)
        Assert.Equal("1.5 Billion", frm.txtAcctMaxPoints.Text)
        Assert.Equal("2", frm.txtAcctZToolsCnt.Text)
        Assert.Equal("1", frm.txtAcctPublishers.Text)
        Assert.False(g_Expired)

        ' this publisher takes the first seat; with the second in use on another computer, no seat is left
        Assert.True(Invoke(frm, "CheckUserAvailability2"))
        Assert.Equal("sb001", Field(frm, "m_3dUser"))
        ' Copied into a local because the slot records are still queried by account after the form
        ' is closed.
        Dim acct As String = g_Acct
        Dim other As GoActiveUsers = g_Blob.QueryGoActiveUser(acct, "sb002")
        ' A heartbeat of the current UTC time is what marks sb002 as held, which leaves both slots
        ' taken for the second check.
        other.Heartbeat = Date.Now.ToUniversalTime.ToString
        g_Blob.UpdateGoActiveUser(other)
        Assert.False(Invoke(frm, "CheckUserAvailability2"))

        ' the heartbeat keeps the seat; closing frees it
        frm.m_3dUser = "sb001"
        Invoke(frm, "m_HeartBeatTimer_Tick", frm, EventArgs.Empty)
        ' The tick hands its update to a background worker, so WaitFor polls until that worker is
        ' idle before the record is read.
        Assert.True(WaitFor(Function() Not frm.m_workerHearBeat.IsBusy))
        Assert.Equal(My.Computer.Name, g_Blob.QueryGoActiveUser(acct, "sb001").ComputerName)
        CloseForm(frm)
        ' Closing writes the fixed old heartbeat into the slot, which is the value that marks it
        ' free.
        Assert.Equal("1/1/2000", g_Blob.QueryGoActiveUser(acct, "sb001").Heartbeat)
    End Sub

    ''' <summary>
    ''' A wrong password must leave these sign-in traces absent: the label, the global connected
    ''' flag, the service's current user and the GoTools.cfg file in Documents.
    ''' </summary>
    <Fact>
    Public Sub AuthorizeRefusesAWrongPassword()
        Dim user As GoContainerEntity = NewUser("gold-3d-zt1")
        g_Blob = New GsGoBlobService
        Dim dlg As New frm3dAuthorize
        dlg.Show()
        dlg.txtWebID.Text = user.PartitionKey
        dlg.txtPwd.Text = "wrong"
        Invoke(dlg, "butConnect_Click", dlg, EventArgs.Empty)
        Assert.Equal("Not Connected", dlg.Label2.Text)
        Assert.False(g_Connected)
        Assert.Null(g_Blob.GoUser)
        Dim cfg As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "Manager", "_GoTools", "GoTools.cfg")
        Assert.False(File.Exists(cfg))
        dlg.Close()
    End Sub

    ''' <summary>
    ''' Seeds one project for the user and signs in with the right password. It then checks that the
    ''' sign-in leaves a single GoTools.cfg, the web ID in the VB settings store and an info file in
    ''' the project's folder.
    ''' </summary>
    <Fact>
    Public Sub AuthorizeWithItsPasswordWritesTheSignInAndAFolderPerProject()
        Dim user As GoContainerEntity = NewUser("gold-3d-zt1")
        Dim svc As New GsGoBlobService
        ' The project is written straight to the goprojects table under the user's RowKey with ID
        ' p1, so the sign-in has exactly one project to make a folder for.
        svc.ConnecttoAzure()
        Dim ctx = svc.cloudaccount.CreateCloudTableClient.GetDataServiceContext
        ctx.AddObject("goprojects", New GoProjectEntity(user.RowKey, "p1") With {.GoProjectID = "p1", .Description = "Campus"})
        ctx.SaveChangesWithRetries()
        Dim root As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync Go", "Manager")
        ' the publisher, started first, makes its Documents folders
        Dim frm As New frm3dTools
        g_Blob = New GsGoBlobService
        Dim dlg As New frm3dAuthorize
        dlg.Show()
        dlg.txtWebID.Text = user.PartitionKey
        dlg.txtPwd.Text = "secret1"
        Try
            Invoke(dlg, "butConnect_Click", dlg, EventArgs.Empty)
            Assert.Equal("Connected", dlg.Label2.Text)
            Assert.True(g_Connected)
            Assert.Single(GoToolsFiles("GoTools.cfg"))
            Assert.Equal(user.PartitionKey, GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", ""))
            ' The folder path is GsGo, then the user's RowKey, then the project ID; the info file
            ' ends with the description and the ID in brackets, here Campus(p1).
            Assert.EndsWith("|Campus(p1)", File.ReadAllText(Path.Combine(root, "GsGo", user.RowKey, "p1", "GsGo.info.txt")))
            ' the next Authorize window finds the sign-in
            Using again As New frm3dAuthorize
                Assert.Equal(user.PartitionKey, again.txtWebID.Text)
            End Using
        Finally
            ' The sign-in leaves files, a settings key and a global flag that outlive the test,
            ' and all are removed so later tests start signed out.
            For Each f In GoToolsFiles("GoTools.cfg")
                File.Delete(f)
            Next
            DeleteSetting("GalveRioPublish", "Startup")
            g_Connected = False
            dlg.Close()
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DeedRunnerSeatsOfThePlanAreNamedPerComputerAndSaved()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1-dr2", root)
        ' the seat files' folder as frmDRManage lists it (frm3dAuthorize makes it)
        Dim tools As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "Manager", "_GoTools")
        ' made becomes the highest folder on the tools path that IsExactFolder rejects, or Nothing
        ' when it accepts the tools folder itself. The Finally deletes only that folder, so
        ' folders that were already there are kept.
        Dim made As String = If(IsExactFolder(tools), Nothing, tools)
        While made IsNot Nothing AndAlso Not IsExactFolder(Path.GetDirectoryName(made))
            made = Path.GetDirectoryName(made)
        End While
        Directory.CreateDirectory(tools)
        Dim listed As String = ""
        Try
            ' Registered before the link click, because the dialog is shown from inside the click
            ' and must be handled while it is open.
            WhenShown(Of frmDRManage)(Sub(dlg)
                                          listed = String.Join(",", dlg.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text))
                                          dlg.ListView1.Items(0).Text = "SURVEY-PC"
                                          dlg.Button1.PerformClick()
                                          dlg.Close()
                                      End Sub)
            Invoke(frm, "llManageDR_LinkClicked", frm, Nothing)
            ' two seats of the plan ("dr2"), the first named; a seat file each and the list in the account
            Assert.Equal("not set 1,not set 2", listed)
            ' Ordinal order puts "S" (0x53) before "n" (0x6E), so the renamed seat's file comes
            ' first; each file is named as the seat name, an underscore, then the seat number.
            Assert.Equal({"SURVEY-PC_1.drcfg", "not set_2.drcfg"}, GoToolsFiles("*.drcfg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
            Assert.Equal("SURVEY-PC,not set,", g_Blob.QueryGoUser(g_Acct, g_GoUID).Settings)
        Finally
            For Each f In GoToolsFiles("*.drcfg")
                File.Delete(f)
            Next
            If made IsNot Nothing Then Directory.Delete(made, True)
        End Try
        CloseForm(frm)
    End Sub

    <Fact>
    Public Sub MapSettingsAreWrittenAndUploadedWhenNoProjectIsOpen()
        Dim root As String = NewRoot()
        Dim frm As frm3dTools = OpenSignedIn("gold-3d-zt1", root)
        Dim rootWeb As String = g_RootWebIDPath
        ' The global is pointed into the test root and restored in the Finally, since other tests
        ' share it.
        g_RootWebIDPath = Path.Combine(root, "gouid")
        ' A random project name, so the upload check cannot pass on blobs left by an earlier run.
        Dim project As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Try
            Assert.Null(g_GoProject)
            CheckforMapSettings(project)
            Assert.True(File.Exists(Path.Combine(root, "gouid", "gosettings.xml")))
            Assert.Contains("gosettings.xml", g_Blob.QueryBlobs(project).Select(Function(b) b.Name))
        Finally
            g_RootWebIDPath = rootWeb
        End Try
        CloseForm(frm)
    End Sub

    ''' <summary>
    ''' A pro publisher in the plan makes the start claim a pro slot and a Z Tools slot besides the
    ''' standard one, and closing the form frees all three.
    ''' </summary>
    <Fact>
    Public Sub StartTakesProAndZToolsSeatsOfTheirOwnAndCloseFreesThem()
        Dim root As String = NewRoot()
        ' one pro publisher and one Z Tools user: Pro is preselected
        Dim frm As frm3dTools = FolderTests.Started("gold-3d-zt1-pc1-3dp1", root)
        Assert.Equal("Professional", frm.m_3dLicense)
        Assert.Equal("pb001", frm.m_3dProUser)
        Assert.Equal("zt001", frm.m_ZTUser)
        Dim acct As String = g_Acct
        CloseForm(frm)
        For Each slot In {"sb001", "pb001", "zt001"}
            Assert.Equal("1/1/2000", g_Blob.QueryGoActiveUser(acct, slot).Heartbeat)
        Next
    End Sub

End Class
