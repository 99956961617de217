' Keeps a TreeView in step with an Access database whose path comes from
' GetTmpDBPath(m_MediaSourceDB). Rows of tbldatasources become root nodes and rows of tblmediadb
' become child nodes under their source. Each helper opens its own clsGsConn5 connection, runs its
' query or update, and closes it, so no connection is shared between calls. Node Name holds a
' row's GUID, and Tag holds the source type on roots or the bare feature class name on children;
' the lookup, update and delete helpers all depend on that convention. Per-node values are stored
' as name/value pairs in tblsettings.
Imports ESRI.ArcGIS.Carto
Imports System.IO
Imports dotNetDataConnection5
Imports IxtaVik.Shared5

Partial Public Class frmMediaSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole tree in two passes: first every data source as a root keyed by idguid,
    ''' then every tblmediadb row attached to the root whose key equals its sourceguid. The order
    ''' matters because the second pass finds parents by key, so the roots must already exist. Any
    ''' exception is swallowed, which leaves the tree as far as it had been built.
    ''' </summary>
    Private Sub GetSources()
        Try
            Dim tmprs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim srcNode As TreeNode
            Dim mtchNode As TreeNode
            Dim srcPath As String
            Dim tmpDb As String
            Dim tmpLayer As clsXGLayer

            ds = Nothing
            tmprs = Nothing
            srcNode = Nothing
            mtchNode = Nothing

            ' With the tree emptied no node is selected, so the tabs are hidden and the status
            ' labels reset until a leaf is chosen again.
            TreeView1.Nodes.Clear()

            ToolStripStatusLabelDS.Text = "DS:"
            ToolStripStatusLabelSRC.Text = "SRC:"
            TabControl1.Visible = False

            tmpDb = ""
            srcPath = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            ' When the database file is missing, the tree stays empty but the flags are still
            ' reset below.
            If IO.File.Exists(tmpDb) = True Then
                ds = New clsGsConn5

                If ds.ConnectADO_Access(tmpDb) = True Then
                    tmprs = ds.GetRecordset("select * from tbldatasources")
                    If tmprs Is Nothing = False Then
                        While tmprs.EOF = False
                            srcPath = tmprs.Fields("datasourcepath").Value
                            srcNode = TreeView1.Nodes.Add(srcPath)
                            ' Setting Name to idguid is what lets the second pass find this root
                            ' through Nodes.Item(key).
                            srcNode.Name = tmprs.Fields("idguid").Value
                            srcNode.Tag = tmprs.Fields("datasourcetype").Value
                            tmprs.MoveNext()
                        End While
                    End If

                    tmprs = ds.GetRecordset("select * from tblmediadb")

                    If tmprs Is Nothing = False Then
                        While tmprs.EOF = False
                            ' Nodes.Item with a string searches only root-level nodes by Name and
                            ' gives Nothing when no key matches, so media rows whose source row is
                            ' gone are skipped.
                            srcNode = TreeView1.Nodes.Item(tmprs.Fields("sourceguid").Value)
                            If srcNode Is Nothing = False Then
                                mtchNode = srcNode.Nodes.Add(tmprs.Fields("featureclass").Value)
                                mtchNode.Name = tmprs.Fields("featureguid").Value
                                mtchNode.Tag = tmprs.Fields("featureclass").Value
                                mtchNode.ImageIndex = 0
                                ' A child whose source path and feature class match a configured
                                ' layer is drawn red with the layer name appended, e.g. "Roads"
                                ' becomes "Roads(RoadLayer)". Tag keeps the bare "Roads", so later
                                ' comparisons never see the suffix.
                                tmpLayer = GetXGLayerbyDataset(srcNode.Text, mtchNode.Tag)
                                If tmpLayer Is Nothing = False Then
                                    mtchNode.Text = mtchNode.Text & "(" & tmpLayer.XGLayerName & ")"
                                    mtchNode.ForeColor = Color.Red
                                End If
                                ' Called once per child, using the parent's GUID and the bare
                                ' feature class name.
                                CheckforMediaFolder(srcNode.Name, mtchNode.Tag)
                            End If
                            tmprs.MoveNext()
                        End While
                    End If
                    ds.CloseConnection()
                End If
            End If

            ds = Nothing
            tmprs = Nothing

            ' The three update flags are cleared after a reload, so the freshly loaded state
            ' starts with all of them False.
            flgLinkupdate = False
            flgMediaUpdate = False
            flgSourceUpdate = False

            TreeView1.ExpandAll()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lists the focus map's feature layers in a sorted dialog, looks up the chosen layer's
    ''' settings, and adds its dataset to the tree and database. It reuses an existing root whose
    ''' text equals the layer's WorkspacePath ignoring case, and otherwise creates a new root and
    ''' source row.
    ''' </summary>
    Private Sub ToolStripButtonAdd_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles ToolStripButtonAdd.Click

        Try
            Dim mtchNode As TreeNode
            Dim tmpEnum As IEnumLayer
            Dim tmpName As String
            Dim tmpLayer As ILayer
            Dim tmpGIS As clsXGLyTools
            Dim srcNode As TreeNode
            Dim flgMatch As Boolean
            Dim tmpXgLayer As clsXGLayer
            Dim tmpGUID As String
            Dim addLayers As New frmList
            Dim tmpNode As TreeNode

            tmpGIS = New clsXGLyTools
            flgMatch = False
            tmpGUID = ""

            tmpEnum = tmpGIS.GetFeatureLayers(My.ArcMap.Document.FocusMap)
            tmpLayer = tmpEnum.Next

            addLayers.ListBox1.Sorted = True

            ' IEnumLayer.Next returns Nothing after the last layer, which ends the loop.
            While Not tmpLayer Is Nothing
                addLayers.ListBox1.Items.Add(tmpLayer.Name)
                tmpLayer = tmpEnum.Next
            End While

            addLayers.ShowDialog()

            ' Nothing is added when the dialog reports Cancel.
            If addLayers.Cancel = False Then
                tmpXgLayer = g_XGSettings.GetXGLayerbyName(addLayers.ListBox1.SelectedItem)
                If tmpXgLayer Is Nothing = True Then
                    MsgBox("Could not find selected layer settings.")

                Else
                    ' flgMatch is shared by every root in this loop. Once any root matches the
                    ' workspace it stays True, so later roots with the same path add no second
                    ' child, and the test after the loop knows a root was found. Example: roots
                    ' "C:\A" and "C:\B" with a layer on "c:\b" for dataset "Roads": the first root
                    ' is passed over, the second gets the Roads child, and no new root is created.
                    For Each srcNode In TreeView1.Nodes
                        If srcNode.Text.ToUpper = tmpXgLayer.WorkspacePath.ToUpper Then
                            For Each mtchNode In srcNode.Nodes
                                ' Compares against Tag, the bare dataset name, so the red
                                ' "(layer)" suffix in Text does not hide a duplicate.
                                If mtchNode.Tag.ToString.ToUpper = tmpXgLayer.DataSetName.ToUpper Then
                                    flgMatch = True
                                End If
                            Next
                            If flgMatch = False Then
                                tmpNode = srcNode.Nodes.Add(tmpXgLayer.DataSetName & "(" & tmpXgLayer.XGLayerName & ")")
                                tmpNode.Tag = tmpXgLayer.DataSetName
                                tmpNode.ForeColor = Color.Red
                                tmpNode.ImageIndex = 0
                                ' The GUID returned from the inserted tblmediadb row becomes the
                                ' node Name, which later lookups and deletes use.
                                tmpGUID = AddDataSet(srcNode.Name, tmpXgLayer.DataSetName)
                                tmpNode.Name = tmpGUID

                                srcNode.Expand()

                            End If
                            flgMatch = True
                        End If
                    Next

                    If flgMatch = False Then
                        ' No root matched, so a new source is created and the same fresh GUID
                        ' serves as both node Name and idguid.
                        tmpNode = TreeView1.Nodes.Add(tmpXgLayer.WorkspacePath)
                        tmpNode.Name = Guid.NewGuid.ToString
                        tmpNode.Tag = tmpXgLayer.XGDataSourceType

                        ' The source row is written before the dataset row, so the tblmediadb row
                        ' added next refers to a sourceguid that already exists in tbldatasources,
                        ' as GetSources needs in order to show it.
                        AddDatasource(tmpNode.Name, tmpNode.Text, tmpNode.Tag)

                        mtchNode = tmpNode.Nodes.Add(tmpXgLayer.DataSetName & "(" & tmpXgLayer.XGLayerName & ")")
                        mtchNode.Tag = tmpXgLayer.DataSetName
                        mtchNode.ForeColor = Color.Red
                        mtchNode.ImageIndex = 0

                        tmpGUID = AddDataSet(tmpNode.Name, mtchNode.Tag)
                        mtchNode.Name = tmpGUID

                        tmpNode.Expand()
                    End If

                End If

            End If

            ' The dialog is released only on the normal path; an exception skips this step.
            addLayers.Dispose()
            addLayers = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the imagepath of the tblmediadb row under the given source whose featureclass equals
    ''' argDataSet ignoring case. When several rows match, the last one read wins. The result is
    ''' Nothing when no row matches, the connection fails or an exception occurs.
    ''' </summary>
    Private Function GetImagePath(ByVal argGuid As String, _
    ByVal argDataSet As String) As String
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpPath As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpPath = Nothing

            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                ' Single quotes in the value are doubled, so a value like a'b is sent as 'a''b'
                ' and stays inside the SQL literal.
                sqlstring = "select * from tblmediadb where SOURCEGUID = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    While tmpRs.EOF = False
                        If tmpRs.Fields("featureclass").Value.ToString.ToUpper = argDataSet.ToUpper Then
                            tmpPath = tmpRs.Fields("imagepath").Value
                        End If
                        tmpRs.MoveNext()
                    End While
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            Return tmpPath

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Reads the first settingvalue stored under the setting name argGuid. UpdateDataSet writes
    ''' that value from txtSearch.Text, keyed by the selected node's Name. The result is Nothing
    ''' when no row exists or on error.
    ''' </summary>
    Private Function GetSearchString(ByVal argGuid As String) As String
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpSearch As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpSearch = Nothing

            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tblsettings where Settingname = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then

                    If tmpRs.EOF = False Then
                        tmpSearch = tmpRs.Fields("settingvalue").Value
                    End If
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            Return tmpSearch
        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Returns the datasourcetype of the first tbldatasources row with this idguid. When no row
    ''' matches, reading a field at EOF raises an ADO error and the Catch returns Nothing.
    ''' </summary>
    Private Function GetSourceType(ByVal argGuid As String) As String
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpType As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpType = Nothing

            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tbldatasources where IDGUID = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    tmpType = tmpRs.Fields("datasourcetype").Value
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            Return tmpType
        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Writes argImagePath, normalised by CheckforSlash, to every tblmediadb row of the source
    ''' whose featureclass matches argDataset ignoring case. It then stores txtSearch.Text in
    ''' tblsettings under the Name of the node held in TreeView1.Tag, the same node
    ''' GetSourceSettings reads. Both writes share one connection.
    ''' </summary>
    Private Sub UpdateDataSet(ByVal argGuid As String, _
    ByVal argDataset As String, ByVal argImagePath As String)
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpNode As TreeNode
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tblmediadb where sourceguid = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    While tmpRs.EOF = False
                        If tmpRs.Fields("featureclass").Value.ToString.ToUpper = argDataset.ToUpper Then
                            tmpRs.Fields("sourceguid").Value = argGuid
                            tmpRs.Fields("featureclass").Value = argDataset
                            tmpRs.Fields("imagepath").Value = CheckforSlash(argImagePath)
                            tmpRs.Update()
                        End If
                        tmpRs.MoveNext()
                    End While

                    ' Runs once after the loop, even if no row matched.
                    CheckforMediaFolder(argGuid, argDataset)
                End If

                ' TreeView1.Tag is read as the current node; when it is Nothing, the search text
                ' is not saved.
                tmpNode = TreeView1.Tag

                If tmpNode Is Nothing = False Then
                    sqlstring = "select * from tblsettings where Settingname = " & Chr(39) & Replace(tmpNode.Name, "'", "''") & Chr(39)
                    tmpRs = ds.GetRecordset(sqlstring)
                    If tmpRs Is Nothing = False Then
                        ' Works as an upsert: a row is added only when the setting does not exist
                        ' yet, otherwise the first existing row is overwritten.
                        If tmpRs.EOF = True Then
                            tmpRs.AddNew()
                        End If
                        tmpRs.Fields("settingname").Value = tmpNode.Name
                        tmpRs.Fields("settingvalue").Value = txtSearch.Text
                        tmpRs.Update()
                    End If

                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a tblmediadb row linking argDataset to source argGuid under a new featureguid and
    ''' returns that GUID. The GUID is created before connecting, so it is returned even when the
    ''' database cannot be opened; "" comes back only when an exception is raised.
    ''' </summary>
    Private Function AddDataSet(ByVal argGuid As String, _
    ByVal argDataset As String) As String
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpGuid As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpGuid = Guid.NewGuid.ToString
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tblmediadb"
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    tmpRs.AddNew()
                    tmpRs.Fields("sourceguid").Value = argGuid
                    tmpRs.Fields("featureguid").Value = tmpGuid
                    tmpRs.Fields("featureclass").Value = argDataset
                    tmpRs.Update()

                    CheckforMediaFolder(argGuid, argDataset)

                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            Return tmpGuid
        Catch ex As Exception
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Overwrites path and type on the first tbldatasources row with this idguid; the idguid itself
    ''' is rewritten with the same value.
    ''' </summary>
    Private Sub UpdateDatasource(ByVal argGuid As String, _
    ByVal argSource As String, ByVal argType As String)
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tbldatasources where IDGUID = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    tmpRs.Fields("idguid").Value = argGuid
                    tmpRs.Fields("datasourcepath").Value = argSource
                    tmpRs.Fields("datasourcetype").Value = argType
                    tmpRs.Update()
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up tblsettings under the key argType &amp; ":" &amp; argGuid, e.g. type "SHP" and GUID
    ''' "abc" give "SHP:abc". Unlike the other getters it returns "" rather than Nothing when the
    ''' row is missing or an error occurs, because the result variable is declared and initialised
    ''' outside the Try.
    ''' </summary>
    Private Function GetGsGoPath(ByVal argGuid As String, _
    ByVal argType As String) As String

        Dim tmpGsGo As String = ""

        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpSettingname As String
            Dim tmpDb As String
            Dim tmpInt As String
            Dim tmpFlag As Boolean

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)
            tmpFlag = True

            tmpSettingname = argType & ":" & argGuid

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tblsettings where settingname = " & Chr(39) & Replace(tmpSettingname, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    If tmpRs.EOF = False Then
                        tmpGsGo = tmpRs.Fields("settingvalue").Value
                    End If
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try

        Return tmpGsGo

    End Function

    ''' <summary>
    ''' Upserts the value for the same composite key GetGsGoPath reads, adding a row only when none
    ''' exists.
    ''' </summary>
    Private Sub UpdateGsGoPath(ByVal argGuid As String, ByVal argPath As String, _
    ByVal argType As String)
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpSettingname As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""
            Dim tmpGsGo As Boolean

            tmpDb = GetTmpDBPath(m_MediaSourceDB)
            tmpGsGo = True

            tmpSettingname = argType & ":" & argGuid

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tblsettings where settingname = " & Chr(39) & Replace(tmpSettingname, "'", "''") & Chr(39)
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    If tmpRs.EOF = True Then
                        tmpRs.AddNew()
                    End If
                    tmpRs.Fields("settingname").Value = tmpSettingname
                    tmpRs.Fields("settingvalue").Value = argPath
                    tmpRs.Update()
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes database rows for a node but does not remove the node from the tree. A root removes
    ''' its source row and every media row under its GUID. A child removes one tblmediadb row under
    ''' its parent's GUID whose featureclass equals the node's Tag ignoring case.
    ''' </summary>
    Private Sub DeleteSource(ByVal argNode As TreeNode)
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpFeatureclass As String
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                If argNode.Parent Is Nothing = True Then
                    ds.RunQuery("delete * from tbldatasources where idguid = " & Chr(39) & Replace(argNode.Name, "'", "''") & Chr(39))
                    ds.RunQuery("delete * from tblmediadb where sourceguid = " & Chr(39) & Replace(argNode.Name, "'", "''") & Chr(39))
                    ds.CloseConnection()
                Else
                    sqlstring = "select * from tblmediadb where sourceguid = " & Chr(39) & Replace(argNode.Parent.Name, "'", "''") & Chr(39)
                    tmpRs = ds.GetRecordset(sqlstring)
                    If tmpRs Is Nothing = False Then
                        While tmpRs.EOF = False
                            If tmpRs.Fields("featureclass").Value.ToString.ToUpper = argNode.Tag.ToString.ToUpper Then
                                ' Delete followed by Update commits the removal, and the jump
                                ' after it leaves the loop, so at most one matching row is
                                ' deleted.
                                tmpRs.Delete()
                                tmpRs.Update()
                                GoTo nextcheck
                            End If
                            tmpRs.MoveNext()
                        End While
                    End If
nextcheck:
                    ' The node being deleted is still in its parent's collection, so a count of 1
                    ' means it is the last child, and the parent's source row is removed with it.
                    If argNode.Parent.Nodes.Count = 1 Then
                        ds.RunQuery("delete * from tbldatasources where idguid = " & Chr(39) & Replace(argNode.Parent.Name, "'", "''") & Chr(39))
                    End If
                    ds.CloseConnection()

                End If
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends one tbldatasources row. The caller supplies the GUID, as ToolStripButtonAdd_Click
    ''' does with a freshly generated one.
    ''' </summary>
    Private Sub AddDatasource(ByVal argGuid As String, _
    ByVal argSource As String, ByVal argType As String)

        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tbldatasources"
                tmpRs = ds.GetRecordset(sqlstring)

                If tmpRs Is Nothing = False Then
                    tmpRs.AddNew()
                    tmpRs.Fields("idguid").Value = argGuid
                    tmpRs.Fields("datasourcepath").Value = argSource
                    tmpRs.Fields("datasourcetype").Value = argType
                    tmpRs.Update()
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows and fills the three tabs only for a leaf child node, meaning one with a parent and no
    ''' children of its own, taken from TreeView1.Tag. For roots the tab visibility is left
    ''' unchanged. With no node it exits before the flags are reset.
    ''' </summary>
    Private Sub GetSourceSettings()
        Try
            Dim srcNode As TreeNode

            srcNode = TreeView1.Tag

            If srcNode Is Nothing = True Then
                Exit Sub
            Else
                If srcNode.Nodes.Count = 0 AndAlso srcNode.Parent Is Nothing = False Then
                    CheckforMediaFolder(srcNode.Parent.Name, srcNode.Tag)

                    TabControl1.Visible = True

                    FillSourceTab(srcNode)
                    FillMediaTab(srcNode)
                    FillLinkTab(srcNode)
                End If
            End If

            ' The flags are cleared after the fill calls, so the tabs start with all three update
            ' flags False.
            flgLinkupdate = False
            flgMediaUpdate = False
            flgSourceUpdate = False

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Appends a link button for a source with the next b_order: the last order plus one, or 1 when
    ''' none exist. For example, orders 1, 2 and 5 give 6 and the label "New Button6", which is
    ''' returned. If the database cannot be opened, "New Button1" is still returned; "" comes back
    ''' only on an exception.
    ''' </summary>
    Private Function AddLinkButton(ByVal argGuid As String) As String
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim ds As clsGsConn5
            Dim tmpOrder As Integer
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            tmpOrder = 1
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tbllinkedtables where sourceguid = " & Chr(39) & Replace(argGuid, "'", "''") & Chr(39) _
                & " order by b_order"
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    If tmpRs.EOF = False Then
                        ' MoveLast gives the highest order only because the query sorts by
                        ' b_order.
                        tmpRs.MoveLast()
                        tmpOrder = tmpRs.Fields("b_order").Value
                        tmpOrder += 1
                    End If

                    tmpRs.AddNew()
                    tmpRs.Fields("sourceguid").Value = argGuid
                    tmpRs.Fields("button").Value = "New Button" & tmpOrder.ToString
                    tmpRs.Fields("b_order").Value = tmpOrder
                    tmpRs.Update()
                End If

                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            Return "New Button" & tmpOrder.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Clears the link combo lists, then loads the first tbllinkedtables row of the source whose
    ''' button text equals argName ignoring case into the link controls. The connection variable is
    ''' declared outside the Try so the Catch can still close it.
    ''' </summary>
    Private Sub FillLinkTabPanel(ByVal argNode As TreeNode, ByVal argName As String)
        Dim ds As clsGsConn5 = Nothing
        Try
            Dim sqlstring As String
            Dim tmpRs As ADODB.Recordset
            Dim tmpDb As String
            Dim tmpInt As String

            ds = New clsGsConn5
            cboLinkFieldName.Items.Clear()
            cboLinkTable.Items.Clear()
            cboDefLinkField.Items.Clear()
            ' Only the text of this combo is cleared; its items are kept.
            cboLinkShpField.Text = ""
            tmpDb = ""
            tmpInt = ""

            tmpDb = GetTmpDBPath(m_MediaSourceDB)

            If ds.ConnectADO_Access(tmpDb) = True Then
                sqlstring = "select * from tbllinkedtables where sourceguid = " & Chr(39) & Replace(argNode.Name, "'", "''") & Chr(39) _
                & " order by b_order"
                tmpRs = ds.GetRecordset(sqlstring)
                If tmpRs Is Nothing = False Then
                    While tmpRs.EOF = False
                        If tmpRs.Fields("button").Value.ToString.ToUpper = argName.ToUpper Then
                            txtBoxLinkDS.Text = tmpRs.Fields("rel_database").Value
                            txtBoxLinkName.Text = argName
                            txtBoxLinkName.Tag = argName
                            txtBoxLinkImage.Text = tmpRs.Fields("image_path").Value
                            ' The three check boxes take their state straight from the stored flag
                            ' fields.
                            CheckBox1.Checked = tmpRs.Fields("update").Value
                            CheckBox2.Checked = tmpRs.Fields("allowadd").Value
                            CheckBox3.Checked = tmpRs.Fields("allowdelete").Value
                            cboLinkTable.Text = tmpRs.Fields("rel_table").Value
                            cboLinkFieldName.Text = tmpRs.Fields("rel_Field").Value
                            cboDefLinkField.Text = tmpRs.Fields("defaultfield").Value
                            cboLinkShpField.Text = tmpRs.Fields("shp_field").Value
                            ' Once a match is loaded the jump skips the remaining rows. When no
                            ' row matches, the text boxes keep whatever they showed before.
                            GoTo endmatching
                        End If
                        tmpRs.MoveNext()
                    End While
                End If
endmatching:
                ds.CloseConnection()
            End If

            ds = Nothing
            tmpRs = Nothing

            flgLinkupdate = False

        Catch ex As Exception
            If ds Is Nothing = False Then
                ds.CloseConnection()
            End If
        End Try
    End Sub

End Class
