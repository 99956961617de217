Imports Microsoft.WindowsAzure.StorageClient
Imports Xunit

''' <summary>The snaps window ("geosnap") lists a project's posts and lines, edits a line, exports them and deletes a post.</summary>
Public Class GeoSnapTests

    ''' <summary>
    ''' Invariant culture for formatting, and no remembered account, so no window signs in by itself
    ''' on opening.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Storage.ForgetRememberedUser()
    End Sub

    <Fact>
    Public Sub SignIn_ListsSnaps_EditsLine_ExportsCsv_DeletesPost()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sPrj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The project row is partitioned by the GoUID; the snaps below are partitioned by the
        ' project id.
        Storage.AddProject(usr(1), sPrj, "Roads")
        ' The second argument is the row key, which the grid shows as muid_g.
        Dim post As New GoPostEntity(sPrj, "msg-point")
        post.Subject = "Pothole"
        post.Latitude = 38.5
        post.Longitude = -84.5
        post.MessageDate = New Date(2024, 5, 1)
        ' Posts and lines live in separate tables, goposts and golines; the grid merges them and
        ' tells them apart by snaptype point or line.
        Storage.AddRow("goposts", post)
        Dim line As New GoLineEntity(sPrj, "msg-line")
        line.Subject = "Crack"
        line.Geometry = "-84.5 38.5,-84.4 38.6"
        ' The older snap: the list shows the newest first, so the edit (dated now) moves its row to the top.
        line.MessageDate = New Date(2024, 4, 30)
        Storage.AddRow("golines", line)
        Dim sOut As String = "/tmp/gsgo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sOut)

        ' Declared outside the Using so the server can be checked again after the window is
        ' closed.
        Dim ctx As TableServiceContext
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Dim dt As DataTable = CType(f.DataGridView2.DataSource, DataTable)
            ' Point first, as its 1 May date is later than the line's 30 April.
            Assert.Equal({"msg-point|point|Pothole", "msg-line|line|Crack"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("muid_g") & "|" & r("snaptype") & "|" & r("subject")))

            ' ExportCSV writes <folder>/<name>.csv; the header plus one line per snap gives the
            ' three lines checked.
            f.ExportCSV(sOut, "snaps", dt, False)
            Dim csv() As String = File.ReadAllLines(sOut & "/snaps.csv")
            Assert.Equal(3, csv.Length)
            Assert.StartsWith("SnapDate,SnapType,HasMedia,Sender,Subject", csv(0))
            Assert.DoesNotContain("Geometry", csv(0))

            Dim lineRow As DataGridViewRow = f.DataGridView2.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("muid_g").Value = "msg-line")
            ' Setting CurrentCell selects the row that butEdit then edits.
            f.DataGridView2.CurrentCell = lineRow.Cells("muid_g")
            ' butEdit opens a modal edit dialog; its Save button is clicked from a timer scheduled
            ' here, before the click that blocks.
            Storage.AnswerDialogsSoon(f, "Save")
            f.butEdit.PerformClick()
            ' A fresh context reads the row back from the server, so the check sees what the edit
            ' saved.
            ctx = Storage.Account.CreateCloudTableClient.GetDataServiceContext
            Dim saved As GoLineEntity = (From l In ctx.CreateQuery(Of GoLineEntity)("golines") Where l.PartitionKey = sPrj Select l).First
            ' The save stamps the sender as "xg-" plus this machine's name in lower case, and
            ' leaves the geometry as it was.
            Assert.Equal("xg-" & My.Computer.Name.ToLower, saved.SenderID)
            Assert.Equal("-84.5 38.5,-84.4 38.6", saved.Geometry)

            Dim pointRow As DataGridViewRow = f.DataGridView2.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("muid_g").Value = "msg-point")
            f.DataGridView2.CurrentCell = pointRow.Cells("muid_g")
            ' Deleting the post leaves only the line in the grid, and after the window closes the
            ' post partition on the server is empty.
            f.butDeleteMedia.PerformClick()
            Assert.Equal(1, CType(f.DataGridView2.DataSource, DataTable).Rows.Count)
        End Using
        ctx = Storage.Account.CreateCloudTableClient.GetDataServiceContext
        Assert.Empty((From p In ctx.CreateQuery(Of GoPostEntity)("goposts") Where p.PartitionKey = sPrj Select p).ToList)
    End Sub

    <Fact>
    Public Sub SyncMdb_CopiesTheListedSnapsIntoTheProjectMdb()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sPrj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Storage.AddProject(usr(1), sPrj, "Roads")
        Storage.AddRow("goposts", New GoPostEntity(sPrj, "msg-a") With {.Subject = "A"})
        Storage.AddRow("goposts", New GoPostEntity(sPrj, "msg-b") With {.Subject = "B"})
        ' The blank snap database ships beside the program (GeoSnap\geosnap.mdb.blank); the window copies it from there.
        Dim sMdb As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GeoSnap/GeoSnap-" & sPrj & "-Roads.mdb"
        Directory.CreateDirectory(Path.GetDirectoryName(sMdb))
        File.Copy(Path.GetDirectoryName(GetType(Storage).Assembly.Location) & "/GeoSnap/geosnap.mdb.blank", sMdb)
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            ' The sync ends with a modal message; its OK is clicked from a timer set up before the
            ' blocking click.
            Storage.AnswerDialogsSoon(f, "OK")
            f.butSyncMdb.PerformClick()
        End Using
        ' The Access ODBC driver reads the result back; ordering by muid_g makes msg-a come first.
        Using cn As New Odbc.OdbcConnection("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" & sMdb & ";")
            Dim da As New Odbc.OdbcDataAdapter("select muid_g, subject from geosnap order by muid_g", cn)
            Dim dt As New DataTable
            da.Fill(dt)
            Assert.Equal({"msg-a|A", "msg-b|B"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1)))
        End Using
    End Sub

    ''' <summary>Editing the oldest snap of the date-sorted list (twice) reloads the list newest first, the mark on the edited snap; another row can then be clicked.</summary>
    <Fact>
    Public Sub EditOldestTwice_ReloadsTheListNewestFirst_AnotherRowCanBeClicked()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sPrj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Storage.AddProject(usr(1), sPrj, "Roads")
        ' Three posts dated 1 to 3 May and two lines dated 1 to 2 April: newest first the list
        ' reads P3, P2, P1, L2, L1, so row 4 is ln1.
        For i As Integer = 1 To 3
            Storage.AddRow("goposts", New GoPostEntity(sPrj, "pt" & i) With {.Subject = "P" & i, .MessageDate = New Date(2024, 5, i)})
        Next
        For i As Integer = 1 To 2
            Storage.AddRow("golines", New GoLineEntity(sPrj, "ln" & i) With {.Subject = "L" & i, .Geometry = "-84.5 38.5,-84.4 38.6", .MessageDate = New Date(2024, 4, i)})
        Next
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Dim g As DataGridView = f.DataGridView2
            ' First pass: ln1 at row 4 is edited and moves to row 0, leaving ln2 at row 4; the
            ' second pass edits ln2 the same way, giving edit2, edit1, P3, P2, P1.
            For Each sEdit As String() In {({"ln1", "edit1"}), ({"ln2", "edit2"})}
                ' A simulated mouse click rather than setting CurrentCell, so the grid handles the
                ' row change as it would from the user.
                ClickRow(g, 4)
                Storage.WhenShown(Of frmSaveSnap)(Sub(d)
                                                      d.TextBox8.Text = sEdit(1)
                                                      d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                                  End Sub)
                f.butEdit.PerformClick()
                Assert.Equal({"0", sEdit(0)}, {g.CurrentRow.Index.ToString, g.CurrentRow.Cells("muid_g").Value.ToString})
            Next
            ' Clicking row 2 (P3 after both edits) checks the grid still takes a click after the
            ' reloads.
            ClickRow(g, 2)
            Assert.Equal({"edit2", "edit1", "P3", "P2", "P1"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("subject").Value.ToString))
        End Using
    End Sub

    ''' <summary>A left click on the subject cell of row argRow, as the mouse gives it.</summary>
    Private Shared Sub ClickRow(ByVal argGrid As DataGridView, ByVal argRow As Integer)
        ' The subject cell's rectangle on screen; the click lands 4 pixels inside its top-left
        ' corner.
        Dim rc As Rectangle = argGrid.GetCellDisplayRectangle(argGrid.Rows(argRow).Cells("subject").ColumnIndex, argRow, False)
        For Each sName As String In {"OnMouseDown", "OnMouseUp"}
            ' DataGridView handles clicks in its protected OnMouseDown and OnMouseUp, so both are
            ' invoked through reflection, down before up, with one left-button click.
            GetType(DataGridView).GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(argGrid, {New MouseEventArgs(MouseButtons.Left, 1, rc.X + 4, rc.Y + 4, 0)})
        Next
    End Sub

    ''' <summary>Editing a point snap when the storage service refuses the save (here: the account key no longer accepted) says the save failed.</summary>
    <Fact>
    Public Sub EditPoint_SaveRefused_SaysSo()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sPrj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Storage.AddProject(usr(1), sPrj, "Roads")
        Storage.AddRow("goposts", New GoPostEntity(sPrj, "msg-point") With {.Subject = "Pothole"})
        ' Filled from the message window below, then checked after the main window has closed.
        Dim sMessage As String = ""
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            Dim acct As Microsoft.WindowsAzure.CloudStorageAccount = Storage.Account
            Dim bad As New Microsoft.WindowsAzure.StorageCredentialsAccountAndKey("devstoreaccount1", Convert.ToBase64String(New Byte(63) {}))
            ' Swaps the private cloudaccount field on m_Pubblob's base type for an account with
            ' the same blob and table endpoints but the credentials above, so the window's next
            ' save is sent with them.
            f.m_Pubblob.GetType.BaseType.GetField("cloudaccount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f.m_Pubblob, New Microsoft.WindowsAzure.CloudStorageAccount(bad, acct.BlobEndpoint, Nothing, acct.TableEndpoint))
            ' The only post is row 0; selecting it makes butEdit edit it.
            f.DataGridView2.CurrentCell = f.DataGridView2.Rows(0).Cells("muid_g")
            ' Two handlers wait at once: the first fills TextBox8 and saves in the edit dialog,
            ' the second reads the text from the frmMessage window and closes it, so butEdit can
            ' return.
            Storage.WhenShown(Of frmSaveSnap)(Sub(d)
                                                  d.TextBox8.Text = "Filled"
                                                  d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                              End Sub)
            Storage.WhenShown(Of IxtaVik.frmMessage)(Sub(m)
                                                         sMessage = m.Label1.Text
                                                         m.Close()
                                                     End Sub)
            f.butEdit.PerformClick()
        End Using
        Assert.StartsWith("Error saving snap", sMessage)
    End Sub

    ''' <summary>Connecting twice keeps the account's media folder &lt;Documents&gt;\GeoSync Go\GsGo\&lt;GoUID&gt;\LM (no folder nested in it).</summary>
    <Fact>
    Public Sub ConnectTwice_KeepsTheAccountMediaFolder()
        ' This class's constructor leaves these preferences alone, so the test blanks them itself.
        SaveSetting("GalveRio", "Preferences", "RootMediaPath", "")
        SaveSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
        Dim usr() As String = Storage.AddUser("pw")
        Storage.AddProject(usr(1), "p" & Guid.NewGuid.ToString("N").Substring(0, 8), "Roads")
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            ' Connecting again must not add a GoUID folder inside LM, as the last check shows.
            f.butConnect.PerformClick()
        End Using
        Dim sMedia As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/GeoSync Go/GsGo/" & usr(1) & "/LM"
        Assert.True(Directory.Exists(sMedia))
        Assert.False(Directory.Exists(sMedia & "/" & usr(1)))
    End Sub

    ''' <summary>A snap whose message holds a double quote and a comma, and whose address an accent, exports each in its own CSV field, as a CSV reader reads it back.</summary>
    <Fact>
    Public Sub ExportCsv_QuoteCommaAndAccent_StayInTheirFields()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sPrj As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Storage.AddProject(usr(1), sPrj, "Roads")
        Storage.AddRow("goposts", New GoPostEntity(sPrj, "msg-point") With {.Subject = "Pothole", .Message = "A 2"" crack, deep", .Address = "1 Rue Café"})
        Dim sOut As String = "/tmp/gsgo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sOut)
        Try
            Using f As New frmGeoSnap
                f.Show()
                f.txtWebID.Text = usr(0)
                f.txtPwd.Text = "pw"
                f.butConnect.PerformClick()
                f.ExportCSV(sOut, "snaps", CType(f.DataGridView2.DataSource, DataTable), False)
            End Using
            Using p As New FileIO.TextFieldParser(sOut & "/snaps.csv")
                p.SetDelimiters(",")
                ' With quoted fields on, the parser undoes CSV quoting, so a quote or comma
                ' written unescaped would split or shift the fields and fail the check.
                p.HasFieldsEnclosedInQuotes = True
                Dim head() As String = p.ReadFields
                Dim row() As String = p.ReadFields
                ' Fields are looked up by header name, so the test does not depend on column
                ' order.
                Assert.Equal({"Pothole", "A 2"" crack, deep", "1 Rue Café"}, {"Subject", "Message", "Address"}.Select(Function(c) row(Array.IndexOf(head, c))))
            End Using
        Finally
            ' Finally removes the output folder even when an assertion fails.
            Directory.Delete(sOut, True)
        End Try
    End Sub

    ''' <summary>An account with no projects signs in: the window reads connected and shows the free space.</summary>
    <Fact>
    Public Sub SignIn_AccountWithoutProjects_Connects()
        Dim usr() As String = Storage.AddUser("pw")
        Using f As New frmGeoSnap
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "pw"
            f.butConnect.PerformClick()
            ' With an empty project list the connect still completes: the title ends
            ' "(Connected)", the free-space label is filled, and the cursor is back to Default.
            Assert.EndsWith("(Connected)", f.Text)
            Assert.StartsWith("Available (", f.Label5.Text)
            Assert.Equal(Cursors.Default, f.Cursor)
        End Using
    End Sub

End Class
