' Code-behind for the media setup form: editing a media source's linked-table buttons, picking
' files and folders, and reading and saving category base paths. The selected source's tree node
' sits in TreeView1.Tag, and its Name is the sourceguid used in every tbllinkedtables query. Edits
' to link fields set flgLinkupdate, and butLinkUpdate writes them and clears it. The table and
' field combo boxes fill only when empty, so changing the database or table clears the lists below
' it to force a reload from the new source. Category paths are read and written in
' tblCategoryPath, in the xgimagedb_41.xgd file under cboMediaFolder, keyed by the guid taken from
' ListBox2 and kept in txtMediaBasePath.Tag.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.IO
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Publisher
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.GISClient
Imports ADODB


Partial Public Class frmMediaSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected link button up one place. For example, the item at index 3 is removed,
    ''' reinserted at 2 and reselected at 2. The top item exits early. With no selection,
    ''' RemoveAt(-1) throws and the empty Catch ends the handler without any change.
    ''' </summary>
    Private Sub ToolStripButtonLinkUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLinkUp.Click
        Try
            Dim flgFound As Boolean
            Dim intIndex As Integer
            Dim src As TreeNode
            Dim strSources As String = ""
            Dim i As Integer

            ' The source's tree node. It is passed to UpdateLinkButtonOrder once the list already
            ' shows the new order.
            src = TreeView1.Tag
            strSources = ListBox1.SelectedItem

            ' Index 0 cannot move higher, so nothing is written.
            If ListBox1.SelectedIndex = 0 Then Exit Sub

            intIndex = ListBox1.SelectedIndex
            ' The item is taken out before it is reinserted, so intIndex - 1 is counted in the
            ' shortened list and lands directly above its old slot.
            ListBox1.Items.RemoveAt(intIndex)
            ListBox1.Items.Insert(intIndex - 1, strSources)
            ListBox1.SelectedIndex = intIndex - 1
            panInfo.Visible = False

            ' update the database
            UpdateLinkButtonOrder(src)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected link button down one place. For example, in a list of five, index 2 goes
    ''' to 3, while index 4 exits. In an empty list SelectedIndex is -1 and Count - 1 is also -1, so
    ''' the handler exits there too.
    ''' </summary>
    Private Sub ToolStripButtonLinkDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLinkDown.Click
        Try
            Dim flgFound As Boolean
            Dim intIndex As Integer
            Dim src As TreeNode
            Dim strSources As String = ""
            Dim i As Integer

            src = TreeView1.Tag
            strSources = ListBox1.SelectedItem

            If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Exit Sub

            ' After RemoveAt, inserting at intIndex + 1 puts the item directly below the item that
            ' followed it.
            intIndex = ListBox1.SelectedIndex
            ListBox1.Items.RemoveAt(intIndex)
            ListBox1.Items.Insert(intIndex + 1, strSources)
            ListBox1.SelectedIndex = intIndex + 1
            panInfo.Visible = False

            ' update the database
            UpdateLinkButtonOrder(src)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Saves the link detail controls into the matching tbllinkedtables row, then renames the list
    ''' entry. The row is found by the name held in txtBoxLinkName.Tag, not by the edited text, so a
    ''' rename still finds the old record. If no row matches, nothing changes and no message is
    ''' shown.
    ''' </summary>
    Private Sub butLinkUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLinkUpdate.Click
        Try
            Dim flgFound As Boolean
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim rsLink As ADODB.Recordset
            Dim strSrcName As String = ""
            Dim strNewName As String = ""
            Dim strMediaDB As String
            Dim i As Integer
            Dim src As TreeNode
            Dim strSources As String
            Dim oTime As Stopwatch = New Stopwatch()

            ' The Tag holds the name the record had when it was loaded. If that name is not in the
            ' list, IndexOf gives -1, Items(-1) throws, and the outer Catch reports that the link
            ' was not saved.
            i = ListBox1.Items.IndexOf(txtBoxLinkName.Tag.ToString)
            src = TreeView1.Tag
            strSrcName = ListBox1.Items(i)

            strMediaDB = ""
            strSources = ""
            ' The media sources database path set by butBrowse passes through GetTmpDBPath before
            ' it is opened.
            strMediaDB = GetTmpDBPath(m_MediaSourceDB)

            If Not src Is Nothing Then
                ' Only a node with a parent is treated as a source with links. A root node is
                ' skipped without any message.
                If Not src.Parent Is Nothing Then
                    If clsGscn5.ConnectADO_Access(strMediaDB) = True Then
                        Try
                        ' go to the Sources table and see if the name has changed
                        rsLink = clsGscn5.GetRecordset("select * from tbllinkedtables where sourceguid = '" & Replace(src.Name, "'", "''") & "' and button = '" & Replace(strSrcName, "'", "''") & "'")
                        ' The row is matched on both sourceguid and the old button name, and
                        ' apostrophes are doubled so names containing quotes still match.
                        If Not rsLink Is Nothing Then
                            If Not rsLink.EOF Then
                                ' update the media node with the new source name
                                strNewName = txtBoxLinkName.Text
                                rsLink.Fields("button").Value = strNewName
                                rsLink.Fields("rel_database").Value = txtBoxLinkDS.Text
                                rsLink.Fields("rel_table").Value = cboLinkTable.Text
                                rsLink.Fields("rel_field").Value = cboLinkFieldName.Text
                                rsLink.Fields("defaultfield").Value = cboDefLinkField.Text
                                rsLink.Fields("image_path").Value = txtBoxLinkImage.Text
                                ' The three check boxes are stored as the update, allowadd and
                                ' allowdelete flags.
                                rsLink.Fields("update").Value = CheckBox1.Checked
                                rsLink.Fields("allowadd").Value = CheckBox2.Checked
                                rsLink.Fields("allowdelete").Value = CheckBox3.Checked
                                rsLink.Fields("shp_field").Value = cboLinkShpField.Text
                                rsLink.Update()
                                ' The form's fields are now stored, so the pending-change flag set
                                ' by the TextChanged and CheckedChanged handlers is cleared.
                                flgLinkupdate = False
                                'make a timed pause to allow the database to update
                                oTime.Start()
                                ' Wait for 1 second (1000 milliseconds).
                                Do While oTime.ElapsedMilliseconds < 1000
                                Loop
                                ' The loop above blocks the UI thread for the whole second.
                                oTime.Stop()

                                ' update the shape list box with the new name

                                ListBox1.Items(i) = strNewName
                                ' The Tag now holds the new name, so a second save finds the
                                ' renamed row rather than the old one.
                                txtBoxLinkName.Tag = strNewName
                                ListBox1.SelectedIndex = i

                            End If
                        End If
                        Finally
                            ' In Finally so the connection closes even when a field write or
                            ' Update throws. The outer Catch still shows the message.
                            clsGscn5.CloseConnection()
                        End Try
                    End If
                End If

            End If

            clsGscn5 = Nothing
            rsLink = Nothing

        Catch ex As Exception
            MsgBox("The link was not saved: " & ex.Message)
        End Try

    End Sub

    Private Sub butLinkTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLinkTest.Click

    End Sub

    ''' <summary>
    ''' A new database makes the loaded table and field names stale. Clearing them lets the DropDown
    ''' handlers, which fill only empty lists, reload from the new file.
    ''' </summary>
    Private Sub txtBoxLinkDS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxLinkDS.TextChanged
        flgLinkupdate = True
        cboLinkTable.Items.Clear()
        cboLinkFieldName.Items.Clear()
        cboDefLinkField.Items.Clear()
    End Sub

    Private Sub txtBoxLinkImage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxLinkImage.TextChanged
        flgLinkupdate = True
    End Sub

    Private Sub txtBoxLinkName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxLinkName.TextChanged
        flgLinkupdate = True
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        flgLinkupdate = True
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        flgLinkupdate = True
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        flgLinkupdate = True
    End Sub
    ''' <summary>
    ''' Fills the link field list on first drop-down from the table chosen in cboLinkTable. It lists
    ''' only the columns that TranslateADOFieldType reports as TEXT or NUMBER. If the connection
    ''' fails, the list stays empty and the next drop-down tries again.
    ''' </summary>
    Private Sub cboLinkFieldName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLinkFieldName.DropDown
        If cboLinkFieldName.Items.Count = 0 Then
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            ' get the table name from the selected dataset
            Dim strFieldType As String = ""
            Dim strLinkDB As String
            Dim i As Integer
            Dim fFields As ADODB.Field


            strLinkDB = GetTmpDBPath(txtBoxLinkDS.Text)
            If clsGscn5.ConnectADO_Access(strLinkDB) = True Then
                ' use the dataconnection to get the fields
                rs = clsGscn5.GetRecordset("select * from [" & Replace(cboLinkTable.Text, "]", "") & "]")
                If Not rs Is Nothing Then
                    For Each fFields In rs.Fields
                        strFieldType = TranslateADOFieldType(fFields)
                        'see if it is a text field
                        Select Case strFieldType.ToUpper
                            Case "TEXT", "NUMBER"
                                cboLinkFieldName.Items.Add(fFields.Name)
                        End Select
                    Next
                End If
                clsGscn5.CloseConnection()
            End If

            clsGscn5 = Nothing
        End If

    End Sub

    Private Sub cboLinkFieldName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLinkFieldName.TextChanged
        flgLinkupdate = True
    End Sub

    ''' <summary>
    ''' Fills the table list on first drop-down from the database in txtBoxLinkDS. GetTableList
    ''' returns the names separated by pipes, so "A|B" becomes the two items A and B. An empty
    ''' result still adds one blank item, which keeps the list from reloading.
    ''' </summary>
    Private Sub cboLinkTable_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLinkTable.DropDown
        Dim astrTables() As String
        If cboLinkTable.Items.Count = 0 Then
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim strTables As String = ""
            ' get the table name from the selected dataset
            Dim strLinkDB As String
            Dim i As Integer
            strLinkDB = GetTmpDBPath(txtBoxLinkDS.Text)
            If clsGscn5.ConnectADO_Access(strLinkDB) = True Then
                ' use the dataconnection to get the tables
                strTables = clsGscn5.GetTableList
                astrTables = strTables.Split("|"c)
                For Each strTables In astrTables
                    cboLinkTable.Items.Add(strTables)
                Next
                clsGscn5.CloseConnection()
            End If
            clsGscn5 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A different table invalidates both field lists, so they are cleared and refill from the new
    ''' table on their next drop-down.
    ''' </summary>
    Private Sub cboLinkTable_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLinkTable.TextChanged
        flgLinkupdate = True
        cboLinkFieldName.Items.Clear()
        cboDefLinkField.Items.Clear()
    End Sub

    ''' <summary>
    ''' Same lazy fill and TEXT/NUMBER filter as the link field list, but into the default field
    ''' list, which is cleared and reloaded on its own.
    ''' </summary>
    Private Sub cboDefLinkField_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefLinkField.DropDown
        If cboDefLinkField.Items.Count = 0 Then
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            ' get the table name from the selected dataset
            Dim strFieldType As String = ""
            Dim strLinkDB As String
            Dim i As Integer
            Dim fFields As ADODB.Field

            strLinkDB = GetTmpDBPath(txtBoxLinkDS.Text)
            If clsGscn5.ConnectADO_Access(strLinkDB) = True Then
                ' use the dataconnection to get the fields
                rs = clsGscn5.GetRecordset("select * from [" & Replace(cboLinkTable.Text, "]", "") & "]")
                If Not rs Is Nothing Then
                    For Each fFields In rs.Fields
                        strFieldType = TranslateADOFieldType(fFields)
                        'see if it is a text field
                        Select Case strFieldType.ToUpper
                            Case "TEXT", "NUMBER"
                                cboDefLinkField.Items.Add(fFields.Name)
                        End Select
                    Next
                End If
                clsGscn5.CloseConnection()
            End If

            clsGscn5 = Nothing
        End If

    End Sub

    Private Sub cboDefLinkField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefLinkField.TextChanged
        flgLinkupdate = True
    End Sub

    ''' <summary>
    ''' Deletes the selected link button's row for the current source, then removes it from the
    ''' list. The list changes only when the connection opened, so a failed connect leaves the list
    ''' and the database matching.
    ''' </summary>
    Private Sub ToolStripButtonLinkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLinkDelete.Click
        Try
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim src As TreeNode
            Dim strSources As String = ""
            Dim strMediaDB As String
            Dim strNode As String

            If ListBox1.SelectedItems.Count = 0 Then Exit Sub
            src = TreeView1.Tag
            strSources = ListBox1.SelectedItem

            strMediaDB = ""
            strNode = ""

            strMediaDB = GetTmpDBPath(m_MediaSourceDB)
            If Not src Is Nothing Then
                If Not src.Parent Is Nothing Then
                    ' media is a shapefile
                    If clsGscn5.ConnectADO_Access(strMediaDB) = True Then
                        ' go to the Media table and remove the shape
                        clsGscn5.RunQuery("delete * from tbllinkedtables where sourceguid = '" & Replace(src.Name, "'", "''") & "' and button = '" & Replace(strSources, "'", "''") & "'")
                        clsGscn5.CloseConnection()

                        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                        panInfo.Visible = False
                    End If
                End If

            End If

            clsGscn5 = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an Access .mdb as the link database. Assigning txtBoxLinkDS.Text fires
    ''' its TextChanged handler, which marks the link as changed and clears the table and field
    ''' lists.
    ''' </summary>
    Private Sub butDSBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDSBrowse.Click
        Try

            Dim theDialog As New OpenFileDialog
            theDialog.Filter = "MDB Files (*.mdb)|*.mdb"
            theDialog.Multiselect = False
            Dim dlgResult As DialogResult = theDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                ' The chosen file goes through CheckforRelativePath before it is stored in the
                ' text box.
                txtBoxLinkDS.Text = CheckforRelativePath(theDialog.FileName)
            End If
            theDialog.Dispose()
            theDialog = Nothing

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboLinkShpField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLinkShpField.TextChanged
        flgLinkupdate = True
    End Sub

    ''' <summary>
    ''' Picks the folder for the link's images. CheckforSlash runs before CheckforRelativePath, so
    ''' the relative check gets the slash-checked folder.
    ''' </summary>
    Private Sub butImageBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImageBrowse.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                txtBoxLinkImage.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same folder pick and path handling as the link image browse, but it fills txtBoxImagePath.
    ''' </summary>
    Private Sub butBrowseImage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseImage2.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                txtBoxImagePath.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reloads the category list by calling GetCategories.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        GetCategories()

    End Sub

    ''' <summary>
    ''' Writes argPath into basepath on the first tblCategoryPath row for argCatGuid. If the
    ''' connection fails or no row exists, flgSaved stays False and the method throws. The Catch
    ''' rethrows, so Button2 shows "Path not saved" with the message.
    ''' </summary>
    Private Sub UpdatePath(ByVal argCatGuid As String, ByVal argPath As String)
        Dim rs As ADODB.Recordset
        Dim strMediaDB As String

        Try
            strMediaDB = ""
            ' The category database is the file xgimagedb_41.xgd inside the folder typed in
            ' cboMediaFolder.
            strMediaDB = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim strNode As String = ""
            Dim flgSaved As Boolean = False

            strMediaDB = GetTmpDBPath(strMediaDB)
            ' The password is set before ConnectADO_Access, and GetWS and GetPath set it in the
            ' same order.
            clsGscn5.Password = "YOUR_DB_PASSWORD"
            If clsGscn5.ConnectADO_Access(strMediaDB) = True Then
                ' go to the tblcategorypath table and get the path
                rs = clsGscn5.GetRecordset("select * from tblCategoryPath where categoryguid = '" & Replace(argCatGuid, "'", "''") & "'")
                If Not rs Is Nothing Then
                    If Not rs.EOF Then
                        rs.Fields("basepath").Value = argPath
                        rs.Update()
                        flgSaved = True
                    End If
                End If
                clsGscn5.CloseConnection()
            End If
            If Not flgSaved Then Throw New Exception("No category path row was updated for this category.")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns gisworkspace from the first row of tblGISWorkspace. It returns an empty string when
    ''' the connection fails, the table has no rows, the value is DBNull, or an exception occurs.
    ''' </summary>
    Private Function GetWS() As String
        Dim rs As ADODB.Recordset
        Dim strMediaDB As String

        Try
            strMediaDB = ""
            strMediaDB = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim ws As String = ""

            strMediaDB = GetTmpDBPath(strMediaDB)
            clsGscn5.Password = "YOUR_DB_PASSWORD"
            If clsGscn5.ConnectADO_Access(strMediaDB) = True Then
                ' go to the tblGISWorkspace table and get the workspace
                rs = clsGscn5.GetRecordset("select * from tblGISWorkspace")
                If Not rs Is Nothing Then
                    If Not rs.EOF Then
                        If Not IsDBNull(rs.Fields("gisworkspace").Value) Then
                            ws = rs.Fields("gisworkspace").Value
                        End If
                    End If
                End If
                clsGscn5.CloseConnection()
            End If
            Return ws
        Catch ex As Exception
            GetWS = ""

        End Try
    End Function

    ''' <summary>
    ''' Returns basepath for the category guid from the same database as UpdatePath. A missing row,
    ''' a DBNull value, a failed connection or an error all give an empty string, so the text box is
    ''' simply cleared.
    ''' </summary>
    Private Function GetPath(ByVal argCatGuid As String) As String
        Dim rs As ADODB.Recordset
        Dim strMediaDB As String

        Try
            strMediaDB = ""
            strMediaDB = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"
            Dim clsGscn5 As New dotNetDataConnection5.clsGsConn5
            Dim strPath As String = ""

            strMediaDB = GetTmpDBPath(strMediaDB)
            clsGscn5.Password = "YOUR_DB_PASSWORD"
            If clsGscn5.ConnectADO_Access(strMediaDB) = True Then
                ' go to the tblcategorypath table and get the path
                rs = clsGscn5.GetRecordset("select * from tblCategoryPath where categoryguid = '" & Replace(argCatGuid, "'", "''") & "'")
                If Not rs Is Nothing Then
                    If Not rs.EOF Then
                        If Not IsDBNull(rs.Fields("basepath").Value) Then
                            strPath = rs.Fields("basepath").Value.ToString
                        End If
                    End If
                End If
                clsGscn5.CloseConnection()
            End If
            Return strPath
        Catch ex As Exception
            GetPath = ""

        End Try
    End Function
    ''' <summary>
    ''' Each ListBox2 item is expected to be "name|guid", so "Roads|{guid}" gives the guid as the
    ''' second piece. There is no Try here, so an item without a pipe makes astItems(1) throw.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' get selected item and parse 
        Dim strListItem As String
        Dim astItems() As String
        Dim strName As String
        Dim strGuid As String

        strListItem = ListBox2.SelectedItem
        astItems = strListItem.Split("|"c)
        strGuid = astItems(1)
        strName = astItems(0)
        ' get path using the guid
        txtMediaBasePath.Text = GetPath(strGuid)
        ' The guid is kept in the Tag so that Button2 saves to the category whose path was loaded,
        ' even if the path text is edited afterwards.
        txtMediaBasePath.Tag = strGuid

    End Sub


    ''' <summary>
    ''' Only changes the base path text box. Nothing is stored until Button2 is clicked.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                txtMediaBasePath.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the edited base path for the category last picked in ListBox2. With no category picked
    ''' the Tag is Nothing and the handler exits.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim strGuid As String = ""
            Dim strPath As String = ""
            If txtMediaBasePath.Tag Is Nothing Then Exit Sub
            strGuid = txtMediaBasePath.Tag
            ' A trailing slash is ensured before the path is stored.
            strPath = CheckforSlash(txtMediaBasePath.Text)
            UpdatePath(strGuid, strPath)
            MsgBox("Path saved")

        Catch ex As Exception
            MsgBox("Path not saved: " & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripMenuItemRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRefresh.Click
        ' As in the category path helpers, the path goes to FillToolView through GetTmpDBPath.
        Dim strDB As String = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"

        ' Categories are reloaded first, then TreeView2 is filled from the category database.
        GetCategories()
        m_MapTl.FillToolView(TreeView2, GetTmpDBPath(strDB))

    End Sub

    ''' <summary>
    ''' Progress events from m_MapTl drive the status bar. A value outside the bar's Minimum to
    ''' Maximum range makes ProgressBar throw, and the Catch leaves the bar at its previous value.
    ''' </summary>
    Private Sub m_MapTl_UpdateProgressbar(ByVal argPct As Integer) Handles m_MapTl.UpdateProgressbar
        Try
            ToolStripProgressBar1.Value = argPct

        Catch ex As Exception

        End Try

    End Sub


    Private Sub FlagMissingFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlagMissingFilesToolStripMenuItem.Click
        ' The folder text from cboMediaFolder is passed through GetTmpDBPath with no file name
        ' appended.
        m_MapTl.FlagMissingMediaFiles(TreeView2, GetTmpDBPath(cboMediaFolder.Text))
    End Sub

    Private Sub LoadGrid()

    End Sub
    Private Sub ToolStripButtonLoadGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLoadGrid.Click
        LoadGrid()
    End Sub

    Private Sub LinkLabelGeoSearchHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelGeoSearchHelp.LinkClicked
        ShowHelpTopic("")
    End Sub

    ''' <summary>
    ''' Sets the media source folder and saves it with SaveSetting. It then points m_MediaSourceDB
    ''' at XGMediaSources.mdb in that folder and reloads the sources. This path is kept absolute,
    ''' unlike the other browse handlers, which call CheckforRelativePath.
    ''' </summary>
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Dim fDialog As New FolderBrowserDialog

        Dim dlgResult As DialogResult = fDialog.ShowDialog
        If dlgResult <> Windows.Forms.DialogResult.Cancel Then
            m_MediaSourcePath = fDialog.SelectedPath
            m_MediaSourcePath = CheckforSlash(m_MediaSourcePath)
            SaveSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", m_MediaSourcePath)
            TextBox1.Text = m_MediaSourcePath
            ' Every link handler opens this file, so the setting has to change before GetSources
            ' runs.
            m_MediaSourceDB = m_MediaSourcePath & "XGMediaSources.mdb"

            ' update the media sources to the current settings
            GetSources()
        End If


    End Sub
    ''' <summary>
    ''' Sets the media folder that holds xgimagedb_41.xgd, which the category path helpers and the
    ''' refresh read from cboMediaFolder.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                cboMediaFolder.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub butSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSearch.Click

    End Sub

    ''' <summary>
    ''' Edits the search text in a frmTxtBox dialog. The current text becomes the dialog's caption,
    ''' and the new value is read from its TextBox1 only when Cancel is False.
    ''' </summary>
    Private Sub butLinkSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLinkSearch.Click
        Dim frmInput As New frmTxtBox

        frmInput.Text = txtBoxLinkSearch.Text
        frmInput.ShowDialog()

        If frmInput.Cancel = False Then
            txtBoxLinkSearch.Text = frmInput.TextBox1.Text
        End If

        frmInput.Dispose()
        frmInput = Nothing
    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

    End Sub

    ''' <summary>
    ''' Folder pick for the GsGo output path, stored slash-checked and passed through
    ''' CheckforRelativePath.
    ''' </summary>
    Private Sub butGsGoPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGsGoPath.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                txtGsGo.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Folder pick for the IPS shared path, with the same slash and relative path handling as the
    ''' other folder browses.
    ''' </summary>
    Private Sub butIPSShared_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butIPSShared.Click
        Try

            Dim fDialog As New FolderBrowserDialog
            Dim dlgResult As DialogResult = fDialog.ShowDialog
            If dlgResult <> Windows.Forms.DialogResult.Cancel Then
                txtIPSShared.Text = CheckforRelativePath(CheckforSlash(fDialog.SelectedPath))
            End If
            fDialog.Dispose()
            fDialog = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
