Imports Xunit

''' <summary>The main window signs in against the user table and saves and deploys a deployment template.</summary>
Public Class Form1Tests

    ''' <summary>
    ''' Data root under Documents, written with backslashes; where a folder is made or a template
    ''' read back, the tests swap them for forward slashes first.
    ''' </summary>
    Private Shared ReadOnly m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go"

    Public Sub New()
        ' The invariant culture keeps date and number formatting on this thread independent of the
        ' machine's locale.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    <Fact>
    Public Sub SignIn_RefusesWrongPassword_AcceptsRightOne_RemembersWebID()
        Dim usr() As String = Storage.AddUser("right-pw")
        Using f As New Form1
            f.Show()
            f.txtWebID.Text = usr(0)
            f.txtPwd.Text = "wrong-pw"
            ' A wrong password is expected to raise a modal message; clicking its OK soon after
            ' lets the blocked PerformClick below return.
            Storage.CloseOtherWindowsSoon(f)
            f.butConnect.PerformClick()
            Assert.False(f.TabControl1.Enabled)
            Assert.Equal("", f.txtGoUID.Text)

            f.txtPwd.Text = "right-pw"
            f.butConnect.PerformClick()
            Assert.True(f.TabControl1.Enabled)
            Assert.Equal(usr(1), f.txtGoUID.Text)
            f.Close()
        End Using
        ' The WebID (never the password) is remembered for the next start.
        Using f As New Form1
            f.Show()
            Assert.Equal(usr(0), f.txtWebID.Text)
            Assert.Equal("", f.txtPwd.Text)
        End Using
    End Sub

    ''' <summary>Deploy reads each file in its own case and names its blob in lower case, as the template's name column; the template's blob too.</summary>
    <Fact>
    Public Sub SaveAndDeploy_UploadsTemplateListAndFiles()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sData As String = "/tmp/GsGo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sData & "/folder1")
        File.WriteAllText(sData & "/a.txt", "file row")
        File.WriteAllText(sData & "/Photo1.JPG", "photo row")
        File.WriteAllText(sData & "/folder1/Notes.TXT", "folder row")
        Dim sName As String = "Site" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' WriteTemplate writes straight into Deployments, so the folder has to exist first.
        Directory.CreateDirectory(m_Root.Replace("\", "/") & "/Deployments")
        Dim sTemplate As String = m_Root & "\Deployments\" & sName & ".deploy.xml"
        WriteTemplate(sTemplate, sData)
        Dim dsIn As New DataSet
        dsIn.ReadXml(sTemplate, XmlReadMode.ReadSchema)
        ' A third row, named in lower case while the file on disk is Photo1.JPG; the values follow
        ' WriteTemplate's column order: type, name, date, size, path, muid_g.
        dsIn.Tables("deploy").Rows.Add("File", "photo1.jpg", Date.Now, 0, sData & "/Photo1.JPG", "muid-photo")
        ' Writing with the schema again keeps the column types for a later ReadSchema read.
        dsIn.WriteXml(sTemplate, XmlWriteMode.WriteSchema)
        Try
            Using f As New Form1
                f.Show()
                f.txtWebID.Text = usr(0)
                f.txtPwd.Text = "pw"
                f.butConnect.PerformClick()
                ' Picking the template in ComboBox1 loads its three rows (two from WriteTemplate,
                ' one added above) into ListView1.
                f.ComboBox1.SelectedItem = sName & ".deploy.xml"
                Assert.Equal(3, f.ListView1.Items.Count)
                Assert.Equal(Color.LightGreen, f.ListView1.Items(0).BackColor)

                f.Button2.PerformClick()

                ' Expected: the list file, one blob per row under its muid_g (the folder row's
                ' Notes.TXT as notes.txt), and the template under templates/ in lower case;
                ' ordinal sorting makes the order independent of culture.
                Assert.Equal({"list/deploylist.txt", "muid-file/a.txt", "muid-folder/notes.txt", "muid-photo/photo1.jpg", "templates/" & sName.ToLower & ".deploy.xml"}, Storage.BlobNames(usr(1)).OrderBy(Function(x) x, StringComparer.Ordinal))
                ' The save wrote the folder row's file list as a table named after its muid_g.
                Dim ds As New DataSet
                ds.ReadXml(sTemplate, XmlReadMode.ReadSchema)
                ' The folder's file table keeps the name's case on disk even though its blob name
                ' is lower case.
                Assert.Equal("Notes.TXT", ds.Tables("muid-folder").Rows(0)(0))
            End Using
        Finally
            ' Removing the template stops later runs from finding it in the Deployments folder.
            File.Delete(sTemplate)
        End Try
    End Sub

    ''' <summary>A row added with the shapefile type (SHP) is deployed as a file row is.</summary>
    <Fact>
    Public Sub Deploy_UploadsShapefileRow()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sData As String = "/tmp/GsGo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sData & "/folder1")
        File.WriteAllText(sData & "/a.txt", "file row")
        File.WriteAllText(sData & "/roads.shp", "shape row")
        Dim sName As String = "Shp" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(m_Root.Replace("\", "/") & "/Deployments")
        Dim sTemplate As String = m_Root & "\Deployments\" & sName & ".deploy.xml"
        WriteTemplate(sTemplate, sData)
        Dim dsIn As New DataSet
        dsIn.ReadXml(sTemplate, XmlReadMode.ReadSchema)
        ' The row differs from the File row added in the other test only in its type text "SHP";
        ' the deploy is expected to upload it under muid-shp just the same.
        dsIn.Tables("deploy").Rows.Add("SHP", "roads.shp", Date.Now, 0, sData & "/roads.shp", "muid-shp")
        dsIn.WriteXml(sTemplate, XmlWriteMode.WriteSchema)
        Try
            Using f As New Form1
                f.Show()
                f.txtWebID.Text = usr(0)
                f.txtPwd.Text = "pw"
                f.butConnect.PerformClick()
                f.ComboBox1.SelectedItem = sName & ".deploy.xml"
                f.Button2.PerformClick()
                ' Contains rather than Equal, because the template's other rows are uploaded too.
                Assert.Contains("muid-shp/roads.shp", Storage.BlobNames(usr(1)))
            End Using
        Finally
            File.Delete(sTemplate)
        End Try
    End Sub

    <Fact>
    Public Sub NewTemplate_AddFileAndFolder_RemoveChecked_Save()
        Dim usr() As String = Storage.AddUser("pw")
        Dim sData As String = "/tmp/GsGo010-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(sData & "/folder1")
        File.WriteAllText(sData & "/a.txt", "file row")
        File.WriteAllText(sData & "/gone.txt", "removed row")
        File.WriteAllText(sData & "/folder1/b.txt", "folder row")
        Dim sName As String = "t" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Try
            Using f As New Form1
                f.Show()
                f.txtWebID.Text = usr(0)
                f.txtPwd.Text = "pw"
                f.butConnect.PerformClick()
                ' butNew asks for the name in a modal window of its own; this handler, scheduled
                ' before the click, finds the first visible form other than the main one that has
                ' a TextBox, types the name and presses its accept button.
                Storage.WhenShown(Of Form)(Sub(box)
                                               box.Controls.OfType(Of TextBox).First.Text = sName
                                               CType(box.AcceptButton, Button).PerformClick()
                                           End Sub, Function(x) x IsNot f AndAlso x.Controls.OfType(Of TextBox).Any)
                f.butNew.PerformClick()
                ' The new template is selected at once, with the .deploy.xml ending added to the
                ' typed name.
                Assert.Equal(sName & ".deploy.xml", f.ComboBox1.Text)
                ' ComboBox2 sets the row type and Button1 opens the file dialog; for the Folder
                ' row a file inside folder1 is picked, and the saved row becomes folder1 itself
                ' with the folder's path.
                For Each add As String() In {({"File", "/a.txt"}), ({"File", "/gone.txt"}), ({"Folder", "/folder1/b.txt"})}
                    f.ComboBox2.Text = add(0)
                    Storage.WhenFileDialogShown(sData & add(1))
                    f.Button1.PerformClick()
                Next
                ' Items(1) is gone.txt, the second added; LinkLabel1 removes checked rows and
                ' LinkLabel2 saves, so the saved table holds a.txt and folder1.
                f.ListView1.Items(1).Checked = True
                ClickLink(f.LinkLabel1)
                ClickLink(f.LinkLabel2)
            End Using
            Dim ds As New DataSet
            ds.ReadXml(m_Root.Replace("\", "/") & "/Deployments/" & sName & ".deploy.xml", XmlReadMode.ReadSchema)
            Assert.Equal({"File|a.txt|" & sData & "/a.txt", "Folder|folder1|" & sData & "/folder1"}, ds.Tables("deploy").Rows.Cast(Of DataRow).Select(Function(r) r("type") & "|" & r("name") & "|" & r("path")))
            ' After the removal the folder row is at index 1; its muid_g names the table listing
            ' the folder's files, here b.txt.
            Dim sFolderID As String = ds.Tables("deploy").Rows(1)("muid_g").ToString
            Assert.Equal("b.txt", ds.Tables(sFolderID).Rows(0)(0))
        Finally
            File.Delete(m_Root.Replace("\", "/") & "/Deployments/" & sName & ".deploy.xml")
        End Try
    End Sub

    ''' <summary>
    ''' LinkLabel has no public way to raise a click, so the protected OnLinkClicked is invoked
    ''' through reflection with the label's first link.
    ''' </summary>
    Private Shared Sub ClickLink(ByVal argLink As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(argLink, {New LinkLabelLinkClickedEventArgs(argLink.Links(0))})
    End Sub

    ''' <summary>A template as the main window writes it: table deploy (one file row, one folder row) and settings.</summary>
    Private Shared Sub WriteTemplate(ByVal argPath As String, ByVal argData As String)
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("deploy")
        dt.Columns.Add("type", GetType(String))
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("date", GetType(DateTime))
        dt.Columns.Add("size", GetType(Double))
        dt.Columns.Add("path", GetType(String))
        dt.Columns.Add("muid_g", GetType(String))
        dt.Rows.Add("File", "a.txt", Date.Now, 0, argData & "/a.txt", "muid-file")
        dt.Rows.Add("Folder", "folder1", Date.Now, 0, argData & "/folder1", "muid-folder")
        Dim st As DataTable = ds.Tables.Add("settings")
        st.Columns.Add("version", GetType(String))
        st.Columns.Add("relative", GetType(String))
        st.Rows.Add(Guid.NewGuid.ToString, "")
        ' WriteSchema stores the column types, so a ReadSchema read gets DateTime and Double
        ' columns back rather than strings.
        ds.WriteXml(argPath, XmlWriteMode.WriteSchema)
    End Sub

End Class
