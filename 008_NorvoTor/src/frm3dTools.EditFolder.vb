' Edits the catalogue record behind the folder node selected in treeGroup through a frmAdd3dFolder
' dialog, and on confirmation writes the edits to two places: the matching row of m_Data and the
' first row of that folder's own 3d_data.xml. The bounds are read from the row and carried through
' unchanged; they give a centre point when no latitude was entered. After saving, the node is
' relabelled or moved in the tree, ListView1 is rebuilt from m_SelRow, and both XML files are
' written. The cloud catalogue is uploaded when m_GOUIDPath exists, and the folder is then
' published to the local web server or the cloud.
Imports System.IO
Imports NorvoTor.modGSGOAM
Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    Private Sub butEdit_Click(sender As Object, e As EventArgs) Handles butEdit.Click
        ' With no selected node there is no row to look up, so nothing is changed.
        If treeGroup.SelectedNode Is Nothing Then Exit Sub
        Dim mFrm As New frmAdd3dFolder
        Dim mSelRow As System.Data.DataRow = Nothing
        ' The loop variable keeps the row that matched after Exit For. m_SelRow is set only on a
        ' match. The node's key is the lower-cased folder, after "group|reference|" in the group
        ' tree, so only its last part is compared, ignoring case.
        For Each mSelRow In m_Data.Tables(0).Rows
            ' For example, node name "site|scan|abc" gives "abc", which matches a folder stored as
            ' "ABC".
            If mSelRow("folder").ToString.ToLower = treeGroup.SelectedNode.Name.Split("|").Last.ToLower Then
                m_SelRow = mSelRow
                Exit For
            End If
        Next
        With mFrm
            ' SetAddForm runs before the fields are filled, so the row's values below are the ones
            ' the dialog shows.
            .SetAddForm(m_Data, "", "", True, "")
            .chkPreviewMode.Checked = m_preview
            .txtDescription.Text = mSelRow("description").ToString
            .txtFolder.Text = mSelRow("folder").ToString
            .txtLatitude.Text = mSelRow("latitude").ToString
            .txtLongitude.Text = mSelRow("longitude").ToString
            ' The bounds are not shown in the dialog. If a column is missing, the read that fails
            ' and every read after it leave their variables unset.
            Dim ulx As String
            Dim Maxx As String
            Dim uly As String
            Dim Maxy As String
            Dim Ulz As String
            Dim Maxz As String
            Try
                ulx = mSelRow("minx").ToString
                Maxx = mSelRow("maxx").ToString
                uly = mSelRow("miny").ToString
                Maxy = mSelRow("maxy").ToString
                Ulz = mSelRow("minz").ToString
                Maxz = mSelRow("maxz").ToString
            Catch ex As Exception
            End Try
            .cboReference.Text = mSelRow("reference").ToString
            .cboGroup.Text = mSelRow("group").ToString
            .txtName.Text = mSelRow("name").ToString
            .cboSource.Text = mSelRow("source").ToString
            .txtUser1.Text = mSelRow("user1").ToString
            .txtProjection.Text = mSelRow("projection").ToString
            ' The stored text must convert to Boolean, such as "True" or "False". A flag with no
            ' value, as in older catalogues, leaves its box unchecked.
            .chkPub3dViewer.Checked = mSelRow("pub3dviewer").ToString <> "" AndAlso mSelRow("pub3dviewer").ToString
            .chkPubMedia.Checked = mSelRow("pub3dmedia").ToString <> "" AndAlso mSelRow("pub3dmedia").ToString
            ' On save, pub3dmedia takes the value of chkPub3dViewer, so this hidden box's state is
            ' not written back.
            .chkPubMedia.Visible = False
            Try
                ' The stored text is converted to Boolean. An empty value or a missing column
                ' throws, and the box keeps the form's default.
                .chkIncludeonMap.Checked = mSelRow("scenemap").ToString
            Catch ex As Exception

            End Try

            ' A user2 value starting with "shared", in any case, marks a share package. Unticking
            ' the box on save clears user2, which also drops the "Shared by me" line from the
            ' summary.
            If mSelRow("user2").ToString.ToLower.StartsWith("shared") Then
                .chkHasSharePackage.Visible = True
                .chkHasSharePackage.Checked = True
            End If
            Try
                ' CDate parses with the current culture. Empty or unparsable text leaves the
                ' picker at its existing value.
                .metaDateTime.Value = CDate(mSelRow("meta_date").ToString)
            Catch ex As Exception
            End Try
            .cboMetaBy.Text = mSelRow("meta_by").ToString
            .cboMetaID.Text = mSelRow("meta_id").ToString
            .cboMetaProject.Text = mSelRow("meta_name").ToString
            .cboClient.Text = mSelRow("meta_client").ToString
            .cboMetaMethod.Text = mSelRow("meta_method").ToString
            .txtHor.Text = mSelRow("meta_hor").ToString
            .txtVert.Text = mSelRow("meta_vert").ToString
            .txtDetails.Text = mSelRow("meta_details").ToString
            .txtNotes.Text = mSelRow("meta_notes").ToString

            .ShowDialog()
            ' Everything from here to the end of the block runs only when the dialog was
            ' confirmed.
            If .Cancel = False Then
                chkPreviewMode.Checked = .chkPreviewMode.Checked
                mSelRow("description") = .txtDescription.Text
                mSelRow("folder") = .txtFolder.Text
                ' The path is built after the folder value is updated, so a renamed folder points
                ' to the new name. For example, local path "C:\data" and folder "abc" give
                ' "C:\data\abc\3dviewer\xml\abc".
                m_XMLFolder = txtLocalPath.Text + "\" + mSelRow("folder").ToString + "\3dviewer\xml\" + mSelRow("folder").ToString
                mSelRow("name") = .txtName.Text
                txtDocDesc.Text = .txtName.Text
                mSelRow("group") = .cboGroup.Text
                mSelRow("reference") = .cboReference.Text
                mSelRow("source") = .cboSource.Text
                mSelRow("user1") = .txtUser1.Text
                ' user2 is only ever cleared here, never set.
                If .chkHasSharePackage.Checked = False Then
                    mSelRow("user2") = ""

                End If
                mSelRow("projection") = .txtProjection.Text
                Dim mTempDs As New System.Data.DataSet
                ' Neither this read nor Rows(0) below is inside a Try, so the file must exist and
                ' hold at least one row. ReadSchema keeps the stored column types.
                mTempDs.ReadXml(m_XMLFolder + "\3d_data.xml", XmlReadMode.ReadSchema)
                ' Older files may lack these columns. They are added so the assignments below do
                ' not fail. Each group is tested by its first column only: latitude for the pair,
                ' minx for the six bounds, pub3dviewer for the publish pair.
                If DataTableColumnExists(mTempDs.Tables(0), "hasmap") = False Then mTempDs.Tables(0).Columns.Add("hasmap", GetType(System.Boolean))
                If DataTableColumnExists(mTempDs.Tables(0), "scenemap") = False Then mTempDs.Tables(0).Columns.Add("scenemap", GetType(System.Boolean))
                If DataTableColumnExists(mTempDs.Tables(0), "latitude") = False Then
                    mTempDs.Tables(0).Columns.Add("latitude")
                    mTempDs.Tables(0).Columns.Add("longitude")
                End If
                If DataTableColumnExists(mTempDs.Tables(0), "minx") = False Then
                    mTempDs.Tables(0).Columns.Add("minx")
                    mTempDs.Tables(0).Columns.Add("maxx")
                    mTempDs.Tables(0).Columns.Add("miny")
                    mTempDs.Tables(0).Columns.Add("maxy")
                    mTempDs.Tables(0).Columns.Add("minz")
                    mTempDs.Tables(0).Columns.Add("maxz")
                End If
                If DataTableColumnExists(mTempDs.Tables(0), "pub3dviewer") = False Then
                    mTempDs.Tables(0).Columns.Add("pub3dviewer", GetType(System.Boolean))
                    mTempDs.Tables(0).Columns.Add("pub3dmedia", GetType(System.Boolean))
                End If
                Dim nRw As DataRow
                ' Only the first row is updated, as the folder's own record.
                nRw = mTempDs.Tables(0).Rows(0)
                nRw("description") = .txtDescription.Text
                nRw("folder") = .txtFolder.Text
                nRw("name") = .txtName.Text
                nRw("group") = .cboGroup.Text
                nRw("reference") = .cboReference.Text
                nRw("source") = .cboSource.Text
                nRw("latitude") = .txtLatitude.Text
                nRw("longitude") = .txtLongitude.Text
                nRw("projection") = .txtProjection.Text

                ' If a metadata column is missing, the assignments before it are kept and the rest
                ' are skipped.
                Try
                    nRw("meta_date") = .metaDateTime.Value
                    nRw("meta_by") = .cboMetaBy.Text
                    nRw("meta_id") = .cboMetaID.Text
                    nRw("meta_name") = .cboMetaProject.Text
                    nRw("meta_client") = .cboClient.Text
                    nRw("meta_method") = .cboMetaMethod.Text
                    nRw("meta_hor") = .txtHor.Text
                    nRw("meta_vert") = .txtVert.Text
                    nRw("meta_details") = .txtDetails.Text
                    nRw("meta_notes") = .txtNotes.Text
                Catch ex As Exception
                End Try
                Try
                    mSelRow("meta_date") = .metaDateTime.Value
                    mSelRow("meta_by") = .cboMetaBy.Text
                    mSelRow("meta_id") = .cboMetaID.Text
                    mSelRow("meta_name") = .cboMetaProject.Text
                    mSelRow("meta_client") = .cboClient.Text
                    mSelRow("meta_method") = .cboMetaMethod.Text
                    mSelRow("meta_hor") = .txtHor.Text
                    mSelRow("meta_vert") = .txtVert.Text
                    mSelRow("meta_details") = .txtDetails.Text
                    mSelRow("meta_notes") = .txtNotes.Text
                Catch ex As Exception
                End Try
                ' The bounds go back unchanged into both rows.
                nRw("minx") = ulx
                nRw("maxx") = Maxx
                nRw("miny") = uly
                nRw("maxy") = Maxy
                nRw("minz") = Ulz
                nRw("maxz") = Maxz
                mSelRow("latitude") = .txtLatitude.Text
                mSelRow("longitude") = .txtLongitude.Text
                mSelRow("minx") = ulx
                mSelRow("maxx") = Maxx
                mSelRow("miny") = uly
                mSelRow("maxy") = Maxy
                mSelRow("minz") = Ulz
                mSelRow("maxz") = Maxz
                ' A position is derived only when the dialog's latitude is empty and a projection
                ' is set.
                If nRw("latitude") = "" Then
                    If nRw("projection") <> "" Then
                        Dim msProjection As String = ""
                        Try
                            msProjection = nRw("projection")
                            ' Only the text after the last '|' is used: "a|b|c" gives "c", and
                            ' text with no '|' is kept whole.
                            Dim lyProjection As String() = msProjection.Split("|"c)
                            msProjection = lyProjection(lyProjection.Length - 1)
                        Catch ex As Exception
                        End Try
                        Try
                            ' Val reads a leading number and gives 0 for text that is not a
                            ' number. For example, minx 100 and maxx 300 give a centre x of 200.
                            Dim Ulcx As Double = (Val(ulx) + Val(Maxx)) / 2
                            Dim Ulcy As Double = (Val(uly) + Val(Maxy)) / 2
                            If msProjection <> "" Then
                                ' The returned Y becomes latitude and X longitude. If the
                                ' conversion throws, latitude stays empty.
                                Dim ll As PNT2D = PROJ4toNAD83(Ulcx, Ulcy, msProjection)
                                nRw("latitude") = ll.Y.ToString
                                nRw("longitude") = ll.X.ToString
                                mSelRow("latitude") = ll.Y.ToString
                                mSelRow("longitude") = ll.X.ToString
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                nRw("user1") = .txtUser1.Text
                ' Both publish flags take the viewer checkbox's value.
                nRw("pub3dviewer") = .chkPub3dViewer.Checked
                nRw("pub3dmedia") = .chkPub3dViewer.Checked
                Try
                    nRw("scenemap") = .chkIncludeonMap.Checked.ToString
                    mSelRow("scenemap") = .chkIncludeonMap.Checked.ToString
                Catch ex As Exception

                End Try
                Try
                    ' The blob listing is keyed by m_FolderName. Any entry ending in map.json sets
                    ' hasmap on all three rows. hasmap is never set false here, and errors are
                    ' ignored.
                    Dim mList As List(Of String) = g_Blob.QueryBlobs3DList("3dviewer/xml/" + m_FolderName)
                    For Each url As String In mList
                        If url.EndsWith("map.json") Then
                            mSelRow("hasmap") = True
                            nRw("hasmap") = True
                            m_SelRow("hasmap") = True
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
                mSelRow("pub3dviewer") = .chkPub3dViewer.Checked
                mSelRow("pub3dmedia") = .chkPub3dViewer.Checked
                ' In view 0 the node is relabelled in place. Otherwise it is removed and re-added
                ' under the group and reference nodes named in the dialog, creating any that are
                ' missing.
                If cboView.SelectedIndex = 0 Then
                    With treeGroup.SelectedNode
                        .Text = mSelRow("name").ToString
                        .Tag = Nothing
                    End With
                Else
                    ' The clone is kept only so the new node can copy its ImageIndex.
                    Dim oldNode As System.Windows.Forms.TreeNode = treeGroup.SelectedNode.Clone()
                    treeGroup.Nodes.Remove(treeGroup.SelectedNode)
                    Dim mGroupNode As System.Windows.Forms.TreeNode = Nothing
                    Dim mRefNOde As System.Windows.Forms.TreeNode = Nothing
                    ' The loop has no Exit For, so the last top-level node with exactly matching
                    ' text wins. The comparison is case-sensitive.
                    For Each Node As System.Windows.Forms.TreeNode In treeGroup.Nodes
                        If Node.Text = .cboGroup.Text Then
                            mGroupNode = Node
                        End If
                    Next
                    If mGroupNode Is Nothing Then
                        ' Each key extends its parent's key. Group "Site A", reference "Scan" and
                        ' folder "abc" give "site a", "site a|scan" and "site a|scan|abc"; the
                        ' folder part is not lower-cased.
                        mGroupNode = treeGroup.Nodes.Add(.cboGroup.Text.ToLower(), .cboGroup.Text)
                        mGroupNode = mGroupNode.Nodes.Add(mGroupNode.Name + "|" + .cboReference.Text.ToLower(), .cboReference.Text)
                        mGroupNode = mGroupNode.Nodes.Add(mGroupNode.Name + "|" + .txtFolder.Text, .txtName.Text)
                        mGroupNode.ImageIndex = oldNode.ImageIndex
                        mGroupNode.Tag = Nothing
                        treeGroup.SelectedNode = mGroupNode
                    Else
                        For Each Node As System.Windows.Forms.TreeNode In mGroupNode.Nodes
                            If Node.Text = .cboReference.Text Then
                                mRefNOde = Node
                            End If
                        Next
                        If mRefNOde Is Nothing Then
                            ' A new reference node gets the same "group|reference" key pattern,
                            ' and its leaf is keyed from it.
                            mRefNOde = mGroupNode.Nodes.Add(.cboGroup.Text.ToLower + "|" + .cboReference.Text.ToLower(), .cboReference.Text)
                            mRefNOde = mRefNOde.Nodes.Add(mRefNOde.Name + "|" + .txtFolder.Text, .txtName.Text)
                            mRefNOde.ImageIndex = oldNode.ImageIndex
                            mRefNOde.Tag = Nothing
                        Else
                            ' Under an existing reference, view 1 keys the leaf as
                            ' "group|reference|folder", while other views key it by the folder
                            ' alone.
                            If cboView.SelectedIndex = 1 Then
                                mRefNOde = mRefNOde.Nodes.Add(.cboGroup.Text.ToLower + "|" + .cboReference.Text.ToLower + "|" + .txtFolder.Text, .txtName.Text)
                            Else
                                mRefNOde = mRefNOde.Nodes.Add(.txtFolder.Text, .txtName.Text)
                            End If
                            mRefNOde.ImageIndex = oldNode.ImageIndex
                            mRefNOde.Tag = Nothing
                        End If
                        treeGroup.SelectedNode = mRefNOde
                    End If
                End If
                ' The summary is rebuilt from m_SelRow, the row the lookup loop set on a match.
                ListView1.Items.Clear()
                Dim qrow As ListViewItem = ListView1.Items.Add("Folder Name:")
                qrow.SubItems.Add(m_SelRow("folder"))
                qrow = ListView1.Items.Add("Count:")
                qrow.SubItems.Add(m_SelRow("count"))
                qrow = ListView1.Items.Add("Description:")
                qrow.SubItems.Add(m_SelRow("description"))
                qrow = ListView1.Items.Add("Created:")
                qrow.SubItems.Add(m_SelRow("created"))
                ' A createdby starting with "shared" marks a folder shared from someone else.
                ' g_IsSharedFrom is set true here but never reset.
                If m_SelRow("createdby").ToString.ToLower.StartsWith("shared") Then
                    butDeleteFolder.Enabled = True
                    g_IsSharedFrom = True
                    qrow = ListView1.Items.Add("Sharing:")
                    qrow.SubItems.Add("Shared with me...")
                    qrow.BackColor = Color.LightCoral

                End If
                If m_SelRow("user2").ToString.ToLower.StartsWith("shared") Then
                    butDeleteFolder.Enabled = True

                    qrow = ListView1.Items.Add("Sharing:")
                    qrow.SubItems.Add("Shared by me...")
                    qrow.BackColor = Color.LightCoral

                End If
                qrow = ListView1.Items.Add("Projection:")
                qrow.SubItems.Add(m_SelRow("projection").ToString)

                ' The handler is called directly, so the downloads list is refreshed before its
                ' count decides the "Linked Files" line.
                butDownloadRefresh_Click(butDownloadRefresh, New System.EventArgs)
                If lsvDownloads.Items.Count > 0 Then
                    qrow = ListView1.Items.Add("Linked Files:")
                    qrow.SubItems.Add("True")
                    qrow.BackColor = Color.Yellow
                Else
                    qrow = ListView1.Items.Add("Linked Files:")
                    qrow.SubItems.Add("False")
                End If
                Try
                    ' A null or non-Boolean value throws, and the line is left out.
                    If m_SelRow("pub3dmedia") = True Then
                        qrow = ListView1.Items.Add("Sharable Media:")
                        qrow.SubItems.Add("True")
                        qrow.BackColor = Color.LightBlue
                    Else
                        qrow = ListView1.Items.Add("Sharable Media:")
                        qrow.SubItems.Add("False")
                    End If
                Catch ex As Exception

                End Try

                Try
                    If m_SelRow("pub3dviewer") = True Then
                        qrow = ListView1.Items.Add("Sharable Viewer:")
                        qrow.SubItems.Add("True")
                        qrow.BackColor = Color.LightBlue
                    Else
                        qrow = ListView1.Items.Add("Sharable Viewer:")
                        qrow.SubItems.Add("False")
                    End If
                Catch ex As Exception

                End Try
                ' The file checked is "<m_LocalPath>\<m_FolderName>\3dviewer\<m_FolderName>.json".
                If File.Exists(m_LocalPath + "\" + m_FolderName + "\3dviewer\" + m_FolderName + ".json") Then
                    qrow = ListView1.Items.Add("Has Measures:")
                    qrow.SubItems.Add("True")
                    qrow.BackColor = Color.LightGreen

                Else
                    qrow = ListView1.Items.Add("Has Measures:")
                    qrow.SubItems.Add("False")
                End If

                ' The label row is added before the Try, so a failed read leaves the label with no
                ' value.
                qrow = ListView1.Items.Add("MinXYZ:")
                Try

                    Dim minxyz As String = m_SelRow("minx").ToString & "," & m_SelRow("miny").ToString & "," & m_SelRow("minz").ToString
                    qrow.SubItems.Add(minxyz)
                Catch ex As Exception
                End Try
                qrow = ListView1.Items.Add("MaxXYZ:")
                Try

                    Dim maxxyz As String = m_SelRow("maxx").ToString & "," & m_SelRow("maxy").ToString & "," & m_SelRow("maxz").ToString
                    qrow.SubItems.Add(maxxyz)
                Catch ex As Exception
                End Try
                qrow = ListView1.Items.Add("Latitude:")
                qrow.SubItems.Add(m_SelRow("latitude"))
                qrow = ListView1.Items.Add("Longitude:")
                qrow.SubItems.Add(m_SelRow("longitude"))
                Try

                    ' "Has Map" is listed only when the value is true. False or null adds no line.
                    If m_SelRow("hasmap") Then
                        qrow = ListView1.Items.Add("Has Map:")
                        qrow.SubItems.Add("True")

                    End If
                Catch ex As Exception
                End Try
                Try

                    If m_SelRow("scenemap") Then
                        qrow = ListView1.Items.Add("Show on Map:")
                        qrow.SubItems.Add("True")

                    End If
                Catch ex As Exception
                End Try
                ' Edits are marked as committed before both datasets are written, and WriteSchema
                ' keeps the added columns and their types in the file.
                m_SelRow.AcceptChanges()
                m_Data.AcceptChanges()
                mTempDs.WriteXml(m_XMLFolder + "\3d_data.xml", XmlWriteMode.WriteSchema)
                ' The cloud catalogue is written and uploaded only when m_GOUIDPath exists
                ' locally.
                If Directory.Exists(m_GOUIDPath) Then
                    m_Data.WriteXml(m_GOUIDPath + "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                    g_Blob.UploadTo3d("3dviewer", m_GOUIDPath + "\Cloud_3d_db.xml", "", "", "")
                End If
                Try
                    If Not m_SelRow Is Nothing Then
                        Dim msGis = ""
                        ' The marker file holds the folder name and today's long date. Any failure
                        ' writing it is ignored.
                        msGis = m_SelRow("name") & "|" & Date.Now.ToLongDateString
                        File.WriteAllText(modGsGOAM.GetLocalSourcPath + "\" & m_SelRow("folder") & "\do_not_delete.valreren", msGis)
                    End If
                Catch ex As Exception
                End Try
                ' The checkbox chooses between local web server and cloud publishing. All flags
                ' are passed as False.
                If chkUseLocalWebServer.Checked = True Then
                    PublishtoWebServer(False, False, False)
                Else
                    PublishtoCloud(False, False, False, False)
                End If

            End If
        End With
        ' The dialog is disposed whether it was confirmed or cancelled.
        mFrm.Dispose()
        mFrm = Nothing

    End Sub
End Class
