Imports System.Data.SqlClient
Imports System.IO
Imports System.ComponentModel
Imports System.Net
Imports System.Xml
Imports System.Xml.XPath
Imports System.Management
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports System.IO.Compression

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the tool tree and the checklist from scratch on each call, then hides every tool
    ''' whose key appears in the inactive list. Unlike LoadToolTree2, "Standard Publisher..." is
    ''' added only in the 64-bit block, and this tree also has an "Image to XYZ Tiles..." node.
    ''' </summary>
    Private Sub LoadToolTree()
        Dim n0 As TreeNode
        Dim strName As String = ""
        ' The 64-bit-only tools follow the checkbox's state at call time. Ticking or clearing it
        ' later has no effect until this method runs again.
        Dim blnIs64Bit As Boolean = chkIs64Bit.Checked

        ' m_ToolList gets one key per node added below. Clearing it first keeps a second call from
        ' adding every key twice.
        m_ToolList.Clear()

        ' When the file is absent, m_ToolActive keeps its earlier value. Its text is expected to
        ' hold node keys, each followed by "|".
        If File.Exists(g_rootProjects + "\InactiveTool.lst") = True Then m_ToolActive = File.ReadAllText(g_rootProjects + "\InactiveTool.lst")

        ' Declared as Object, so toolNode.Name in the loop below is resolved by late binding at
        ' run time.
        Dim toolNode As Object

        With TreeView1.Nodes
            .Clear()

            'Main form for users to pick new projects
            strName = "Select Project..."
            ' The key is the label with spaces turned into underscores, in lower case. For
            ' example, "Select Project..." gives "select_project...". The checklist and
            ' InactiveTool.lst both use this key, never the shown text.
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ToolTipText = "Main form - pick a new project and create a new one"

            'Layer functions
            strName = "Manage Layers (xml)..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ToolTipText = "Import, delete or export GeoSync XML layers"
            ' ImageIndex picks the node's icon from the tree's image list by position.
            n0.ImageIndex = 4

            strName = "Z-Tools Map..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ToolTipText = "Street map - draw polygons"
            n0.ImageIndex = 5

            ' The four download and extract tools exist only when the 64-bit box is ticked. Their
            ' keys can still sit in the list file without harm, because removal only looks at
            ' nodes that were added.
            If blnIs64Bit = True Then

                'USGS Data extraction tools

                strName = "KY ZTile Download..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Kentucky data download for DEM, LAZ, and Imagery"
                n0.ImageIndex = 11

                strName = "User ZTile Download..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Auto download user indexed data"
                n0.ImageIndex = 11

                strName = "Extract by Polygon..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Clip data with saved polygon and " + vbCrLf + "generate txt, laz and tif output"
                n0.ImageIndex = 10

                strName = "USGS DEM Download..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Quickly download and clip USGS terrain data"
                n0.ImageIndex = 11

            End If

            If blnIs64Bit = True Then
                'LIDAR File tools
                strName = "Colorize LIDAR..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ImageIndex = 13
                n0.ToolTipText = "Tools to colorize LAZ files"

                'LIDAR File tools
                strName = "Process DXF or SHP..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ImageIndex = 7
                n0.ToolTipText = "3D DXF to LAZ and geojson " + vbCrLf + "SHP to geojson"

                'LIDAR File tools
                strName = "Standard Publisher..."
                ' Here the key is "standard_publisher...". It has no tooltip.
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ImageIndex = 9

                strName = "RASTER Convert..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                ' Only the shown text changes. A line in InactiveTool.lst has to use
                ' "raster_convert...|" to hide this node, not a key built from "Conversion
                ' Tools...".
                n0.Text = "Conversion Tools..."
                n0.ToolTipText = "Convert LAZ and Raster to different formats"
                n0.ImageIndex = 8

                strName = "Filter LAS..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Tools for filtering LAZ files"
                n0.ImageIndex = 8

                strName = "LAS Version..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                ' The key stays "las_version...", while the node shows "Point Cloud Info
                ' Tools...".
                n0.Text = "Point Cloud Info Tools..."
                n0.ToolTipText = "Convert between versions, compress and " + vbCrLf + "view las info"
                n0.ImageIndex = 8

                strName = "Quick Translate..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ImageIndex = 2
                n0.ToolTipText = "2 Point rotate and align tool"
                ' The node ends with icon 8, because this later assignment replaces the 2 set a
                ' few lines above.
                n0.ImageIndex = 8

                strName = "Reproject LAS..."
                n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
                n0.ToolTipText = "Re-project point cloud to another map projection"
                n0.ImageIndex = 8
            End If


            'TextFile tools
            strName = "TXT to GIS..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            ' The list file must name this tool as "txt_to_gis...", even though it shows "TXT
            ' Processing...".
            n0.Text = "TXT Processing..."
            n0.ToolTipText = "Process txt, xyz, csv files to geojson and XML"
            n0.ImageIndex = 8

            strName = "JSON to XML..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ImageIndex = 8

            strName = "XML to CSV..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ImageIndex = 8

            strName = "Image to XYZTiles..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            ' The key is built from the label without the space: "image_to_xyztiles...". The shown
            ' text "Image to XYZ Tiles..." would turn into a different key.
            n0.Text = "Image to XYZ Tiles..."
            n0.ToolTipText = "Process PDF, PNG or JPG to XYZ Tiles"
            n0.ImageIndex = 8

            strName = "Unzip Files..."
            n0 = .Add(strName.Replace(" ", "_").ToLower(), strName)
            n0.ImageIndex = 8
        End With

        ' The checklist is filled before any nodes are removed, so it lists every tool that was
        ' added. Its item order matches m_ToolList and the tree's order of addition.
        chkToolList.Items.Clear()
        For Each toolNode In TreeView1.Nodes
            m_ToolList.Add(toolNode.Name)
            chkToolList.Items.Add(toolNode.Name)
        Next

        Dim pos As Integer = 0
        ' The outer loop only sets the number of passes, one per tool. Each pass removes at most
        ' one node. For example, with three inactive tools, the first three passes each remove
        ' one, and the remaining passes find nothing.
        For Each tlist As String In m_ToolList

            'Search inactive ones, remove them from tree and check them in the list
            For Each t0 As TreeNode In TreeView1.Nodes
                ' This is a substring test on the whole file text. If "filter_las...|" appears
                ' anywhere in it, that node is removed. Keys with no "|" after them never match.
                If m_ToolActive.Contains(t0.Name + "|") = True Then
                    ' Removing a node changes the collection the inner For Each is walking. That
                    ' is why the inner loop exits right after one removal, and the next outer pass
                    ' walks the collection again from the start.
                    TreeView1.Nodes.Remove(t0)

                    For pos = 0 To chkToolList.Items.Count - 1
                        ' The matching checklist entry is ticked, so a ticked item means the tool
                        ' is hidden from the tree.
                        If chkToolList.Items(pos) = t0.Name Then chkToolList.SetItemChecked(pos, True)
                    Next
                    Exit For
                End If
            Next

        Next
    End Sub

    'Pass parameters into form
    Sub SetParameters(ByVal argP As String)
        ' Only stores the string in m_Parameters. Nothing else happens here.
        m_Parameters = argP


    End Sub

    ''' <summary>
    ''' Downloads OSGeo4W64.zip from the DownloadRoot setting, unpacks it into the extract path,
    ''' then fills the PDAL and QGIS path boxes from the folder in txtOSGEO. Any exception is
    ''' swallowed, and the lines after the Try still reset the cursor and hide the running label.
    ''' </summary>
    Private Sub GetOSGEO()
        Dim filename As String
        Dim folderPath As String
        Dim distPath As String
        Dim extractPath As String
        Dim pdalPath As String
        Dim qgisPath As String


        Dim webClient As WebClient
        Dim myStringWebResource As String

        Try
            ' The URL is plain concatenation, so DownloadRoot has to end with a "/" for the file
            ' name to be joined correctly.
            myStringWebResource = My.Settings.DownloadRoot & "OSGeo4W64.zip"

            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' The folder actually used is the text box value, which replaces the Documents path
            ' set on the line above.
            folderPath = txtOSGEO.Text

            CreateFolder(txtOSGEO.Text)
            ' extractPath is then used as a folder prefix that ends in "\". "OSGeo4W64.zip" is
            ' appended to it directly, and TrimEnd strips that separator later.
            GetFileName(folderPath, distPath, extractPath)

            filename = extractPath + "OSGeo4W64.zip"
            ' If DeleteFile2 removes an earlier archive, the Exists test below is False and a
            ' fresh copy is downloaded. If the file is still there, nothing is downloaded or
            ' extracted, and the path boxes are left as they were.
            DeleteFile2(filename)
            If System.IO.File.Exists(filename) = False Then
                g_Form.Cursor = Cursors.WaitCursor
                labRunning.Visible = True
                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource
                ' DownloadFile returns only after the whole file is written, so the extraction
                ' that follows sees a complete archive.
                webClient.DownloadFile(myStringWebResource, filename)
                webClient = Nothing

                ' The target folder loses its trailing backslash. For example, "C:\OSGeo\" becomes
                ' "C:\OSGeo".
                ExtractZipFile(filename, "", extractPath.TrimEnd("\"c))

                ' Label5 turns black when the OSGeo folder exists. Otherwise it turns red and the
                ' link is shown again.
                Label5.ForeColor = Color.Black
                If System.IO.Directory.Exists(txtOSGEO.Text) = True Then
                    pdalPath = txtOSGEO.Text + "\bin"
                    qgisPath = txtOSGEO.Text
                    linkOSGEO.Visible = False
                Else
                    Label5.ForeColor = Color.Red
                    linkOSGEO.Visible = True
                End If

                ' pdalPath and qgisPath are set only when the OSGeo folder exists. Otherwise they
                ' stay Nothing, Directory.Exists returns False for Nothing, and both boxes are
                ' cleared.
                If System.IO.Directory.Exists(pdalPath) = True Then
                    txtPdalPath.Text = pdalPath
                Else
                    txtPdalPath.Text = ""
                End If

                If System.IO.Directory.Exists(qgisPath) = True Then
                    txtQGISPath.Text = qgisPath
                Else
                    txtQGISPath.Text = ""
                End If
            End If

        Catch ex As Exception

        End Try
        g_Form.Cursor = Cursors.Default
        labRunning.Visible = False

    End Sub

    ''' <summary>
    ''' Copies the grids archive shipped beside the executable into &lt;local path&gt;\grids as
    ''' grids.zip, then unpacks it there. The copy overwrites any earlier grids.zip. A failure in
    ''' either step is swallowed.
    ''' </summary>
    Private Sub GetGridsInstalled()
        Dim filename1 As String
        Dim filename2 As String
        Dim filename2a As String
        Dim filename2b As String
        Dim gridsZip As String


        Dim folderPath As String

        Try
            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            folderPath = txtLocalPath.Text + "\grids"

            CreateFolder(folderPath)

            ' The shipped file carries a ".2" suffix. It is renamed to grids.zip by the copy so
            ' the extractor gets a plain .zip name.
            gridsZip = Application.StartupPath + "\grids\grids.zip.2"
            File.Copy(gridsZip, folderPath + "\grids.zip", True)

            gridsZip = folderPath + "\grids.zip"
            filename1 = folderPath + "\KYAPED_Dems.shp.gse.xml"
            filename2 = folderPath + "\KYAPED_6IN_Aerial.shp.gse.xml"
            filename2a = folderPath + "\KYAPED_1FT_Aerial.shp.gse.xml"
            filename2b = folderPath + "\Kentucky_10K_NAIP.shp.gse.xml"

            ExtractZipFile(gridsZip, "", folderPath)

            ' This line is reached only when both the copy and the extraction succeed. On any
            ' failure, the link stays visible.
            linkgrids.Visible = False

        Catch ex As Exception

        End Try
        ' Restores the cursor and hides the running label whatever happened in the Try.
        g_Form.Cursor = Cursors.Default
        labRunning.Visible = False


    End Sub


    ''' <summary>
    ''' Downloads the single grid definition into &lt;local path&gt;\grids only when it is not
    ''' already there, so an existing file is never refreshed. Errors are swallowed, and the cursor
    ''' and labels are left unchanged.
    ''' </summary>
    Private Sub GetLojicGrid()
        Dim filename1 As String
        Dim folderPath As String

        Dim webClient As WebClient
        Dim myStringWebResource As String

        Try
            myStringWebResource = My.Settings.DownloadRoot & "LojicTile.shp.gse.xml"

            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            folderPath = txtLocalPath.Text + "\grids"

            CreateFolder(folderPath)

            filename1 = folderPath + "\LojicTile.shp.gse.xml"

            If System.IO.File.Exists(filename1) = False Then
                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource
                webClient.DownloadFile(myStringWebResource, filename1)
                webClient = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fetches four grid definition files into &lt;local path&gt;\grids. Whether anything is
    ''' downloaded depends only on the first file's presence. When it exists, none of the four are
    ''' fetched, even if some of the others are missing.
    ''' </summary>
    Private Sub GetGrids()
        Dim filename1 As String
        Dim filename2 As String
        Dim filename2a As String
        Dim filename2b As String

        Dim folderPath As String

        Dim webClient As WebClient
        Dim myStringWebResource As String

        ' All four URLs are built before the Try, by plain concatenation onto DownloadRoot.
        myStringWebResource = My.Settings.DownloadRoot & "KYAPED_Dems.shp.gse.xml"
        Dim myStringWebResource2 As String = My.Settings.DownloadRoot & "KYAPED_6IN_Aerial.shp.gse.xml"
        Dim myStringWebResource2a As String = My.Settings.DownloadRoot & "KYAPED_1FT_Aerial.shp.gse.xml"
        Dim myStringWebResource2b As String = My.Settings.DownloadRoot & "Kentucky_10K_NAIP.shp.gse.xml"

        Try
            folderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            folderPath = txtLocalPath.Text + "\grids"

            CreateFolder(folderPath)

            filename1 = folderPath + "\KYAPED_Dems.shp.gse.xml"
            filename2 = folderPath + "\KYAPED_6IN_Aerial.shp.gse.xml"
            filename2a = folderPath + "\KYAPED_1FT_Aerial.shp.gse.xml"
            filename2b = folderPath + "\Kentucky_10K_NAIP.shp.gse.xml"

            ' If one download throws, the later ones are skipped and the link stays visible. Files
            ' that were already written stay on disk. If the first file was written, later calls
            ' skip all four.
            If System.IO.File.Exists(filename1) = False Then
                g_Form.Cursor = Cursors.WaitCursor
                labRunning.Visible = True

                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource
                ' Each download returns only after its file is complete, so the four run one after
                ' another.
                webClient.DownloadFile(myStringWebResource, filename1)
                webClient = Nothing

                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource2
                webClient.DownloadFile(myStringWebResource, filename2)
                webClient = Nothing

                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource2a
                webClient.DownloadFile(myStringWebResource, filename2a)
                webClient = Nothing

                webClient = Nothing
                webClient = New WebClient()
                myStringWebResource = myStringWebResource2b
                webClient.DownloadFile(myStringWebResource, filename2b)
                webClient = Nothing

                ' The link is hidden only after all four downloads succeed.
                linkgrids.Visible = False
            End If

        Catch ex As Exception

        End Try
        g_Form.Cursor = Cursors.Default
        labRunning.Visible = False

    End Sub

    ''' <summary>
    ''' Builds the folder tree for the current project under g_rootProjects. Each parent is created
    ''' before its children. For example, a project "Demo" ends with
    ''' &lt;projects&gt;\Demo\z_tools\json\layer.
    ''' </summary>
    Private Sub CreateProjectFolders()
        CreateFolder(g_rootFolder)
        CreateFolder(g_rootProjects)

        Dim ftest As String = g_rootProjects

        CreateFolder(ftest + "\" + g_Project)
        CreateFolder(ftest + "\" + g_Project + "\xml")
        CreateFolder(ftest + "\" + g_Project + "\dxf")
        CreateFolder(ftest + "\" + g_Project + "\hotspot")
        CreateFolder(ftest + "\" + g_Project + "\3dviewer")
        CreateFolder(ftest + "\" + g_Project + "\results")
        CreateFolder(ftest + "\" + g_Project + "\text")
        ' From here on, ftest points at the project's z_tools folder, so the remaining folders are
        ' created inside it.
        ftest = ftest + "\" + g_Project + "\z_tools"
        CreateFolder(ftest)
        CreateFolder(ftest + "\json")
        CreateFolder(ftest + "\json\layer")
        CreateFolder(ftest + "\json\measure")
        CreateFolder(ftest + "\output_las")
        CreateFolder(ftest + "\tile_downloads")
    End Sub


    ''' <summary>
    ''' Runs on the BackgroundWorker's thread. Packages staged under g_rootData\_temp\packages are
    ''' moved into place first. gsviewer, gscli and cloudcompare each have their installed copy
    ''' deleted, the staged copy put in its place, and the staged folder removed. Each package has
    ''' its own Try, so a failure in one does not stop the rest.
    ''' </summary>
    Private Sub m_workerPackageUpdates_DoWork(ByVal sender As Object,
                                              ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_workerPackageUpdates.DoWork

        ' base ends in "\", so "programs\..." is appended directly.
        Dim base As String = g_rootFolder + "\"
        Dim valreren As String = base + "programs"
        Dim srch As clsSearchDirs
        CreateFolder(base)

        srch = New clsSearchDirs

        Dim tpath2 As String = g_rootData + "\_temp"
        ' A staged package folder means an update is waiting to be installed.
        If System.IO.Directory.Exists(tpath2 + "\packages\gsviewer") = True Then
            Try
                My.Computer.FileSystem.DeleteDirectory(base + "programs\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)
                'copy files over from tpath2 to project folder
                My.Computer.FileSystem.CopyDirectory(tpath2 + "\packages\gsviewer", base + "programs\gsviewer", True)
                'remove packages directory
                My.Computer.FileSystem.DeleteDirectory(tpath2 + "\packages\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        End If
        ' The server package is copied into the projects root with overwrite set, without deleting
        ' the existing server folder first. Files that are not in the package stay in place.
        If System.IO.Directory.Exists(tpath2 + "\packages\server") = True Then
            Try
                'copy files over from tpath2 to project folder
                My.Computer.FileSystem.CopyDirectory(tpath2 + "\packages\server", g_rootProjects + "\server", True)
                'remove packages directory
                My.Computer.FileSystem.DeleteDirectory(tpath2 + "\packages\server", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        End If


        If System.IO.Directory.Exists(tpath2 + "\packages\gscli") = True Then
            Try
                My.Computer.FileSystem.DeleteDirectory(base + "programs\gscli", FileIO.DeleteDirectoryOption.DeleteAllContents)
                'copy files over from tpath2 to project folder
                My.Computer.FileSystem.CopyDirectory(tpath2 + "\packages\gscli", base + "programs\gscli", True)
                'remove packages directory
                My.Computer.FileSystem.DeleteDirectory(tpath2 + "\packages\gscli", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        End If
        If System.IO.Directory.Exists(tpath2 + "\packages\cloudcompare") = True Then
            Try
                My.Computer.FileSystem.DeleteDirectory(base + "programs\cloudcompare", FileIO.DeleteDirectoryOption.DeleteAllContents)
                'copy files over from tpath2 to project folder
                My.Computer.FileSystem.CopyDirectory(tpath2 + "\packages\cloudcompare", base + "programs\cloudcompare", True)
                'remove packages directory
                My.Computer.FileSystem.DeleteDirectory(tpath2 + "\packages\cloudcompare", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        End If


        'Check for new versions of tools
        CheckonPackageUpdates("CloudCompare")
        ' These update checks run only after any staged packages have been moved, still on the
        ' worker thread.
        CheckonPackageUpdates("gsviewer")
        CheckonPackageUpdates("gscli")
        CheckonPackageUpdates("server")

    End Sub


    ''' <summary>
    ''' Disposes the worker and clears the field once it finishes. A new worker must therefore be
    ''' created and assigned before another run.
    ''' </summary>
    Private Sub m_workerPackageUpdates_RunWorkerCompleted(ByVal sender As Object,
                                                  ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerPackageUpdates.RunWorkerCompleted

        m_workerPackageUpdates.Dispose()
        m_workerPackageUpdates = Nothing
    End Sub

    ''' <summary>
    ''' Each of the three copies has its own Try, so a failure in one still lets the others run.
    ''' </summary>
    Friend Sub DeployServer(ByVal argFolder As String)
        '--------------------------------------------------------------------------------------------------------
        'Purpose:   Copy server libraries and viewer to project folder if needed
        '--------------------------------------------------------------------------------------------------------
        Dim server As String = argFolder + "\server"
        Dim valreren As String = argFolder + "\programs"

        CreateFolder(server)
        CreateFolder(valreren)

        Try
            ' potree.js stands as the marker for the whole libs tree. If it exists, nothing is
            ' copied, even when other library files are missing. libs16 below follows the same
            ' rule.
            If System.IO.File.Exists(server + "\libs\potree\potree.js") = False Then
                My.Computer.FileSystem.CopyDirectory(g_rootFolder + "\server\libs", server + "\libs")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(server + "\libs16\potree\potree.js") = False Then
                My.Computer.FileSystem.CopyDirectory(g_rootFolder + "\server\libs16", server + "\libs16")
            End If
        Catch ex As Exception
        End Try

        Try
            If System.IO.File.Exists(valreren + "\gsviewer\gsviewer.exe") = False Then
                ' gshandler.exe is copied, with overwrite, only when gsviewer.exe is missing from
                ' the target programs folder.
                My.Computer.FileSystem.CopyFile(g_rootFolder + "\server\gshandler.exe", server + "\gshandler.exe", True)
                My.Computer.FileSystem.CopyDirectory(g_rootFolder + "\programs\gsviewer", valreren + "\gsviewer")
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
