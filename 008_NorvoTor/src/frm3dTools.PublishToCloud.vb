' Publishes a 3D point-cloud project from this form. The project's viewer HTML, XML settings,
' annotations, data file and description files go to blob storage through g_Blob. Point files are
' either uploaded at once on a BackgroundWorker or queued as rows in lsvJobs for a timer to pick
' up. Point totals come from reading the "points" entries in cloud.js files, taken either from
' blob storage or from the local web server folder. The methods share m_FolderName, m_3dFolder,
' m_XMLFolder and m_SelRow, and Button2_Click stores m_PublishNode before publishing so the
' completion handler can update that tree node.
Imports GsGOAM
Imports ExifLib
Imports System.Xml.XPath
Imports Newtonsoft

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created and started only when the first job row is queued, with a 5000 ms interval; later
    ''' Publish or Delete jobs reuse the same running timer because creation is guarded by Is
    ''' Nothing.
    ''' </summary>
    Private WithEvents m_JobTimer As Timer


    ''' <summary>
    ''' Runs in a fixed order: build HTML, upload viewer and description files, update and upload
    ''' 3d_data.xml, then publish points. When argAddtoJob is True, the HTML and data uploads are
    ''' skipped and point publishing becomes a queued "Publish" job row instead of an immediate
    ''' worker run.
    ''' </summary>
    Private Sub PublishtoCloud(ByVal argMakeHTML As Boolean, _
                                ByVal argPublishHTML As Boolean, _
                                ByVal argPublishPoints As Boolean, _
                                ByVal argAddtoJob As Boolean)


        ' The HTML is regenerated before any upload so the upload step below sends the freshly
        ' written files.
        If argMakeHTML = True Then
            MakeHTML(False)
            If g_Local3D Then
                MakeHTMLLocal()
            End If
        End If

        ' In VB, = binds tighter than And, so this reads as argPublishHTML And (argAddtoJob =
        ' False).
        If argPublishHTML And argAddtoJob = False Then

            Dim n3dFile As String = m_3dFolder & "\" & m_FolderName.ToLower & ".html"
            ' The viewer file names are lowercased before upload, and the local-file check at 74
            ' uses the lowercased name.
            Dim n3dLocalFile = m_3dFolder & "\" & m_FolderName.ToLower & "-15.html"
            ' The main viewer page is always uploaded; the "-15" variant is uploaded only when it
            ' exists locally.
            g_Blob.UploadTo3d("3dviewer", n3dFile, "", "text/html", "")

            If IO.File.Exists(n3dLocalFile) Then
                g_Blob.UploadTo3d("3dviewer", n3dLocalFile, "", "text/html", "")
            End If

            'this is the description file-make sure owner of point cloud is the user
            'current version does not support sharing of point clouds
            g_Blob.DeleteBlob3dPnts("pointclouds/" & m_FolderName, m_FolderName & ".json")

            ' The remote description file is deleted unconditionally just above, so if the local
            ' .json is missing the cloud ends up with no description file for this folder.
            If IO.File.Exists(m_3dFolder & "\" & m_FolderName & ".json") Then
                g_Blob.UploadTo3dPnts("pointclouds/" & m_FolderName, m_3dFolder & "\" & m_FolderName & ".json", "", "", False)
            End If

            ' Directory.GetFiles throws if this source folder does not exist, so the folder must
            ' be present before publishing HTML. Only the first .geojson returned is uploaded.
            Dim nGS = GetLocalSourcPath() & "\" & m_FolderName
            'make sure last source name is correct
            Dim lastGeo = IO.Directory.GetFiles(nGS, "*.geojson")
            If lastGeo.Length > 0 Then
                g_Blob.UploadTo3dPnts("pointclouds/" & m_FolderName, lastGeo(0), "", "", False)
            End If
            'upload xml files
            g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName, m_XMLFolder & "\3d_annotations.xml", "", "", "")
            g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName, m_XMLFolder & "\3d_settings.xml", "", "", "")


            If g_Local3D > 0 Then
                ' The local page name comes from replacing ".html". For example, folder "Site1"
                ' gives "...\site1.html", which becomes "...\site1-local.html".
                UploadFiletoLocal3dServer("", n3dFile.Replace(".html", "-local.html"))
            End If

        End If


        'publish data 
        If chkPublishData.Checked = True And argAddtoJob = False Then
            ' If 3d_data.xml is missing it is generated first, so the ReadXml below always has a
            ' file to read.
            Dim xmlDat As New DataSet
            If IO.File.Exists(m_XMLFolder & "\3d_data.xml") = False Then
                'create latitude and longitude
                Create3d_DataXML(m_XMLFolder, CStr(m_SelRow.Item("name")))
            End If

            xmlDat.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)

            ' Only latitude is checked, and when it is missing both latitude and longitude are
            ' added as untyped (string) columns. The code relies on the file having at least one
            ' row, because Rows(0) is used throughout.
            If DataTableColumnExists(xmlDat.Tables(0), "latitude") = False Then
                xmlDat.Tables(0).Columns.Add("latitude")
                xmlDat.Tables(0).Columns.Add("longitude")
            End If
            ' If m_SelRow lacks these columns or holds incompatible values, the exception is
            ' swallowed and the file keeps its previous or empty values.
            Try
                xmlDat.Tables(0).Rows(0).Item("latitude") = m_SelRow.Item("latitude")
                xmlDat.Tables(0).Rows(0).Item("longitude") = m_SelRow.Item("longitude")
            Catch ex As Exception

            End Try

            ' New flag columns are typed Boolean and default to False. The Try below then
            ' overwrites them from the selected row when it can.
            If DataTableColumnExists(xmlDat.Tables(0), "pub3dviewer") = False Then
                xmlDat.Tables(0).Columns.Add("pub3dviewer", GetType(Boolean))
                xmlDat.Tables(0).Columns.Add("pub3dmedia", GetType(Boolean))

                xmlDat.Tables(0).Rows(0).Item("pub3dviewer") = False
                xmlDat.Tables(0).Rows(0).Item("pub3dmedia") = False
            End If
            Try
                xmlDat.Tables(0).Rows(0).Item("pub3dviewer") = m_SelRow.Item("pub3dviewer")
                xmlDat.Tables(0).Rows(0).Item("pub3dmedia") = m_SelRow.Item("pub3dmedia")
            Catch ex As Exception

            End Try

            If DataTableColumnExists(xmlDat.Tables(0), "hasmap") = False Then
                xmlDat.Tables(0).Columns.Add("hasmap", GetType(Boolean))
                ' The string "false" is converted to the column's Boolean type on assignment.
                xmlDat.Tables(0).Rows(0).Item("hasmap") = "false"
            End If
            ' Written back with its schema before upload, so the uploaded copy includes any
            ' columns added above.
            xmlDat.WriteXml(m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
            g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName, m_XMLFolder & "\3d_data.xml", "", "", "")
            If g_Local3D > 0 Then
                UploadFiletoLocal3dServer("xml/" & m_FolderName, m_XMLFolder & "\3d_data.xml")
            End If
        End If


        'publish points
        If argPublishPoints Then
            ' Controls are disabled so no second publish can start while the worker runs;
            ' RunWorkerCompleted re-enables them. The argument "Site1|" splits in DoWork into
            ' {"Site1", ""}, and the empty second field selects the cloud upload path.
            If argAddtoJob = False Then
                Me.treeGroup.Enabled = False
                Me.panGridTools.Enabled = False
                chkFilterWeb.Enabled = False
                Me.Button1.Enabled = False
                statusRunning.Text = "Running..."
                statusRunning.ForeColor = Color.Red
                Me.Button2.Enabled = False
                m_worker3dpulish.RunWorkerAsync(m_FolderName & "|" & "")

            Else
                'publish points 
                Dim nItm As ListViewItem = lsvJobs.Items.Add("Publish")
                ' The subitem order is status, folder, project name, two blank columns, then the
                ' overwrite flag. Whatever processes the job reads these by position.
                nItm.SubItems.Add("Waiting...")
                nItm.SubItems.Add(m_FolderName)
                nItm.SubItems.Add(m_SelRow.Item("name"))
                nItm.SubItems.Add("")
                nItm.SubItems.Add("")
                nItm.SubItems.Add(chkOverwritePnts.Checked.ToString)
                ' A new GUID gives each queued row a unique key, even when the same folder is
                ' queued twice.
                nItm.Name = Guid.NewGuid.ToString

                If m_JobTimer Is Nothing Then
                    m_JobTimer = New Timer
                    m_JobTimer.Interval = 5000
                    m_JobTimer.Start()
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Publishing stops here when the point quota is exhausted. Otherwise the selected tree node is
    ''' saved first, because RunWorkerCompleted later updates that node's icon and count.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If m_3dPointsAvailable = False Then
            Dim nTxt As String = "You have exceeded your authorized point storage. " & vbNewLine & "You will not be able to publish additional points."

            ShowMessage(nTxt, False)
            Exit Sub
        End If
        m_PublishNode = treeGroup.SelectedNode

        If chkUseLocalWebServer.Checked Then
            PublishtoWebServer(chkMakeHTML.Checked, chkPublishHTML.Checked, chkPublishPointCloud.Checked)
        Else
            PublishtoCloud(chkMakeHTML.Checked, chkPublishHTML.Checked, chkPublishPointCloud.Checked, False)
        End If

    End Sub
    ''' <summary>
    ''' Copies converted point-cloud files into the local 3D container. It walks every file under
    ''' the converted folder and skips paths containing "\shapes" or "\lib" as well as .css, .svg
    ''' and .html files. Because noPntFolder is True, "\pointclouds" paths are not excluded. The
    ''' Contains tests are case-sensitive.
    ''' </summary>
    Private Sub PotreetoLocalWebServer()
        CreateLocal3dContainer()

        Dim nDirs As String = m_ConvertedPath & "\" & m_FolderName
        Dim oDirs As New clsSearchDirs
        oDirs.SearchDirs(nDirs)

        Dim nFolder As Boolean = True
        Dim noPntFolder As Boolean = True
        Dim noLibFolder As Boolean = False
        Dim noShapeFolder As Boolean = False


        For Each lDir In oDirs.DirList
            nFolder = True
            If lDir.Contains("\shapes") And noShapeFolder = False Then
                nFolder = False
            End If
            If lDir.Contains("\pointclouds") And noPntFolder = False Then
                nFolder = False
            End If

            If lDir.Contains("\lib") And noLibFolder = False Then
                nFolder = False
            End If

            If nFolder Then
                Dim nFname As String
                Dim nFolderOut As String
                GetFileName(lDir.ToLower, nFname, nFolderOut)
                ' The target subfolder is what remains of the file's lowercased folder after
                ' removing the lowercased root and trimming backslashes.
                Dim cloudName As String = nFolderOut.Replace(nDirs.ToLower, "")
                cloudName = cloudName.Trim("\")
                If lDir.EndsWith(".css") Then
                ElseIf lDir.EndsWith(".svg") Then
                ElseIf lDir.EndsWith(".html") Then
                Else
                    'need to determine if we want to keep
                    UploadFiletoLocal3dContainer(cloudName, lDir)
                End If
            End If
        Next
        oDirs = Nothing
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument must contain "|" or nValue(1) is out of range. A
    ''' second field of "localwebserver" diverts to the local copy and skips all blob uploads.
    ''' </summary>
    Private Sub m_worker3dpulish_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_worker3dpulish.DoWork

        Dim nValue() As String = e.Argument.ToString.Split("|")
        Dim cloudName As String = nValue(0)


        If nValue(1) = "localwebserver" Then
            'uploading to the local web server. Only create points not html
            PotreetoLocalWebServer()

            Exit Sub
        End If


        Dim nDirs As String = m_ConvertedPath & "\" & cloudName

        Dim oDirs As New clsSearchDirs
        oDirs.SearchDirs(nDirs)

        Dim nFolder As Boolean = True
        Dim noPntFolder As Boolean = True
        Dim noLibFolder As Boolean = False
        Dim noShapeFolder As Boolean = False

        For Each lDir In oDirs.DirList
            nFolder = True
            If lDir.Contains("\shapes") And noShapeFolder = False Then
                nFolder = False
            End If
            If lDir.Contains("\pointclouds") And noPntFolder = False Then
                nFolder = False
            End If

            If lDir.Contains("\lib") And noLibFolder = False Then
                nFolder = False
            End If

            If nFolder Then
                Dim nFname As String
                Dim nFolderOut As String
                GetFileName(lDir.ToLower, nFname, nFolderOut)
                ' If nFolderOut is "c:\conv\site1\data\r" and nDirs is "C:\conv\Site1", the prefix
                ' becomes "data\r" after trimming, and then the blob key prefix "data/r".
                Dim blobPrefix As String = nFolderOut.Replace(nDirs.ToLower, "")
                blobPrefix = blobPrefix.Trim("\")
                blobPrefix = blobPrefix.Replace("\", "/")
                If lDir.EndsWith(".css") Then
                ElseIf lDir.EndsWith(".svg") Then
                    'do not need to publish svg for skybox 
                ElseIf lDir.EndsWith(".html") Then
                    'don't do anything 
                ElseIf lDir.EndsWith(".xml") Then
                    ' XML files always go through UploadTo3d, regardless of g_Ver.
                    g_Blob.UploadTo3d(blobPrefix, lDir, "", "", "")
                ElseIf lDir.EndsWith("cloud.js") Then
                    g_Blob.UploadTo3d(blobPrefix, lDir, "", "", "")
                    ' In version 2, cloud.js and sources.json are uploaded to both stores, while
                    ' the bulk point files go only to the points store.
                    If g_Ver = 2 Then
                        g_Blob.UploadTo3dPnts(blobPrefix, lDir, "", "", False)
                    End If
                ElseIf lDir.EndsWith("sources.json") Then
                    g_Blob.UploadTo3d(blobPrefix, lDir, "", "", "")
                    If g_Ver = 2 Then
                        g_Blob.UploadTo3dPnts(blobPrefix, lDir, "", "", False)
                    End If
                Else
                    'need to determine if we want to keep
                    If g_Ver = 1 Then
                        g_Blob.UploadTo3d(blobPrefix, lDir, "", "", "")
                    ElseIf g_Ver = 2 Then
                        g_Blob.UploadTo3dPnts(blobPrefix, lDir, "", "", False)
                    End If

                End If
            End If
        Next
        oDirs = Nothing

    End Sub

    ''' <summary>
    ''' Runs back on the UI thread after DoWork finishes and restores the controls that
    ''' PublishtoCloud disabled. It then recounts points from blob storage for the selected row's
    ''' folder.
    ''' </summary>
    Private Sub m_worker3dpulish_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_worker3dpulish.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        statusRunning.Text = "Paused"
        statusRunning.ForeColor = Color.Black
        Me.Button2.Enabled = True
        Me.Button1.Enabled = True
        Me.treeGroup.Enabled = True
        Me.panGridTools.Enabled = True
        chkFilterWeb.Enabled = True
        'count points
        Dim pntCount As Long = GetCloudPoints(m_SelRow.Item("folder"))
        ' Nothing is updated when the count is 0. For example, 2,345,678 points becomes "2.35 M"
        ' on both the tree row and the count column of 3d_data.xml.
        If pntCount > 0 Then
            m_PublishNode.ImageIndex = 1
            Dim nRow As DataRow = m_PublishNode.Tag
            nRow.Item("count") = Format(Val(pntCount) / 1000000, "0.00 M")

            Dim xmlDat As New DataSet
            xmlDat.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)

            xmlDat.Tables(0).Rows(0).Item("count") = Format(Val(pntCount) / 1000000, "0.00 M")
            xmlDat.WriteXml(m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)

            ' The whole project table is saved and re-uploaded only when the user folder exists
            ' locally.
            If IO.Directory.Exists(m_GOUIDPath) Then
                m_Data.WriteXml(m_GOUIDPath & "\Cloud_3d_db.xml", XmlWriteMode.WriteSchema)
                'upload xml settings
                g_Blob.UploadTo3d("3dviewer", m_GOUIDPath & "\Cloud_3d_db.xml", "", "", "")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Saves settings, then republishes HTML and data without points, and writes .scene3d shortcut
    ''' files under the user's Documents folder. For example, name "Bridge" and folder "br01" give
    ''' "Bridge(br01).scene3d", containing the base URL text.
    ''' </summary>
    Private Sub butSaveXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveXML.Click
        SaveHTMLSettings()

        If m_3dPointsAvailable = False Then
            Dim nTxt As String = "You have exceeded your authorized point storage. " & vbNewLine & "You will not be able to publish additional points."
            ShowMessage(nTxt, False)
            Exit Sub
        End If

        'isn't really important when saving  xml
        If chkUseLocalWebServer.Checked Then
            PublishtoWebServer(True, True, False)
        Else
            PublishtoCloud(True, True, False, False)
        End If
        Try
            Dim nPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\gsgo3d\mapexport"
            CreateFolder(nPath)
            nPath &= "\scenes"
            CreateFolder(nPath)
            Dim n3dFile As String = Me.txtBaseURL.Text
            'prepare
            Dim nfilename As String = m_SelRow.Item("name").ToString
            IO.File.WriteAllText(nPath & "\" & nfilename & "(" & m_FolderName & ").scene3d", n3dFile)

            ' The local shortcut holds a file path instead of the URL and is named
            ' "Bridge-local(br01).scene3d". Any failure while writing the shortcuts is swallowed.
            If g_Local3D > 0 Then
                'create file
                n3dFile = g_LocalWebPath & "\" & Me.m_FolderName.ToLower & "-local.html"
                'prepare
                IO.File.WriteAllText(nPath & "\" & nfilename & "-local(" & m_FolderName & ").scene3d", n3dFile)
            End If
        Catch ex As Exception

        End Try
    End Sub




    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click

    End Sub


    ''' <summary>
    ''' Returns False when there is no share record for this user, or when the record's owner is
    ''' another account. For an owned record, it returns True if more than one share exists for the
    ''' folder. With a single share, it returns True only while the current UTC time has not passed
    ''' DateExpires.
    ''' </summary>
    Private Function IsSharedbyMe(ByVal argFolder As String) As Boolean
        Dim nItm = g_Blob.QueryGo3DShare(argFolder, g_Blob.GoUID)
        If nItm Is Nothing Then Return False

        If nItm.Owner.ToLower = g_Blob.GoUID.ToLower Then
            'query to see if the same folder has been shared with a different account
            Dim iItms = g_Blob.QueryGo3dShares(argFolder)
            If iItms.Count > 1 Then
                Return True
            Else
                Dim nDate As DateTime = Date.Now
                If nDate.ToUniversalTime > nItm.DateExpires Then
                    Return False
                Else
                    Return True
                End If
            End If
        Else
            'No
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True only when a share record exists for this user and its owner is a different
    ''' account.
    ''' </summary>
    Private Function IsSharedwithMe(ByVal argFolder As String) As Boolean
        Dim nItm = g_Blob.QueryGo3DShare(argFolder, g_Blob.GoUID)
        If nItm Is Nothing Then Return False

        If nItm.Owner.ToLower = g_Blob.GoUID.ToLower Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Queues a "Delete" job only after both share checks pass. The delete option text takes the
    ''' last subitem position, where Publish jobs store the overwrite flag.
    ''' </summary>
    Private Sub butDeleteFromCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteFromCloud.Click
        If txtDeleteFolder.Text = "" Then Exit Sub

        If IsSharedbyMe(txtDeleteFolder.Text) Then
            ShowMessage("This folder is shared from another account. Job cannot be created", False)
            Exit Sub
        End If
        If IsSharedwithMe(txtDeleteFolder.Text) Then
            ShowMessage("This folder is flagged as a shared account. Job cannot be created", False)
            Exit Sub
        End If
        Dim nItm As ListViewItem = lsvJobs.Items.Add("Delete")
        nItm.SubItems.Add("Waiting...")
        nItm.SubItems.Add(txtDeleteFolder.Text)
        nItm.SubItems.Add(m_SelRow.Item("name"))
        nItm.SubItems.Add("")
        nItm.SubItems.Add("")
        nItm.SubItems.Add(cboDeleteOption.Text)
        nItm.Name = Guid.NewGuid.ToString

        If m_JobTimer Is Nothing Then
            m_JobTimer = New Timer
            m_JobTimer.Interval = 5000
            m_JobTimer.Start()
        End If

    End Sub


    ''' <summary>
    ''' The list is cleared on every drop-down and refilled from the file, skipping blank lines. If
    ''' the file is missing, the list is left empty.
    ''' </summary>
    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        Dim nFile As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        cboProj4.Items.Clear()
        If IO.File.Exists(nFile) Then
            Dim nLines() As String = IO.File.ReadAllLines(nFile)
            For Each nLine In nLines
                If nLine.Trim = "" Then Continue For
                cboProj4.Items.Add(nLine)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Counts clouds and points served by the local web server and stages copies into
    ''' "_temp\pointclouds": each cloud.js, each project's three XML files, and the top-level HTML
    ''' pages. The totals are stored in m_TotalPC (cloud.js files found) and m_TotalPTs (summed
    ''' points).
    ''' </summary>
    Private Sub CountCloudPointsLocalWeb()
        'count the points, copy the files
        CreateLocal3dContainer()
        Dim nFolders As String() = System.IO.Directory.GetDirectories(m_LocalWebServerPath & "\3dviewer\pointclouds")
        Dim nxmlFolders = System.IO.Directory.GetDirectories(m_LocalWebServerPath & "\3dviewer\xml")

        Dim p3dFolders = System.IO.Directory.GetDirectories(m_LocalWebServerPath & "\3dviewer")
        Dim pntCount As Integer = 0
        Dim pntCounts As Long = 0
        Dim nTempDir = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(nTempDir)
        nTempDir &= "\pointclouds"
        ' The staging folder is emptied before copying. File.Copy does not overwrite, and each
        ' copy has its own Try, so one failed copy does not stop the rest.
        CreateFolder(nTempDir)
        'remove files 
        ClearPointCloudFolder(nTempDir)
        For Each pntFolder In nFolders
            Dim nDest As String
            Dim nFolderName As String
            Dim nFilename As String

            GetFileName(pntFolder, nFilename, nFolderName)
            nDest = nFilename
            Dim pntFiles As String()

            Try
                Dim blankDir As String = ""
                blankDir = m_LocalWebServerPath & "\3dviewer\pointclouds\" & nDest
                If IO.Directory.Exists(blankDir) Then
                    pntFiles = IO.Directory.GetFiles(blankDir)
                End If
            Catch ex As Exception

            End Try



            Try
                For Each fName In pntFiles
                    If fName.EndsWith("cloud.js") Then

                        pntCount += 1
                        ' A point-cloud folder without a matching local folder gets one registered
                        ' through AddLocalFolder.
                        If IO.Directory.Exists(m_LocalPath & "\" & nDest) = False Then
                            AddLocalFolder(nDest)
                        End If
                        Dim nText As String = IO.File.ReadAllText(fName)
                        CreateFolder(nTempDir & "\" & nDest)
                        Try
                            IO.File.Copy(fName, nTempDir & "\" & nDest & "\" & "cloud.js")
                        Catch ex As Exception

                        End Try


                        ' Points are summed the same way GetCloudPoints parses cloud.js.
                        Dim nTokens As String() = nText.Split(",")
                        For Each nF In nTokens
                            If nF.Contains("points") Then
                                Dim nvals = nF.Split(":")

                                ' Val reads the leading number and ignores trailing characters;
                                ' the value is kept as a Long.
                                pntCounts += CLng(Val(nvals(1)))
                            End If
                        Next

                        'Copy image files  - ignore because we are going to synchronize. 


                        'notes: 3dpointcloud image files file names cloud_0_0_17.jpg
                        'file1: <img alt="" src="cloud_0_0_17.jpg" style="width:64px;height:64px;"/><br/>points:
                        'file2: "pointAttributes": "DEFAULT",
                        'file3 : "spacing": 8,0
                        'file4 : "name": "cloud_0_0_17.jpg",
                    End If
                Next
            Catch ex As Exception

            End Try
        Next
        m_TotalPC = pntCount
        m_TotalPTs = pntCounts
        Dim nFilesJ As String()
        'copy project files
        For Each pntFolder In nxmlFolders
            ' Path.GetFileName on a directory path returns its last folder name, which is used as
            ' the project name.
            Dim nXmlName As String = IO.Path.GetFileName(pntFolder)
            CreateFolder(nTempDir & "\" & nXmlName)
            Try
                IO.File.Copy(m_LocalWebServerPath & "\3dviewer\xml\" & nXmlName & "\3d_annotations.xml", nTempDir & "\" & nXmlName & "\" & "3d_annotations.xml")
            Catch ex As Exception

            End Try

            Try
                IO.File.Copy(m_LocalWebServerPath & "\3dviewer\xml\" & nXmlName & "\3d_settings.xml", nTempDir & "\" & nXmlName & "\" & "3d_settings.xml")
            Catch ex As Exception

            End Try

            Try
                IO.File.Copy(m_LocalWebServerPath & "\3dviewer\xml\" & nXmlName & "\3d_data.xml", nTempDir & "\" & nXmlName & "\" & "3d_data.xml")
            Catch ex As Exception

            End Try
        Next



        'get html
        nFilesJ = IO.Directory.GetFiles(m_LocalWebServerPath & "\3dviewer")
        For Each ff In nFilesJ
            If ff.EndsWith(".html") Then

                ' The last backslash-separated segment is the file name, so the pages keep their
                ' names in the staging folder.
                Dim nParts As String() = ff.Split("\")
                Try
                    IO.File.Copy(ff, nTempDir & "\" & nParts(nParts.Length - 1))
                Catch ex As Exception

                End Try

            End If
        Next

    End Sub

    ''' <summary>
    ''' Lists blobs under "3dviewer/pointclouds/&lt;folder&gt;" and sums the points from every
    ''' cloud.js found. Each cloud.js is also saved into the temp staging folder. Only the point
    ''' total is returned; the cloud count is not.
    ''' </summary>
    Private Function GetCloudPoints(ByVal argFolder As String) As Long
        Dim pntCount As Integer = 0
        Dim pntCounts As Long = 0


        'count clouds 
        Dim nTempDir = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(nTempDir)
        nTempDir &= "\pointclouds"
        CreateFolder(nTempDir)
        Dim nFiles = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & argFolder)
        For Each ff In nFiles
            If ff.Blob.Name.EndsWith("cloud.js") Then

                pntCount += 1
                ' The blob is read twice: once as text for parsing and once saved to the staging
                ' file.
                Dim nText As String = ff.Blob.DownloadText
                CreateFolder(nTempDir & "\" & argFolder)
                ff.Blob.DownloadToFile(nTempDir & "\" & argFolder & "\" & "cloud.js")
                ' cloud.js is parsed by splitting on commas and colons. Every segment containing
                ' "points" adds its second field, so ` "points": 1200` adds 1200. Val reads the
                ' leading number and ignores surrounding spaces and trailing characters.
                Dim nTokens As String() = nText.Split(",")
                For Each nF In nTokens
                    If nF.Contains("points") Then
                        Dim nvals = nF.Split(":")

                        pntCounts += CLng(Val(nvals(1)))
                    End If
                Next
            End If
        Next


        Return pntCounts
    End Function
End Class
