' Handles folder removal, account display, user heartbeats and form shutdown for the 3D tools
' form. A folder is deleted in a fixed order: the local staged copy, then its blobs under each
' cloud prefix, then its share record, then its row in m_Data, which is saved to Cloud_3d_db.xml,
' uploaded and used to rebuild treeGroup. FillAccountTab parses the user's plan string into counts
' and limits that other code reads from shared fields. A timer starts a background worker that
' stamps the active-user record with the current UTC time. On closing, each signed-in user's
' heartbeat is replaced with a fixed earlier date.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports NorvoTor.GalveRio
Imports Microsoft.WindowsAzure.StorageClient

Imports System.Data.Services.Client
Imports Microsoft.WindowsAzure
Imports System.Security.Cryptography
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation, then removes the folder named by m_FolderName locally and in the
    ''' cloud. Each cloud prefix is queried and deleted inside its own Try, so a failed query or
    ''' delete skips only that prefix and the later steps still run.
    ''' </summary>
    Private Sub butDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteFolder.Click
        'Delete the staged folder
        If treeGroup.SelectedNode Is Nothing Then Exit Sub
        Dim frmd As New frmMessage
        frmd.Label1.Text = "Are you sure you want to delete the selected folder?"
        frmd.ShowDialog()
        ' Everything below runs only when the dialog was not cancelled; the dialog is disposed and
        ' the cursor reset on both paths.
        If frmd.Cancel = False Then
            Me.Cursor = Cursors.WaitCursor
            Dim fld As String = m_ConvertedPath & "\" & m_FolderName
            ' A local delete failure is ignored, so the cloud copies and the saved list entry are
            ' still removed.
            If Directory.Exists(fld) Then
                Try
                    Directory.Delete(fld, True) 'Delete the local staged folder
                Catch Ex As Exception
                End Try
            End If

            Try
                Try 'delete the xml
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName)
                        item.Blob.Delete()
                    Next
                Catch Ex As Exception
                End Try

                Try 'delete the xml sources
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName & "/sources")
                        item.Blob.Delete()
                    Next
                Catch Ex As Exception
                End Try

                Try 'delete the xml reports
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName & "/reports")
                        item.Blob.Delete()
                    Next
                Catch Ex As Exception
                End Try

                Try 'delete the pointcloud
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName)
                        item.Blob.Delete()
                    Next
                Catch Ex As Exception

                End Try

                Try
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/source")
                        item.Blob.Delete()
                    Next
                Catch Ex As Exception
                End Try

                Try
                    ' Lists every blob under 3dviewer and keeps only the exact page names
                    ' NameHasFolder accepts, so pages of other folders survive.
                    For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer")
                        ' The blobs directly under 3dviewer are the viewer pages; only this
                        ' folder's own pages ("<folder>.html", "<folder>-15.html") are deleted.
                        If NameHasFolder(item.Name, m_FolderName) Then
                            item.Blob.Delete()
                        End If
                    Next
                Catch Ex As Exception
                End Try


            Catch Ex As Exception
            End Try

            Try
                ' Removes the share entry for this folder under the current GoUID; if none is
                ' found, the exception is swallowed.
                Dim item As Go3DShare = g_Blob.QueryGo3DShare(m_FolderName, g_Blob.GoUID)
                g_Blob.DeleteGo3dshare(item)
            Catch Ex As Exception
            End Try

            ' Update the XML save list
            Dim i As Integer = 0
            ' i tracks the row position for RemoveAt. Exit For right after the removal keeps the
            ' loop from advancing over a collection that has just changed, and removes at most one
            ' matching row.
            For Each row As DataRow In m_Data.Tables(0).Rows
                If row("folder") = m_FolderName Then
                    m_Data.Tables(0).Rows.RemoveAt(i)
                    m_Data.AcceptChanges()
                    Exit For
                End If
                i += 1
            Next
            ' The list is written and uploaded only when the user's local folder exists; otherwise
            ' the row is removed only in memory.
            If Directory.Exists(m_GOUIDPath) Then
                m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                ' Uploads the rewritten list under 3dviewer, so later loads no longer show the
                ' deleted folder.
                g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
            End If

            treeGroup.Nodes.Clear()

            ' Rebuilds the tree in the layout chosen in cboView: index 0 uses the list layout, any
            ' other index the grouped layout.
            If cboView.SelectedIndex = 0 Then
                FillTreeGroupList()
            Else
                FillTreeGroup()
            End If

        Else

        End If

        frmd.Dispose()
        frmd = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same cleanup as the delete button for argFolder, without a confirmation dialog and without
    ''' the cursor change. It exits before touching the cloud or the list when the local staged
    ''' folder is missing, and the local delete is outside any Try, so its failure ends the method.
    ''' </summary>
    Private Sub DeleteGlobal(ByVal argFolder As String)
        'Delete the staged folder
        Dim fld As String = m_ConvertedPath & "\" & argFolder

        If Directory.Exists(m_ConvertedPath & "\" & argFolder) = False Then Exit Sub

        Directory.Delete(fld, True) 'Delete the local staged folder

        Try
            Try 'delete the xml
                For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/xml/" & argFolder)
                    item.Blob.Delete()
                Next
            Catch Ex As Exception
            End Try

            Try 'delete the pointcloud
                ' Only the point cloud source prefix is queried here; the xml sources and reports
                ' prefixes are not queried separately.
                For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & argFolder & "/source/")
                    item.Blob.Delete()
                Next
            Catch Ex As Exception

            End Try

            Try
                For Each item As GoCloudBlob In g_Blob.QueryBlobs3d("3dviewer")
                    ' This sweep also removes the folder's viewer pages, which DeleteGlobal does
                    ' not query by prefix.
                    If NameHasFolder(item.Name, argFolder) Then
                        item.Blob.Delete()
                    End If
                Next
            Catch Ex As Exception
            End Try


        Catch ex2 As Exception
        End Try

        ' Update the XML save list
        Dim i As Integer = 0
        For Each row As DataRow In m_Data.Tables(0).Rows
            ' Same single-row removal as the delete button: the index is kept in i and the loop
            ' stops right after RemoveAt.
            If row("folder") = argFolder Then
                m_Data.Tables(0).Rows.RemoveAt(i)
                m_Data.AcceptChanges()
                Exit For
            End If
            i += 1
        Next
        If Directory.Exists(m_GOUIDPath) Then
            m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
            g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
        End If

        treeGroup.Nodes.Clear()

        If cboView.SelectedIndex = 0 Then
            FillTreeGroupList()
        Else
            FillTreeGroup()
        End If

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Hands the "offsetcloud" job name to the tools worker as its argument. RunWorkerAsync
        ' throws if that worker is still busy.
        m_workertools.RunWorkerAsync("offsetcloud")
    End Sub


    ''' <summary>
    ''' Exact match on two names only: for folder "Site1", "Site1.html" and "Site1-15.html" match,
    ''' while "Site10.html" and "site1.html" do not.
    ''' </summary>
    Private Function NameHasFolder(ByVal argName As String, ByVal argFolder As String) As Boolean
        Return argName = argFolder & ".html" OrElse argName = argFolder & "-15.html"
    End Function

    ''' <summary>
    ''' Disables or hides the panels and controls outside standard mode, and clears and locks the
    ''' folder and source upload checkboxes.
    ''' </summary>
    Private Sub SetStandardMode()
        Panel7.Enabled = False
        Panel4.Enabled = False
        Panel8.Enabled = False
        linkSaveCSV.Enabled = False

        TabControl6.Enabled = False
        Panel13.Visible = False
        chkMeasureFound.Visible = False
        butClearMeasure.Visible = False
        chkFolder.Checked = False
        chkFolder.Enabled = False
        chkUploadSource.Checked = False
        chkUploadSource.Enabled = False

        panSceneMap.Enabled = False
        pan360.Enabled = False
    End Sub

    ''' <summary>
    ''' Resets the account tab and the license fields to defaults, then fills them from
    ''' g_Blob.GoUser when a user is signed in. g_Expired stays True unless the expiry date is later
    ''' than now, and the buttons disabled here are not turned on again by this method.
    ''' </summary>
    Private Sub FillAccountTab()
        Button2.Enabled = False
        Button1.Enabled = False
        butSaveXML.Enabled = False
        butCloudUpload.Enabled = False
        butMediaDownload.Enabled = False
        butUpdateDownloads.Enabled = False
        TabControl3.Enabled = False

        g_Expired = True
        Dim strPlan As String = ""
        m_3dLicense = "Standard"
        m_3dUserCount = 1
        m_3dPointsAvailable = False

        txt3DLicense.Text = ""
        txtAccountID.Text = ""
        txtAcctExpires.Text = ""
        txtAcctName.Text = ""
        chkPublisherActive.Checked = False
        txtAcctMaxPoints.Text = ""
        txtAcctPointsUsed.Text = ""
        txtAcctPublishers.Text = ""

        If g_Blob.GoUser Is Nothing = False Then
            Dim u As GoContainerEntity = g_Blob.GoUser
            ' The plan text is checked for bronze, then silver, then gold, and the first match
            ' wins; a plan with none of them is shown as Silver.
            If g_Blob.GoUser.GoPlan.ToLower.Contains("bronze") = True Then
                txtAcctPlan.Text = "Bronze"
            Else
                If g_Blob.GoUser.GoPlan.ToLower.Contains("silver") = True Then
                    txtAcctPlan.Text = "Silver"
                Else
                    If g_Blob.GoUser.GoPlan.ToLower.Contains("gold") = True Then
                        txtAcctPlan.Text = "Gold"
                    Else
                        txtAcctPlan.Text = "Silver"
                    End If
                End If
            End If

            strPlan = u.GoPlan
            txtAccountID.Text = u.WebID
            txtAcctName.Text = u.LastName & " " & u.FirstName

            txtAcctPublishers.Text = "1"
            txtAcctMaxPoints.Text = ".25 Billion"

            txt3DLicense.Text = "Standard"
            txtAcctExpires.Text = u.Expires.ToShortDateString

            Try
                ' Sizes are divided by 1,000,000, so a Storage of 5,000,000,000 shows as "5000 MB"
                ' and a UsedStorage of 1,200,000 as "1.2 MB". A failure leaves the old text in
                ' place.
                txtFileStorage.Text = Format(u.Storage / 1000000, "0 MB")
                txtStorageUsed.Text = Format(u.UsedStorage / 1000000, "0.0 MB")
            Catch ex As Exception
            End Try

            'Check expiration
            Try
                If u.Expires < Date.Now Then
                    txtAcctExpires.BackColor = Color.Red
                    txtAcctExpires.Text &= " EXPIRED"
                Else
                    txtAcctExpires.BackColor = txtAccountID.BackColor
                    g_Expired = False

                End If
            Catch ex As Exception

            End Try

            txtAcctPointsUsed.Text = m_TotalPTs.ToString

            ' The dashes are part of the test, so zTools stays open only when "ztools" sits
            ' between two other plan parts. Any other plan closes it.
            If strPlan.ToLower.Contains("-ztools-") Then

            Else
                CloseZTools()
            End If

            ' Splits the lowercase plan on "-". For "gold-zt3-dr2-pc1.5-3dp2" this gives
            ' m_ZTUserCount and m_3dUserCount 3, g_DRCnt 2, a 1.5 Billion point limit and 2
            ' publishers. Unknown parts are ignored.
            Dim pur() As String = strPlan.ToLower.Split("-"c)
            For Each p As String In pur
                If p.StartsWith("zt") Then 'zTools
                    ' Val reads the leading number, so a part with no digits, such as "ztools",
                    ' gives 0. The 3D containers are created for every part that starts with "zt".
                    Dim usrcount As String = p.Replace("zt", "")
                    m_ZTUserCount = Val(usrcount)
                    txtAcctZToolsCnt.Text = m_ZTUserCount.ToString
                    m_3dUserCount = Val(usrcount)
                    g_Blob.Create3dContainer()
                    g_Blob.Create3dPntsContainer()
                End If

                If p.StartsWith("dr") Then 'WebDR
                    Dim drcount As String = p.Replace("dr", "")
                    g_DRCnt = Val(drcount)
                End If

                If p.StartsWith("pc") Then 'pointcount
                    ' Mid(p, 3) drops the "pc" prefix, so "pc0.5" sets m_MaxPoints to 0.5 and
                    ' shows "0.5 Billion".
                    Dim numb As Double = Val(Mid(p, 3))
                    txtAcctMaxPoints.Text = numb.ToString + " Billion"
                    m_MaxPoints = numb
                End If

                If p.StartsWith("3d") Then 'Number of pro users and point count
                    If p.Length >= 4 Then
                        If Mid(p, 3, 1) = "p" Then
                            radPro.Enabled = True
                            ' Only the single character after "3dp" is read, so "3dp12" shows 1
                            ' publisher.
                            txtAcctPublishers.Text = Mid(p, 4, 1)
                            m_3dProCount = txtAcctPublishers.Text
                        End If


                    End If
                End If

            Next

            ' Pro mode is preselected only when there is at least one pro seat and exactly one
            ' zTools user.
            If m_3dProCount >= 1 And m_ZTUserCount = 1 Then
                radPro.Checked = True
            End If

            u = Nothing

        End If

    End Sub

    ''' <summary>
    ''' When the previous heartbeat is still running, RunWorkerAsync throws and the Catch skips this
    ''' tick instead of queuing another run.
    ''' </summary>
    Private Sub m_HeartBeatTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_HeartBeatTimer.Tick
        Try
            m_workerHearBeat.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It does nothing when m_3dUser is Nothing or empty or no user is
    ''' signed in, and any failure in the query or update is dropped until the next tick.
    ''' </summary>
    Private Sub m_workerHearBeat_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerHearBeat.DoWork
        If m_3dUser Is Nothing = False Then
            If m_3dUser = "" Then Exit Sub
            If g_Blob.GoUser Is Nothing = False Then
                Try
                    Dim active As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, m_3dUser)
                    active.Heartbeat = Date.Now.ToUniversalTime.ToString
                    active.ComputerName = My.Computer.Name
                    g_Blob.UpdateGoActiveUser(active)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread after each heartbeat, so the text boxes are set here and not in
    ''' DoWork.
    ''' </summary>
    Private Sub m_workerHearBeat_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerHearBeat.RunWorkerCompleted
        txtPBUser.Text = m_3dProUser
        txtZTUser.Text = m_ZTUser
    End Sub

    Private Sub frm3dTools_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While a job runs or the status shows red, declining the prompt cancels the close before
        ' any setting is saved or window closed.
        If m_JobRunning = True Or statusRunning.ForeColor = Color.Red Then
            Dim msg As String = "Processes are running.  Are you sure you want to close?"
            If ShowMessage(msg, True) = False Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Saves the tool settings with SaveSetting under "GeoSync GO" / "AM Tools".
        SaveSetting("GeoSync GO", "AM Tools", "OSGEO", txtOSGEO.Text)
        SaveSetting("GeoSync GO", "AM Tools", "UseBrowser", chkUseDefaultBrowser.Checked.ToString)
        SaveSetting("GeoSync GO", "AM Tools", "LocalWebServerPath", txtLocalWebPath.Text)

        SaveSetting("GeoSync GO", "AM Tools", "PotreeVersion", g_PotreeVersion)


        If m_frmStorage Is Nothing = False Then
            m_frmStorage.Close()
        End If

        If m_MapEditor Is Nothing = False Then
            m_MapEditor.Close()
        End If

        ' The 3D, zTools and Pro user records each get the same fixed earlier heartbeat in place
        ' of the current time. A lookup or update failure for one user does not stop the others.
        If m_3dUser Is Nothing = False Then
            If m_3dUser <> "" Then
                Try
                    Dim active As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, m_3dUser)
                    active.Heartbeat = "1/1/2000"
                    active.ComputerName = My.Computer.Name
                    g_Blob.UpdateGoActiveUser(active)
                Catch ex As Exception
                End Try
            End If
        End If

        If m_ZTUser Is Nothing = False Then
            If m_ZTUser <> "" Then
                Try
                    Dim active As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, m_ZTUser)
                    active.Heartbeat = "1/1/2000"
                    active.ComputerName = My.Computer.Name
                    g_Blob.UpdateGoActiveUser(active)
                Catch ex As Exception
                End Try
            End If
        End If

        If m_3dProUser Is Nothing = False Then
            If m_3dProUser <> "" Then
                Try
                    Dim active As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, m_3dProUser)
                    active.Heartbeat = "1/1/2000"
                    active.ComputerName = My.Computer.Name
                    g_Blob.UpdateGoActiveUser(active)
                Catch ex As Exception
                End Try
            End If
        End If

        Try
            ' The workers are only dereferenced, not cancelled, so a run already in progress is
            ' not stopped here.
            m_worker3dpulish = Nothing
            m_workerHearBeat = Nothing
            m_workerpotree = Nothing
            m_workertools = Nothing
            m_workeruploads = Nothing
        Catch ex As Exception
        End Try

        CloseZTools() 'close zTools windows

        If m_Map Is Nothing = False Then
            m_Map.Close()
        End If

        Try
            m_JobTimer.Stop()
            m_JobTimer.Dispose()
            m_JobTimer = Nothing
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves the main panel back into m_ZTools before closing it, so the panel is closed and
    ''' disposed with its own form instead of staying in its current container. All errors are
    ''' ignored and the field is cleared.
    ''' </summary>
    Private Sub CloseZTools()
        Try
            If m_ZTools Is Nothing = False Then
                m_ZTools.GetMainPanel.Parent = m_ZTools
                m_ZTools.Close()
                m_ZTools.Dispose()
                m_ZTools = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' lsvDownloads.Tag holds the last selected item: its image returns to index 2 and the new
    ''' selection gets index 0 and becomes the new Tag. The link box is cleared even when nothing is
    ''' selected.
    ''' </summary>
    Private Sub lsvDownloads_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvDownloads.SelectedIndexChanged
        Dim i As ListViewItem = Nothing
        txtUploadedFileLink.Text = ""
        If lsvDownloads.SelectedItems.Count > 0 Then
            i = lsvDownloads.Tag
            If i Is Nothing = False Then
                i.ImageIndex = 2
            End If

            i = lsvDownloads.SelectedItems(0)
            lsvDownloads.Tag = i
            i.ImageIndex = 0
            txtDownloadDesc.Text = i.SubItems(2).Text

            'Fill in the download link
            Dim strlink As String = "https://mediaportal.example/go?/media?p=" & _
                            "3d" & _
                            "&s=<FOLDER>&n=<FILE>&c=<GOUID>"
            ' For example, file "a.pdf" in folder "Site1" gives "...&s=Site1&n=a.pdf&c=" followed
            ' by the GoUID. The file and folder values are URL encoded.
            strlink = strlink.Replace("<FILE>", Uri.EscapeDataString(i.Text))
            strlink = strlink.Replace("<FOLDER>", Uri.EscapeDataString(m_FolderName))
            ' The GoUID is inserted as it stands, without escaping.
            strlink = strlink.Replace("<GOUID>", g_Blob.GoUID)
            txtUploadedFileLink.Text = strlink


        End If
    End Sub

    ''' <summary>
    ''' Acts on the item kept in lsvDownloads.Tag by the selection handler, not on the current
    ''' selection. Every source blob whose name contains "/" plus that item's text is updated.
    ''' </summary>
    Private Sub butUpdateDownloads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateDownloads.Click
        Dim i As ListViewItem = lsvDownloads.Tag
        If i Is Nothing = True Then Exit Sub

        Dim items As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/source")
        For Each item As GoCloudBlob In items
            If item.Blob.Name.Contains("/" & i.Text) Then
                ' Loads the blob's current properties and metadata first, so the following sets
                ' start from the stored values.
                item.Blob.FetchAttributes()
                ' Only .jpg, .pdf, .mp4, .png and .html set a content type; any other extension
                ' leaves it unchanged.
                If i.Text.ToLower.EndsWith(".jpg") Then
                    item.Blob.Properties.ContentType = "image/jpeg"
                    item.Blob.SetProperties()
                Else
                    If i.Text.ToLower.EndsWith(".pdf") Then
                        item.Blob.Properties.ContentType = "application/pdf"
                        item.Blob.SetProperties()
                    Else
                        If i.Text.ToLower.EndsWith(".mp4") Then
                            item.Blob.Properties.ContentType = "video/mp4"
                            item.Blob.SetProperties()
                        Else
                            If i.Text.ToLower.EndsWith(".png") Then
                                item.Blob.Properties.ContentType = "image/png"
                                item.Blob.SetProperties()
                            Else
                                If i.Text.ToLower.EndsWith(".html") Then
                                    item.Blob.Properties.ContentType = "text/html"
                                    item.Blob.SetProperties()
                                End If
                            End If
                        End If
                    End If
                End If

                ' With no metadata, gsgodesc is added without a Try, so a failure here ends the
                ' whole handler. Otherwise the value is replaced or added and a failure skips to
                ' the next blob.
                If item.Blob.Metadata.Count = 0 Then
                    Dim nvp As New System.Collections.Specialized.NameValueCollection
                    nvp("gsgodesc") = txtDownloadDesc.Text
                    item.Blob.Metadata.Add(nvp)
                    item.Blob.SetMetadata()

                Else
                    Try
                        Dim s As String = item.Blob.Metadata("gsgodesc")
                        If s Is Nothing Then
                            Dim nvp As New System.Collections.Specialized.NameValueCollection
                            nvp("gsgodesc") = txtDownloadDesc.Text
                            item.Blob.Metadata.Add(nvp)
                        Else
                            item.Blob.Metadata("gsgodesc") = txtDownloadDesc.Text
                        End If
                        item.Blob.SetMetadata()
                    Catch ex As Exception
                        Continue For
                    End Try
                End If

                ' The list view takes the new description only if the metadata update succeeded in
                ' the Try above.
                i.SubItems(2).Text = txtDownloadDesc.Text
            End If

        Next
    End Sub


End Class
