' Holds the tab-panel logic of the media setup form, which edits linked tables, media library
' settings and data source details for the node chosen in TreeView1. TreeView1_NodeMouseClick
' stores the clicked node in TreeView1.Tag, and every tab method and button handler reads its
' selection from there: root nodes are sources, and their children are datasets. Data lives in
' Access databases opened through clsGsConn5, from paths resolved by GetTmpDBPath, and rows are
' read and written through ADO recordsets. Three dirty flags, flgLinkupdate, flgSourceUpdate and
' flgMediaUpdate, are set by TextChanged handlers and cleared after a fill or save, so that a node
' change can warn before unsaved edits are dropped. The media library tree in TreeView2 is built
' by GetCategories, and FillToolView then hangs the linked-file records under it.
Imports ESRI.ArcGIS.CatalogUI
Imports dotNetDataConnection5
Imports IxtaVik.Shared5
Imports XGGeoCodeLib5
Imports System.IO

Partial Public Class frmMediaSetup
    Inherits System.Windows.Forms.Form

#Region "Fields"

#End Region

#Region "LinkShapes Tab"
    ''' <summary>
    ''' Lists the button name of each tbllinkedtables row whose sourceguid equals the node's Name,
    ''' in b_order order, so ListBox1 shows the stored order that UpdateLinkButtonOrder later writes
    ''' back. Clearing flgLinkupdate at the end marks the list as matching the database.
    ''' </summary>
    Private Sub FillLinkTab(ByVal argNode As TreeNode)
        Try
            'first clear the tab
            Dim aGsConn As New clsGsConn5
            Dim rs As ADODB.Recordset
            Dim strSQL As String
            Dim tmpPath As String
            Dim strValue As String

            panInfo.Visible = False
            ListBox1.Items.Clear()

            tmpPath = ""
            strValue = ""

            tmpPath = GetTmpDBPath(m_MediaSourceDB)

            If aGsConn.ConnectADO_Access(tmpPath) = True Then
                ' Single quotes in the node name are doubled so the name stays inside the SQL
                ' literal; for example, O'Hara becomes O''Hara.
                rs = aGsConn.GetRecordset("select * from tbllinkedtables where sourceguid = '" & Replace(argNode.Name, "'", "''") & "' order by b_order")
                If Not rs Is Nothing Then
                    Do Until rs.EOF
                        'add name to list
                        ListBox1.Items.Add(rs.Fields("button").Value)
                        rs.MoveNext()
                    Loop
                End If
                ' The close happens only after a successful connect; when the connect fails, the
                ' list stays empty because it was cleared above.
                aGsConn.CloseConnection()
            End If
            'set up - turf connnection and rs for the main proc
            aGsConn = Nothing
            rs = Nothing
            'turn off flg
            flgLinkupdate = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes each row's 1-based position in ListBox1 back into b_order. For example, a list of
    ''' [Owners, Parcels] stores Owners=1 and Parcels=2, and a row whose button is not in the list
    ''' gets 99, so it sorts after the listed ones on the next FillLinkTab.
    ''' </summary>
    Private Sub UpdateLinkButtonOrder(ByVal argNode As TreeNode)
        Try
            Dim aGsConn As New clsGsConn5
            Dim rs As ADODB.Recordset


            Dim strSQL As String
            Dim slbl As String

            panInfo.Visible = False

            If aGsConn.ConnectADO_Access(GetTmpDBPath(m_MediaSourceDB)) = True Then
                rs = aGsConn.GetRecordset("select * from tbllinkedtables where sourceguid = '" & Replace(argNode.Name, "'", "''") & "' order by b_order")
                If Not rs Is Nothing Then
                    Do Until rs.EOF
                        Dim int_order As Integer
                        slbl = rs.Fields("button").Value
                        ' IndexOf returns -1 when the name is absent; with duplicate names it
                        ' returns the first match, so every row with that name receives the same
                        ' order.
                        int_order = ListBox1.Items.IndexOf(slbl)
                        If int_order >= 0 Then
                            int_order = int_order + 1
                        Else
                            int_order = 99
                        End If
                        rs.Fields("b_order").Value = int_order
                        ' Each row is committed before MoveNext, so the rows already written stay
                        ' saved if a later row raises an error.
                        rs.Update()

                        rs.MoveNext()
                    Loop
                End If
                aGsConn.CloseConnection()
            End If
            'set up - turf connnection and rs for the main proc
            aGsConn = Nothing
            rs = Nothing
            'turn change flag off
            flgLinkupdate = False

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            ' A Yes answer keeps going and loads the panel for the new selection, which replaces
            ' the pending linked-table edit.
            If flgLinkupdate = True Then
                Dim ans As System.Windows.Forms.DialogResult = MsgBox("A change has been made to Linked Tables Info and not updated. If you continue the change will be lost. Do you want to continue?", MsgBoxStyle.YesNo, "Media Manager")
                If ans = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim item As String = ""

            Dim ArcNode As TreeNode = TreeView1.Tag
            panInfo.Visible = False

            If Not ArcNode Is Nothing Then
                ' Root source nodes have no Parent and are skipped here; only a dataset node loads
                ' the panel.
                If ArcNode.Parent Is Nothing Then
                Else
                    item = ListBox1.SelectedItem
                    FillLinkTabPanel(ArcNode, item)
                    ' The flag is reset after FillLinkTabPanel, so the freshly loaded panel starts
                    ' with no pending change.
                    flgLinkupdate = False

                    panInfo.Visible = True
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolStripButtonLinkAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLinkAdd.Click
        Try
            Dim btnName As String = ""
            Dim ArcNode As TreeNode


            ArcNode = TreeView1.Tag
            If Not ArcNode Is Nothing Then
                If ArcNode.Parent Is Nothing Then
                Else
                    ' AddLinkButton receives the dataset node's Name and returns the name that is
                    ' appended to the list; the new item gets a stored position only when
                    ' UpdateLinkButtonOrder runs.
                    btnName = AddLinkButton(ArcNode.Name)
                    ListBox1.Items.Add(btnName)

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "MediaLib Panels"
    ''' <summary>
    ''' Rebuilds TreeView2 from vwCategoryList in the media library database inside the folder shown
    ''' in cboMediaFolder. Each category becomes a root node keyed by category_guid. For each of
    ''' _LINKEDFILE, _URL and _LIBRARY it gets a named container child, and _LINKEDFILE categories
    ''' also get the GetPath text as their first child. FillToolView depends on that layout.
    ''' </summary>
    Private Sub GetCategories()
        Try
            Dim Aval As String = ""
            Aval = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"

            Dim Wval As String = ""
            Wval = txtBoxMediaWS.Text

            Dim adors As ADODB.Recordset
            Dim AGsConn As New clsGsConn5
            Dim strSQL As String = ""
            Dim Anode As TreeNode

            ' The controls are cleared before connecting, so a failed connect leaves them empty
            ' rather than showing the previous folder's categories.
            TreeView2.Nodes.Clear()
            ListBox2.Items.Clear()
            txtMediaBasePath.Text = ""
            txtMediaBasePath.Tag = Nothing

            ' The path built from the folder text goes through GetTmpDBPath, in the same way as
            ' the other database paths in this form.
            Aval = GetTmpDBPath(Aval)

            AGsConn.Password = "YOUR_DB_PASSWORD"

            If AGsConn.ConnectADO_Access(Aval) = True Then
                strSQL = "select * from vwCategoryList"
                adors = AGsConn.GetRecordset(strSQL)
                If Not adors Is Nothing Then
                    'we have a recordset to loop through for the user category tree
                    Do Until adors.EOF
                        With adors.Fields("category")

                            Anode = TreeView2.Nodes.Add(.Value)
                            Anode.Name = adors.Fields("category_guid").Value

                            ' These type comparisons are case-sensitive, while the ListBox2 check
                            ' below uppercases the type first.
                            If adors.Fields("cat_type").Value = "_LINKEDFILE" Then
                                Anode.ImageKey = "linked"
                                Anode.SelectedImageKey = "linked"
                                ' This path text is added first, so it is Nodes(0) of the
                                ' category; FillToolView reads it as the base path of the linked
                                ' files.
                                Anode.Nodes.Add(GetPath(Anode.Name))
                                ' Anode is reassigned to the new container, so the Name and
                                ' ImageKey that follow apply to the child, not to the category
                                ' node.
                                Anode = Anode.Nodes.Add("LinkedFiles")
                                Anode.Name = "LinkedFiles"
                                Anode.ImageKey = "linked"
                            ElseIf adors.Fields("cat_type").Value = "_URL" Then
                                Anode.SelectedImageKey = "web"
                                Anode.ImageKey = "web"
                                Anode = Anode.Nodes.Add("URLs")
                                Anode.Name = "URLs"
                                Anode.ImageKey = "web"
                            ElseIf adors.Fields("cat_type").Value = "_LIBRARY" Then
                                Anode.ImageKey = "library"
                                Anode.SelectedImageKey = "library"
                                Anode = Anode.Nodes.Add("Library")
                                Anode.Name = "Library"
                                Anode.ImageKey = "library"
                            End If

                            ' ListBox2 items use the form "category|guid", for example
                            ' "Photos|{A1}".
                            If adors.Fields("cat_type").Value.ToString.ToUpper = "_LINKEDFILE" Then ListBox2.Items.Add(adors.Fields("category").Value & "|" & adors.Fields("category_guid").Value)


                        End With

                        adors.MoveNext()
                    Loop

                End If
                AGsConn.CloseConnection()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Calls GetCategories first so that the category nodes exist, then reads vwwslinks and adds
    ''' each record as a node keyed by mediaguid under its category's LinkedFiles container. Each
    ''' file node has two children: the full file path and the gislinkid.
    ''' </summary>
    Private Sub FillToolView()
        Try
            GetCategories()

            Dim Aval As String = ""
            Aval = CheckforSlash(cboMediaFolder.Text) & "xgimagedb_41.xgd"
            Dim Wval As String = ""
            Wval = txtBoxMediaWS.Text

            Dim MediaPath As String = ""
            Dim rs As ADODB.Recordset
            Dim AGsConn As New clsGsConn5
            Dim strSQL As String = ""
            Dim tmpPath As String = ""
            Dim Anode As TreeNode
            Dim Bnode As TreeNode

            Aval = GetTmpDBPath(Aval)


            AGsConn.Password = "YOUR_DB_PASSWORD"

            If AGsConn.ConnectADO_Access(Aval) = True Then
                rs = AGsConn.GetRecordset("select * from vwwslinks")
                If Not rs Is Nothing Then
                    'we have a recordset to loop through for the user category tree
                    Do Until rs.EOF
                        ' The lookup is by node Name, which holds category_guid; when no root
                        ' category matches, Nothing is returned and the row is skipped.
                        Anode = TreeView2.Nodes.Item(rs.Fields("category_guid").Value)
                        If Not Anode Is Nothing Then
                            MediaPath = Anode.Nodes(0).Text

                            Anode = Anode.Nodes("LinkedFiles")
                            With rs.Fields("displayname")
                                Bnode = Anode.Nodes.Add(.Value)
                                Bnode.Name = rs.Fields("mediaguid").Value
                                ' The filename is appended directly to the category path; for
                                ' example, C:\Media\ and a.jpg give C:\Media\a.jpg when the path
                                ' ends with a backslash.
                                tmpPath = MediaPath & rs.Fields("filename").Value

                                Bnode.Nodes.Add(tmpPath)
                                Bnode.Nodes.Add(rs.Fields("gislinkid").Value)
                            End With

                        End If
                        rs.MoveNext()
                    Loop


                End If

                AGsConn.CloseConnection()

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Loads the media tab for a dataset node. It fills the field combos from the dataset's layer,
    ''' lists each subfolder of the media source path with xgArcMediaLib\ appended as a folder
    ''' choice, and then loads that dataset's saved row from tblmediadb. It ends with GetCategories,
    ''' so TreeView2 reflects the folder finally shown.
    ''' </summary>
    Private Sub FillMediaTab(ByVal argNode As TreeNode)
        Try
            Dim aClyTool As New clsXGLyTools
            Dim aPath As String
            Dim aGSConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim arPath As String
            Dim tmpPath As String

            tmpPath = ""
            arPath = ""

            tmpPath = GetTmpDBPath(m_MediaSourceDB)
            arPath = GetTmpDBPath(m_MediaSourcePath)
            '----------------------------------------------
            'first populate the media fields combo
            'This is referencing the Layer in XGLayers
            '---------------------------------------------
            cboMediaFields.Items.Clear()

            ' Red marks a dataset whose layer was found, as set by butSourceUpdate_Click; other
            ' nodes leave both field combos empty.
            If argNode.ForeColor = Color.Red Then
                Dim aXGLayer As clsXGLayer = GetXGLayerbyDataset(argNode.Parent.Text, CStr(argNode.Tag))
                If Not aXGLayer Is Nothing Then
                    Dim pLayer As ESRI.ArcGIS.Carto.ILayer = aXGLayer.ARLayer
                    If Not pLayer Is Nothing Then

                        aClyTool.FillCBOwithFields(pLayer, cboMediaFields, False)
                        aClyTool.FillCBOwithFields(pLayer, cboLinkShpField, False)
                    End If
                End If
            End If
            '-------------------------------------
            'Fill Image Dir
            '-------------------------------------
            Dim arFolders As String() = Directory.GetDirectories(arPath.TrimEnd("\"c))
            cboMediaFolder.Items.Clear()
            For Each sFolder As String In arFolders

                sFolder = CheckforRelativePath(sFolder)
                cboMediaFolder.Items.Add(CheckforSlash(sFolder) & "xgArcMediaLib\")

            Next sFolder



            '------------------------------------
            'populate settings panel.
            'This is referencing the MediaDB
            '------------------------------------
            If aGSConn.ConnectADO_Access(tmpPath) = True Then
                rs = aGSConn.GetRecordset("select * from tblmediadb where sourceguid = '" & Replace(argNode.Parent.Name, "'", "''") & "'")
                If Not rs Is Nothing Then
                    Do Until rs.EOF
                        ' The rows are filtered on featureclass in this loop, without regard to
                        ' case, rather than in the SQL; other datasets of the same source are
                        ' skipped.
                        If rs.Fields("featureclass").Value.ToString.ToUpper = argNode.Tag.ToString.ToUpper Then
                            txtBoxMediaWS.Text = rs.Fields("mediaws").Value
                            cboMediaFields.Text = rs.Fields("mediafield").Value
                            ' Setting the folder text raises cboMediaFolder_TextChanged, which
                            ' puts GetWS() into txtBoxMediaWS, so the workspace shown afterwards
                            ' comes from GetWS rather than from the mediaws column read just
                            ' above.
                            cboMediaFolder.Text = rs.Fields("mediadb").Value
                            ' A folder value that starts with UNK, or is empty, is replaced by
                            ' m_MediaDefaultFolder plus xgArcMediaLib\ and saved to the row at
                            ' once.
                            If cboMediaFolder.Text.ToUpper.StartsWith("UNK") Or cboMediaFolder.Text = "" Then
                                cboMediaFolder.Text = CheckforRelativePath(CheckforSlash(m_MediaDefaultFolder)) & "xgArcMediaLib\"
                                rs.Fields("mediadb").Value = cboMediaFolder.Text
                                rs.Update()
                            End If

                        End If
                        rs.MoveNext()
                    Loop
                End If
                aGSConn.CloseConnection()
            End If

            aGSConn = Nothing
            rs = Nothing
            ' The flag is cleared only after all the assignments above, whose TextChanged handlers
            ' set it, so the loaded values do not count as edits.
            flgMediaUpdate = False

            GetCategories()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Derives the dataset's media folder as the dataset name followed by the GUID in parentheses,
    ''' under the media source path; for example, Parcels and {12} give ...\Parcels({12}). That path
    ''' becomes m_MediaDefaultFolder even when the folder already exists. A missing folder is copied
    ''' from _MediaTemplate and then stamped.
    ''' </summary>
    Private Sub CheckforMediaFolder(ByVal argGUID As String, ByVal argDataSet As String)

        Try

            Dim aMediaPath As String = ""
            Dim arPath As String

            arPath = GetTmpDBPath(m_MediaSourcePath)
            arPath = CheckforSlash(arPath)
            aMediaPath = arPath & argDataSet & "(" & argGUID & ")"
            m_MediaDefaultFolder = aMediaPath
            If Directory.Exists(aMediaPath) Then
            Else
                My.Computer.FileSystem.CopyDirectory(arPath & "_MediaTemplate", aMediaPath)

                ' The stamp runs only after the copy succeeds; when the copy fails, the Catch
                ' skips it.
                UpdateMediaDBwithSource(aMediaPath, argGUID, argDataSet)
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Upserts the ARCSOURCE setting in the folder's xgarcmedialib\xgimagedb_41.XGD. A new row is
    ''' added when none exists; otherwise only the first matching row is overwritten. The value
    ''' stored is dataset|guid|time, for example Parcels|{12}| followed by the current time in the
    ''' current culture's format.
    ''' </summary>
    Private Sub UpdateMediaDBwithSource(ByVal argFolder As String, ByVal argGUID As String, ByVal argDataSet As String)
        Try
            Dim aGSConn As New dotNetDataConnection5.clsGsConn5
            Dim rs As ADODB.Recordset
            Dim tmpPath As String

            tmpPath = ""
            tmpPath = CheckforSlash(argFolder)

            tmpPath = tmpPath & "xgarcmedialib\xgimagedb_41.XGD"
            aGSConn.Password = "YOUR_DB_PASSWORD"

            If aGSConn.ConnectADO_Access(tmpPath) = True Then
                rs = aGSConn.GetRecordset("select * from tblsettingsxg where option1 = 'ARCSOURCE'")
                If Not rs Is Nothing Then

                    If rs.EOF Then
                        rs.AddNew()
                    End If
                    rs.Fields("option1").Value = "ARCSOURCE"
                    rs.Fields("value").Value = argDataSet & "|" & argGUID & "|" & DateTime.Now.ToString
                    rs.Update()
                End If
                aGSConn.CloseConnection()
            End If

            aGSConn = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the three media controls into each tblmediadb row of the parent source whose
    ''' featureclass matches the node's Tag, without regard to case. When a root node is selected,
    ''' ArcNode.Parent is Nothing, and the resulting error reaches the Catch, which shows the
    ''' not-saved message.
    ''' </summary>
    Private Sub butMediaUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMediaUpdate.Click
        Try
            Dim rs As ADODB.Recordset
            Dim aGsConn As New clsGsConn5
            Dim tmpPath As String = ""
            Dim sSQL As String = ""
            Dim ArcNode As TreeNode

            tmpPath = GetTmpDBPath(m_MediaSourceDB)


            ArcNode = TreeView1.Tag

            If Not ArcNode Is Nothing Then

                If aGsConn.ConnectADO_Access(tmpPath) = True Then
                    rs = aGsConn.GetRecordset("select * from tblmediadb where sourceguid = '" & Replace(ArcNode.Parent.Name, "'", "''") & "'")
                    If Not rs Is Nothing Then
                        Do Until rs.EOF
                            If rs.Fields("featureclass").Value.ToString.ToUpper = ArcNode.Tag.ToUpper Then
                                rs.Fields("mediadb").Value = cboMediaFolder.Text
                                rs.Fields("mediaws").Value = txtBoxMediaWS.Text
                                rs.Fields("mediafield").Value = cboMediaFields.Text
                                rs.Update()
                            End If
                            rs.MoveNext()
                        Loop


                    End If

                    aGsConn.CloseConnection()
                    ' The flag is cleared only after a successful save; after a failed connect it
                    ' stays set, so the next node change still warns.
                    flgMediaUpdate = False
                Else
                    MsgBox("The media settings were not saved.", MsgBoxStyle.OkOnly, "Media Manager")
                End If

            End If

            aGsConn = Nothing
            rs = Nothing

        Catch ex As Exception
            MsgBox("The media settings were not saved. " & ex.Message, MsgBoxStyle.OkOnly, "Media Manager")
        End Try

    End Sub

    ''' <summary>
    ''' A folder change marks the media tab as edited, drops the ListBox2 entries of the previous
    ''' library and takes a new workspace value from GetWS().
    ''' </summary>
    Private Sub cboMediaFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMediaFolder.TextChanged
        flgMediaUpdate = True
        ListBox2.Items.Clear()
        txtBoxMediaWS.Text = GetWS()

    End Sub
    Private Sub txtBoxMediaWS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxMediaWS.TextChanged
        flgMediaUpdate = True
    End Sub
    Private Sub cboMediaFields_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMediaFields.TextChanged
        flgMediaUpdate = True
    End Sub
    Private Sub cboMediaType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMediaType.TextChanged
        flgMediaUpdate = True
    End Sub

#End Region

#Region "Source Panels"
    ''' <summary>
    ''' The parent source node carries the source type in Tag, its ID in Name and its path in Text,
    ''' and the dataset node's Tag holds the dataset name. Image index 4 marks a dataset with a
    ''' found layer, and index 3 marks one without. The GsGo paths are looked up by the node's Name,
    ''' with the keys GSGO and IPSSHARED.
    ''' </summary>
    Private Sub FillSourceTab(ByVal argNode As TreeNode)
        'Load Source Panel
        Try
            If argNode.ForeColor = Color.Red Then
                labSourceFound.ImageIndex = 4
            Else
                labSourceFound.ImageIndex = 3
            End If


            txtBoxSourceType.Text = argNode.Parent.Tag
            txtBoxSourceID.Text = argNode.Parent.Name
            txtBoxSourcePath.Text = argNode.Parent.Text
            txtBoxSourceDataset.Text = argNode.Tag

            txtBoxImagePath.Text = GetImagePath(argNode.Parent.Name, argNode.Tag)

            txtSearch.Text = GetSearchString(argNode.Name)
            txtGsGo.Text = GetGsGoPath(argNode.Name, "GSGO")
            txtIPSShared.Text = GetGsGoPath(argNode.Name, "IPSSHARED")

            flgSourceUpdate = False
        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------
    ' Update Datasource
    '-----------------------------------
    Private Sub butSourceUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSourceUpdate.Click
        ' Saves the source with its path trimmed of a trailing backslash, for example C:\Data\ to
        ' C:\Data, and then saves the dataset and its image path. GsGo paths are written only when
        ' the box is not empty, so a cleared box leaves the stored value unchanged. The tree node
        ' is then renamed and colored.
        Try
            Dim strfound As Boolean = False
            Dim ArcNode As TreeNode

            'Update File
            UpdateDatasource(txtBoxSourceID.Text, txtBoxSourcePath.Text.TrimEnd("\"c), txtBoxSourceType.Text)
            UpdateDataSet(txtBoxSourceID.Text, txtBoxSourceDataset.Text, txtBoxImagePath.Text)


            'check if dataset exists - does not check type. 
            Dim aXGlayer As clsXGLayer
            aXGlayer = GetXGLayerbyDataset(txtBoxSourcePath.Text, txtBoxSourceDataset.Text)

            ArcNode = TreeView1.Tag

            If txtGsGo.Text <> "" Then UpdateGsGoPath(ArcNode.Name, txtGsGo.Text, "GSGO")
            If txtIPSShared.Text <> "" Then UpdateGsGoPath(ArcNode.Name, txtIPSShared.Text, "IPSSHARED")

            'update Datasource Teeview
            If Not ArcNode Is Nothing Then

                ' No layer was found for this path and dataset, so the node turns black; red below
                ' marks a found layer, which FillMediaTab and FillSourceTab both read.
                If aXGlayer Is Nothing Then
                    strfound = False
                    ArcNode.Text = txtBoxSourceDataset.Text
                    ArcNode.Tag = txtBoxSourceDataset.Text
                    ArcNode.ForeColor = Color.Black
                    ArcNode.Parent.Text = txtBoxSourcePath.Text
                Else
                    strfound = True
                    ArcNode.Text = txtBoxSourceDataset.Text
                    ArcNode.Tag = txtBoxSourceDataset.Text
                    ArcNode.ForeColor = Color.Red
                    ArcNode.Parent.Text = txtBoxSourcePath.Text
                End If

            End If


            flgSourceUpdate = False

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only the path and image path boxes set the source flag; edits to the other source boxes do
    ''' not mark the tab as changed.
    ''' </summary>
    Private Sub txtBoxSourcePath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxSourcePath.TextChanged
        flgSourceUpdate = True
    End Sub
    Private Sub txtBoxImagePath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxImagePath.TextChanged
        flgSourceUpdate = True
    End Sub
#End Region

#Region "Toolstrip"

#Region "Node Selected"
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' The three prompts run in order: linked, source, media. A No to any of them leaves before
        ' anything changes, so the old node and its flags stay intact.
        If flgLinkupdate Then
            Dim ans As System.Windows.Forms.DialogResult = MsgBox("A change has been made to Linked Tables Tab and not updated. If you continue the change will be lost. Do you want to continue?", MsgBoxStyle.YesNo, "Media Manager")
            If ans = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        If flgSourceUpdate Then
            Dim ans As System.Windows.Forms.DialogResult = MsgBox("A change has been made to the Source Tab and not updated. If you continue the change will be lost. Do you want to continue?", MsgBoxStyle.YesNo, "Media Manager")
            If ans = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        If flgMediaUpdate Then
            Dim ans As System.Windows.Forms.DialogResult = MsgBox("A change has been made to the Media Tab and not updated. If you continue the change will be lost. Do you want to continue?", MsgBoxStyle.YesNo, "Media Manager")
            If ans = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ToolStripStatusLabelDS.Text = "DS:"
        ToolStripStatusLabelSRC.Text = "SRC:"

        TabControl1.Visible = False
        'flg form update
        flgLinkupdate = False
        flgMediaUpdate = False
        flgSourceUpdate = False

        '    set tag to node
        TreeView1.Tag = e.Node


        If e.Node Is Nothing Then
        Else
            ' A node without children is treated as a dataset and labeled from its Tag and its
            ' parent's text; a node with children is a source.
            If e.Node.Nodes.Count = 0 Then
                'this is a dataset
                ToolStripStatusLabelDS.Text = "DS: " & e.Node.Tag
                ToolStripStatusLabelSRC.Text = "SRC: " & e.Node.Parent.Text
            Else
                'this is a sourec
                ToolStripStatusLabelDS.Text = "DS: "
                ToolStripStatusLabelSRC.Text = "SRC: " & e.Node.Text
            End If

            GetSourceSettings()
        End If

    End Sub
#End Region

#Region "BUTTONS"
    ''' <summary>
    ''' Deletes the stored data for the selected node, then removes the node from the tree. When a
    ''' dataset is the only child of its source, the whole source node goes; for example, a source
    ''' holding one dataset disappears entirely. Clearing the Tag and hiding the tabs keeps later
    ''' handlers from reaching the removed node.
    ''' </summary>
    Private Sub ToolStripButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDelete.Click
        Try
            If TreeView1.Tag Is Nothing Then
            Else
                Dim curNode As TreeNode = DirectCast(TreeView1.Tag, TreeNode)
                DeleteSource(curNode)
                If curNode.Parent Is Nothing Then
                    TreeView1.Nodes.Remove(curNode)
                Else
                    'If Node is last on list on datasets then delete source.
                    If curNode.Parent.Nodes.Count = 1 Then
                        TreeView1.Nodes.Remove(curNode.Parent)
                    Else
                        TreeView1.Nodes.Remove(curNode)
                    End If
                End If
                TreeView1.Tag = Nothing
                TabControl1.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

End Class
