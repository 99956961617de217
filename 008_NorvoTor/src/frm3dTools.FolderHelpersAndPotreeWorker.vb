Imports System.IO
Imports NorvoTor.GalveRio
Imports NorvoTor.modGsGOAM

' Members of frm3dTools that its other parts call.
Partial Public Class frm3dTools

    ''' <summary>
    ''' Claims a Z Tools seat: same scheme as CheckUserAvailability2, with "ztNNN" slots up to m_ZTUserCount. A claimed
    ''' slot name goes to m_ZTUser.
    ''' </summary>
    Private Function CheckUserZTAvailability2() As Boolean
        Dim users As List(Of GoActiveUsers) = g_Blob.QueryGoActiveUsers(g_Acct)
        For intSB As Integer = 1 To m_ZTUserCount
            Dim sb As String = "zt" & Format(intSB, "000")
            If Not users.Exists(Function(u) u.ProductSlot.ToLower = sb) Then g_Blob.AddGoActiveUser(g_Acct, sb)
        Next
        For intSB As Integer = 1 To m_ZTUserCount
            Dim goau As GoActiveUsers = g_Blob.QueryGoActiveUser(g_Acct, "zt" & Format(intSB, "000"))
            If goau Is Nothing Then Continue For
            ' A slot is free when it was never used or its heartbeat is more than 5 minutes old.
            If goau.Heartbeat Is Nothing OrElse DateDiff(DateInterval.Minute, CDate(goau.Heartbeat), DateTime.UtcNow) > 5 Then
                m_ZTUser = goau.ProductSlot
                goau.Heartbeat = DateTime.Now.ToUniversalTime.ToString
                g_Blob.UpdateGoActiveUser(goau)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>The "Number of point records" of a LAS file's header (lasinfo); 0 when absent, -1 on error.</summary>
    Private Function CountLASPoints(ByVal argLAS As String) As Double
        Try
            If File.Exists(argLAS) = False Then Return 0
            For Each l_line As String In ReadLASHeader(argLAS).Replace(Chr(10), "").Split(Chr(13))
                If l_line.ToLower.Trim.Split(":")(0) = "number of point records" Then
                    Return Val(l_line.ToLower.Trim.Split(":")(1).Trim)
                End If
            Next
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>One annotation of the viewer page: viewer.scene.addAnnotation([xyz], {camera, title, description[, link action]});</summary>
    Private Function CreateAnnotation(ByVal argXYZ As String, ByVal argTitle As String, ByVal argDesc As String,
                                      ByVal argPosition As String, ByVal argTarget As String, Optional argLink As String = "") As String
        Dim m_Line As String = "viewer.scene.addAnnotation([" & argXYZ & "], {"
        If argPosition <> "" Then
            m_Line &= """cameraPosition"": [" & argPosition & "], "
            m_Line &= """cameraTarget"": [" & argTarget & "], "
        End If
        m_Line &= """title"": """ & argTitle & """, "
        m_Line &= """description"": """ & argDesc.Replace(vbCrLf, "") & """"
        If argLink <> "" Then
            m_Line &= ", actions: [{ ""icon"": Potree.resourcePath + ""/icons/goto.svg"", ""onclick"": function(){ window.open(""" & argLink & """, ""_blank"")}}]"
        End If
        Return m_Line & "});"
    End Function

    ''' <summary>The clipping box of the viewer page (position, scale and rotation as "x,y,z"; visible "true"/"false").</summary>
    Private Function CreateClippingVolume(ByVal argPosition As String, ByVal argScale As String, ByVal argRotation As String, ByVal argVisible As String) As String
        Dim sVol As String = "{ let volume = new Potree.BoxVolume();" & vbNewLine
        sVol &= "volume.position.set(" & argPosition & ");" & vbNewLine
        sVol &= "volume.scale.set(" & argScale & ");" & vbNewLine
        sVol &= "volume.rotation.set(" & argRotation & ");" & vbNewLine
        sVol &= "volume.clip = true; volume.visible = " & argVisible & ";" & vbNewLine
        sVol &= "viewer.scene.addVolume(volume);" & vbNewLine
        sVol &= "viewer.setClipTask(Potree.ClipTask.SHOW_INSIDE); }"
        Return sVol
    End Function

    ''' <summary>
    ''' Makes the local working folder of a cloud folder and fills its xml folder (<folder>\3dviewer\xml\<folder>, as
    ''' m_XMLFolder) with the folder's xml files from the cloud.
    ''' </summary>
    Private Sub AddLocalFolder(ByVal argFolder As String)
        Dim sFolder As String = m_LocalPath & "\" & argFolder & "\3dviewer\xml\" & argFolder
        CreateFolder(sFolder)
        For Each xmlName As String In New String() {"3d_data.xml", "3d_settings.xml", "3d_annotations.xml"}
            g_Blob.Download3DTo("3dviewer/xml/" & argFolder, xmlName, sFolder, "")
        Next
    End Sub

    ''' <summary>Builds the catalogue m_Data from the local working folders (each folder's 3dviewer\xml\<folder>\3d_data.xml).</summary>
    Private Sub RefreshLocal()
        If Not Directory.Exists(m_LocalPath) Then Exit Sub
        m_Data = Nothing
        Dim sName, sParent As String
        For Each sFolder As String In Directory.GetDirectories(m_LocalPath)
            GetFileName(sFolder, sName, sParent)
            Dim sXML As String = sFolder & "\3dviewer\xml\" & sName & "\3d_data.xml"
            If Not File.Exists(sXML) Then Continue For
            Try
                Dim ds As New DataSet
                ds.ReadXml(sXML, XmlReadMode.ReadSchema)
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then Addto3dData(ds)
            Catch ex As Exception
                AddGsGOErr("frm3dTools", "RefreshLocal", ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>Clears the Folder Transfer fields.</summary>
    Private Sub ClearPackage()
        txtPackageFile.Text = ""
        txtPackageName.Text = ""
        txtPackageDesc.Text = ""
        txtPackagePasscode.Text = ""
        txtPackageMessage.Text = ""
        txtPackageLinkedFiles.Text = ""
        txtPackageEmail.Text = ""
        txtOwnershipCode.Text = ""
        txtTransferCode.Text = ""
    End Sub

    ''' <summary>Adds one line (time, job, file) to the job log m_joblog.</summary>
    Private Sub AddtoJobLog(ByVal argJob As String, ByVal argFile As String)
        m_joblog &= DateTime.Now.ToString & vbTab & argJob & vbTab & argFile & vbCrLf
    End Sub

    Private Sub butAddFolder_Click(sender As Object, e As EventArgs) Handles butAddFolder.Click
        AddNewFolder()
    End Sub

    ''' <summary>
    ''' Adds a new 3D folder: frmAdd3dFolder in add mode (named after a dropped LAS file), then the folder's working
    ''' directory with a new 3d_data.xml, its catalogue row and its node in the folder tree, selected; a dropped point cloud
    ''' is then published into it.
    ''' </summary>
    Private Sub AddNewFolder()
        Dim mFrm As New frmAdd3dFolder
        Dim sName As String = ""
        If m_IsDragDropLas Then sName = Path.GetFileNameWithoutExtension(m_DragDropLASFile.Replace("\", "/"))
        mFrm.SetAddForm(m_Data, m_Group, m_Reference, False, sName)
        mFrm.ShowDialog()
        If mFrm.Cancel Then Exit Sub
        m_FolderName = mFrm.txtFolder.Text
        Dim sFolder As String = m_LocalPath & "\" & m_FolderName & "\3dviewer\xml\" & m_FolderName
        Create3d_DataXML(sFolder, mFrm.txtName.Text)
        Dim ds As New DataSet
        ds.ReadXml(sFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
        With ds.Tables(0).Rows(0)
            .Item("folder") = m_FolderName
            .Item("name") = mFrm.txtName.Text
            .Item("group") = mFrm.cboGroup.Text
            .Item("reference") = mFrm.cboReference.Text
            .Item("description") = mFrm.txtDescription.Text
            .Item("latitude") = mFrm.txtLatitude.Text
            .Item("longitude") = mFrm.txtLongitude.Text
        End With
        ds.WriteXml(sFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
        Addto3dData(ds)
        ' kept in the cloud as Edit folder keeps it: the catalogue and the folder's 3d_data.xml
        If Directory.Exists(m_GOUIDPath) Then
            m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
            g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
        End If
        g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName, sFolder & "\3d_data.xml", "", "", "")
        treeGroup.Nodes.Clear()
        If cboView.SelectedIndex = 0 Then
            FillTreeGroupList()
        Else
            FillTreeGroup()
        End If
        ' the new folder's node is selected, so AfterSelect sets the form to it (Nodes.Clear above left it on another folder),
        ' and a dropped point cloud is published into the new folder
        Dim sKey As String = mFrm.txtFolder.Text
        If cboView.SelectedIndex = 1 Then sKey = mFrm.cboGroup.Text & "|" & mFrm.cboReference.Text & "|" & sKey
        MakeActive(sKey)
        m_FolderName = mFrm.txtFolder.Text
        If m_IsDragDropLas And m_DragDropLASFile <> "" Then Publish_Button(m_DragDropLASFile)
        m_IsDragDropLas = False
    End Sub

    ''' <summary>
    ''' Converts a LAS/LAZ file or a "points" folder (argPath) to a potree point cloud in the account's local web
    ''' server folder (txtLocalWebPath\pointclouds, m_workerpotree), then queues the "Publish Server" job that
    ''' uploads it.
    ''' </summary>
    Private Sub Publish_Button(ByVal argPath As String)
        If m_workerpotree.IsBusy Then Exit Sub
        m_LASFile = argPath
        m_ChkFolder = Directory.Exists(argPath)
        m_Proj4 = cboProj4.Text
        m_Overwrite = chkOverwritePnts.Checked
        m_workerpotree.RunWorkerAsync(m_FolderName)
    End Sub

    Private Sub m_workerpotree_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerpotree.DoWork
        Dim sOut As String = txtLocalWebPath.Text & "\pointclouds"
        CreateFolder(sOut)
        Dim sArgs As String = """" & m_LASFile & """ -o """ & sOut & """ -p " & e.Argument
        If m_Proj4 <> "" Then sArgs &= " --projection """ & m_Proj4 & """"
        If m_Overwrite Then sArgs &= " --overwrite"
        Using p As New Process
            p.StartInfo.FileName = Application.StartupPath & "\potree\PotreeConverter.exe"
            p.StartInfo.Arguments = sArgs
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
        End Using
        e.Result = e.Argument
    End Sub

    Private Sub m_workerpotree_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerpotree.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            AddGsGOErr("frm3dTools", "m_workerpotree", e.Error.Message)
            Exit Sub
        End If
        Dim lvi As ListViewItem = lsvJobs.Items.Add("Publish Server")
        lvi.SubItems.Add("Waiting...")
        lvi.SubItems.Add(e.Result.ToString)
        lvi.SubItems.Add(GetRowbyFolder(e.Result.ToString)("name"))
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add(m_Overwrite.ToString)
        lvi.Name = System.Guid.NewGuid.ToString
        If m_JobTimer Is Nothing Then
            m_JobTimer = New Timer
            m_JobTimer.Interval = 5000
            m_JobTimer.Start()
        End If
    End Sub

    ''' <summary>The Publish tab's "Publish": the chosen LAS file (or folder, with "List Folders") of the data folder.</summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If cboLasFiles.Text = "" Then Exit Sub
        Publish_Button(txtLocalLASPath.Text & "\" & cboLasFiles.Text)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub cboLasFiles_DropDown(sender As Object, e As EventArgs) Handles cboLasFiles.DropDown
        'get las files, or the folders of las files with "List Folders"
        cboLasFiles.Items.Clear()
        Dim nlocid, pid As String
        If chkFolder.Checked Then
            For Each nFolder In Directory.GetDirectories(txtLocalLASPath.Text)
                GetFileName(nFolder, nlocid, pid)
                cboLasFiles.Items.Add(nlocid)
            Next
            Exit Sub
        End If
        For Each nfile In Directory.GetFiles(txtLocalLASPath.Text)
            If nfile.ToLower.EndsWith(".las") Or nfile.ToLower.EndsWith(".laz") Or nfile.ToLower.EndsWith(".ply") Then
                GetFileName(nfile, nlocid, pid)
                cboLasFiles.Items.Add(nlocid)
            End If
        Next
    End Sub

    ''' <summary>LAS Info: the header of the chosen file (lasinfo) line by line.</summary>
    Private Sub cboLasFiles_TextChanged(sender As Object, e As EventArgs) Handles cboLasFiles.TextChanged
        ListBox1.Items.Clear()
        Dim sLAS As String = txtLocalLASPath.Text & "\" & cboLasFiles.Text
        If Not File.Exists(sLAS) Then Exit Sub
        For Each l_line As String In ReadLASHeader(sLAS).Replace(vbLf, "").Split(vbCr)
            If l_line.Trim <> "" Then ListBox1.Items.Add(l_line.Trim)
        Next
    End Sub

End Class
