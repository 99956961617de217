' Switches which tool panel the main window hosts. Picking a tree node calls ProcessTool. It first
' tears down every tool form this class creates, then reloads the shared global settings from the
' main form's text boxes. Next it makes sure the project's defaults.ini and the proj4 preference
' list are up to date, and only then builds the chosen tool form and moves its Panel1 into
' pantool. Each Close routine undoes that hosting in a fixed order: the panel goes back to its own
' form, then the form is closed and disposed, then the field is cleared. A later call can
' therefore test the field for Nothing to know whether anything is still hosted.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports System.IO

Imports DotSpatial

Imports DotSpatial.Projections

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' argName is a tree node Name such as "filter_las...". The globals set here are refreshed on
    ''' every call, so tools always see the current text box values rather than those from the
    ''' previous selection.
    ''' </summary>
    Private Sub ProcessTool(ByVal argName As String)
        Cursor = Cursors.WaitCursor


        ' Every tool field that a Case below can fill is closed first, so only the newly chosen
        ' panel ends up in pantool. A Close routine does nothing when its field is already
        ' Nothing, so calling all of them on first use is harmless.
        ClosefrmProfileSection()
        ClosefrmFeaturestoPointClouds()
        ClosefrmIMGtoASC()
        ClosefrmASCtoLAS()
        ClosefrmLASVersion()
        ClosefrmDownloadTiles()
        ClosefrmUnzipFiles()
        ClosefrmJsontoXML()
        ClosefrmKYPointElev()
        ClosefrmGravityNodetoLine()
        ClosefrmXMLtoCSV()
        ClosefrmPDALColor()
        ClosefrmFilterLAS()
        ClosefrmXML()
        ClosefrmExtractByPolygon()
        ClosefrmKYZTileDownload()
        ClosefrmQuickTranslate()
        ClosefrmZMap()
        ClosefrmHAG()
        ClosefrmPlane()
        ClosefrmReproject()
        ClosefrmUSGSDem()
        ClosefrmProcessDXF()
        ClosefrmTXTtoGIS()
        ClosefrmUserDownload()
        ClosefrmPublisher()
        CloseImageTiles()

        ' Hidden for every tool; only the "select_project..." case makes it visible again.
        panProject.Visible = False

        g_rootFolder = txtLocalPath.Text
        ' Projects live in a fixed subfolder of the project path, e.g. "D:\Work" gives
        ' "D:\Work\Projects".
        g_rootProjects = txtProjectPath.Text & "\Projects"

        ' The Server folder doubles as the marker that deployment already happened, so
        ' DeployServer runs only the first time a given project path is used.
        If Not System.IO.Directory.Exists(txtProjectPath.Text & "\Server") Then DeployServer(txtProjectPath.Text)
        g_CustomMap = txtArcGISService.Text.ToLower 'Only lower
        g_MaxZoom = txtMaxZoom.Text

        ' With no project typed, a new GUID becomes the project name, so the folders created below
        ' get a unique name; the toolstrip label is left unchanged in that branch.
        If cboProject.Text = "" Then
            g_Project = Guid.NewGuid.ToString
        Else
            g_Project = cboProject.Text
            ' PadRight(20) guarantees at least 15 characters so Substring cannot throw on short
            ' names: "Bridge" becomes "Bridge" plus nine spaces and "...", and "CountyRoadSurvey2"
            ' becomes "CountyRoadSurve...".
            tlStripProject.Text = g_Project.PadRight(20).Substring(0, 15) & "..."
        End If

        ' PDAL is looked for in the bin folder under the OSGeo root, while the QGIS path is the
        ' root itself.
        g_PDALPath = txtOSGEO.Text & "\bin"
        g_QGISpath = txtOSGEO.Text
        ' Runs after g_rootProjects and g_Project are set, because the defaults.ini path below is
        ' built from both; a write failure there is swallowed by its Try.
        CreateProjectFolders()

        'Reset the project's reference layer and hotspots
        cboHotSpots.Text = ""
        ' Both combos are blanked first, so they stay empty unless defaults.ini names a file that
        ' still exists.
        cboReferenceLayer.Text = ""

        ' The combo value also feeds the preference list update further down.
        g_ProjectionDefault = cboProj4.Text

        '[PROJ4]
        Dim strDefaultText As String = "[PROJ4]" & vbCrLf & g_ProjectionDefault
        If Not System.IO.File.Exists(g_rootProjects & "\" & g_Project & "\defaults.ini") Then
            Try
                File.WriteAllText(g_rootProjects & "\" & g_Project & "\defaults.ini", strDefaultText)
            Catch ex As Exception

            End Try

        Else
            'Reference layer
            Dim strReference As String = ReadINI(g_rootProjects & "\" & g_Project & "\defaults.ini", "[REFLAYER]")
            If strReference <> "" Then
                ' The saved name is trusted only if the file is still present in the project's xml
                ' folder; otherwise the combo stays blank.
                If System.IO.File.Exists(g_rootProjects & "\" & g_Project & "\xml\" & strReference) Then
                    cboReferenceLayer.Text = strReference
                Else

                End If
            Else

            End If

            'Hotspots
            Dim strHotspot As String = ReadINI(g_rootProjects & "\" & g_Project & "\defaults.ini", "[HOTSPOT]")
            If strHotspot <> "" Then
                If System.IO.File.Exists(g_rootProjects & "\" & g_Project & "\hotspot\" & strHotspot) Then
                    cboHotSpots.Text = strHotspot
                Else

                End If
            Else

            End If

        End If

        ' g_rootData is not set in this file, so it must be valid before ProcessTool runs or the
        ' path points to the wrong place.
        Dim f As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        Try

            ' Nothing is created when the preference file is absent; the projection is only
            ' appended to an existing list.
            If System.IO.File.Exists(f) Then
                Dim s As String = System.IO.File.ReadAllText(f)
                ' Contains is a substring test, so a projection string that is part of an existing
                ' entry counts as present. An empty combo also matches, since every string
                ' contains "", so blank entries are never appended.
                If s.Contains(cboProj4.Text) Then
                Else
                    s = s & vbCrLf & cboProj4.Text
                    System.IO.File.WriteAllText(f, s)
                End If


            End If


        Catch ex As Exception

        End Try

        Try
            Dim myPath As String
            Dim myFi As String
            ' GetFileName splits g_rootProjects into the myFi and myPath arguments; only the
            ' folder part is used below.
            GetFileName(g_rootProjects, myFi, myPath)
            ' No separator is inserted here, so myPath has to end with a path separator for this
            ' path to be valid.
            g_GsViewerExe = myPath & "programs\gsviewer\gsviewer.exe"
            ' An empty g_GsViewerExe marks the viewer as unavailable, rather than leaving a path
            ' to a missing program.
            If System.IO.File.Exists(g_GsViewerExe) Then
            Else
                g_GsViewerExe = ""
            End If
        Catch ex As Exception

        End Try

        ' A node Name that matches no Case leaves pantool empty, because every tool was already
        ' closed above.
        Select Case argName
            Case "select_project..."
                GetProjectsList(cboProject)
                panProject.Visible = True

            Case "process_dxf_or_shp..."
                ' Each tool follows the same hosting sequence. Panel1 is reparented into pantool
                ' first, then the form is shown minimized and hidden at once. Show makes the form
                ' go through its load so the panel's contents are set up, while Hide keeps the
                ' separate window away and the borrowed panel visible in the main form.
                m_frmProcessDXF = New frmProcessDXF
                m_frmProcessDXF.Panel1.Parent = pantool
                m_frmProcessDXF.WindowState = FormWindowState.Minimized
                m_frmProcessDXF.Show()
                m_frmProcessDXF.Hide()

            Case "txt_to_gis..."
                m_frmTXTtoGIS = New frmTXTtoGIS
                m_frmTXTtoGIS.Panel1.Parent = pantool
                m_frmTXTtoGIS.WindowState = FormWindowState.Minimized
                m_frmTXTtoGIS.Show()
                m_frmTXTtoGIS.Hide()

            Case "usgs_dem_download..."
                m_frmUSGSDem = New frmUSGSDEM
                m_frmUSGSDem.Panel1.Parent = pantool
                m_frmUSGSDem.WindowState = FormWindowState.Minimized
                m_frmUSGSDem.Show()
                m_frmUSGSDem.Hide()

            Case "standard_publisher..."
                ' The Publisher case follows the same reparent, minimize, show and hide sequence
                ' as the DXF tool above.
                m_frmPublisher = New frmPublisher

                m_frmPublisher.Panel1.Parent = pantool
                m_frmPublisher.WindowState = FormWindowState.Minimized
                m_frmPublisher.Show()
                m_frmPublisher.Hide()

            Case "ky_profile_and_sections..."
                m_frmProfileSection = New frmProfileSection
                m_frmProfileSection.Panel1.Parent = pantool
                m_frmProfileSection.WindowState = FormWindowState.Minimized
                m_frmProfileSection.Show()
                m_frmProfileSection.Hide()

            Case "create_plane..."
                m_frmPlane = New frmPlane
                m_frmPlane.Panel1.Parent = pantool
                m_frmPlane.WindowState = FormWindowState.Minimized
                m_frmPlane.Show()
                m_frmPlane.Hide()

            Case "reproject_las..."
                m_frmReproject = New frmReproject
                m_frmReproject.Panel1.Parent = pantool
                m_frmReproject.WindowState = FormWindowState.Minimized
                m_frmReproject.Show()
                m_frmReproject.Hide()

            Case "manage_layers_(xml)..."
                m_frmXML = New frmXML
                m_frmXML.Panel1.Parent = pantool
                m_frmXML.WindowState = FormWindowState.Minimized
                m_frmXML.Show()
                m_frmXML.Hide()

            Case "z-tools_map..."
                m_frmZMap = New frmZMap
                m_frmZMap.Panel1.Parent = pantool
                m_frmZMap.WindowState = FormWindowState.Minimized
                m_frmZMap.Show()
                m_frmZMap.Hide()

            Case "height_above_ground..."
                m_frmHAG = New frmHAG
                m_frmHAG.Panel1.Parent = pantool
                m_frmHAG.WindowState = FormWindowState.Minimized
                m_frmHAG.Show()
                m_frmHAG.Hide()

            Case "ky_ztile_download..."
                m_frmKYZTileDownload = New frmKYZTileDownload
                m_frmKYZTileDownload.Panel1.Parent = pantool
                m_frmKYZTileDownload.WindowState = FormWindowState.Minimized
                m_frmKYZTileDownload.Show()
                m_frmKYZTileDownload.Hide()

            Case "user_ztile_download..."

                ' Reuses the frmKYZTileDownload class but keeps it in its own field so
                ' ClosefrmUserDownload, not ClosefrmKYZTileDownload, tears it down. SetUserMode is
                ' called before the panel is moved and the form shown.
                m_frmUserDownload = New frmKYZTileDownload
                m_frmUserDownload.SetUserMode()
                m_frmUserDownload.Panel1.Parent = pantool
                m_frmUserDownload.WindowState = FormWindowState.Minimized
                m_frmUserDownload.Show()
                m_frmUserDownload.Hide()

            Case "filter_las..."
                m_frmFilterLAS = New frmFilterLAS
                m_frmFilterLAS.Panel1.Parent = pantool
                m_frmFilterLAS.WindowState = FormWindowState.Minimized
                m_frmFilterLAS.Show()
                m_frmFilterLAS.Hide()

            Case "gravity_node_to_line..."
                m_frmGravityNodetoLine = New frmGravityNodetoLine
                m_frmGravityNodetoLine.Panel1.Parent = pantool
                m_frmGravityNodetoLine.WindowState = FormWindowState.Minimized
                m_frmGravityNodetoLine.Show()
                m_frmGravityNodetoLine.Hide()

            Case "quick_translate..."
                m_frmQuickTranslate = New frmQuickTranslate
                m_frmQuickTranslate.Panel1.Parent = pantool
                m_frmQuickTranslate.WindowState = FormWindowState.Minimized
                m_frmQuickTranslate.Show()
                m_frmQuickTranslate.Hide()

            Case "xml_to_csv..."
                m_frmXMLtoCSV = New frmXMLtoCSV
                m_frmXMLtoCSV.Panel1.Parent = pantool
                m_frmXMLtoCSV.WindowState = FormWindowState.Minimized
                m_frmXMLtoCSV.Show()
                m_frmXMLtoCSV.Hide()

            Case "extract_by_polygon..."
                m_frmExtractbyPolygon = New frmExtractbyPolygon
                m_frmExtractbyPolygon.Panel1.Parent = pantool
                m_frmExtractbyPolygon.WindowState = FormWindowState.Minimized
                m_frmExtractbyPolygon.Show()
                m_frmExtractbyPolygon.Hide()

            Case "colorize_lidar..."
                m_frmPDALColor = New frmPDALColor
                m_frmPDALColor.Panel1.Parent = pantool
                m_frmPDALColor.WindowState = FormWindowState.Minimized
                m_frmPDALColor.Show()
                m_frmPDALColor.Hide()

            Case "ky_point_elevations..."
                m_frmKYPointElev = New frmKYPointElev
                m_frmKYPointElev.Panel1.Parent = pantool
                m_frmKYPointElev.WindowState = FormWindowState.Minimized
                m_frmKYPointElev.Show()
                m_frmKYPointElev.Hide()

            Case "point_features_to_las..."
                m_frmFeaturestoPointClouds = New frmFeaturestoPointClouds
                m_frmFeaturestoPointClouds.Panel1.Parent = pantool
                m_frmFeaturestoPointClouds.WindowState = FormWindowState.Minimized
                m_frmFeaturestoPointClouds.Show()
                m_frmFeaturestoPointClouds.Hide()

            Case "raster_convert..."
                m_frmIMGtoASC = New frmIMGtoASC
                m_frmIMGtoASC.Panel1.Parent = pantool
                m_frmIMGtoASC.WindowState = FormWindowState.Minimized
                m_frmIMGtoASC.Show()
                m_frmIMGtoASC.Hide()

            Case "asc_to_las..."
                m_frmASCtoLAS = New frmASCtoLAS
                m_frmASCtoLAS.Panel1.Parent = pantool
                m_frmASCtoLAS.WindowState = FormWindowState.Minimized
                m_frmASCtoLAS.Show()
                m_frmASCtoLAS.Hide()

            Case "las_version..."
                m_frmLASVersion = New frmLASVersion
                m_frmLASVersion.Panel1.Parent = pantool
                m_frmLASVersion.WindowState = FormWindowState.Minimized
                m_frmLASVersion.Show()
                m_frmLASVersion.Hide()

            Case "download_tiles..."
                m_frmDownloadTiles = New frmDownloadTiles
                m_frmDownloadTiles.Panel1.Parent = pantool
                m_frmDownloadTiles.WindowState = FormWindowState.Minimized
                m_frmDownloadTiles.Show()
                m_frmDownloadTiles.Hide()

            Case "image_to_xyztiles..."
                ' A frmTileCache instance is stored in m_ImageTiles, which CloseImageTiles
                ' releases on the next switch.
                m_ImageTiles = New frmTileCache
                m_ImageTiles.Panel1.Parent = pantool
                m_ImageTiles.WindowState = FormWindowState.Minimized
                m_ImageTiles.Show()
                m_ImageTiles.Hide()

            Case "unzip_files..."
                m_frmUnzipFiles = New frmUnzipFiles
                m_frmUnzipFiles.Panel1.Parent = pantool
                m_frmUnzipFiles.WindowState = FormWindowState.Minimized
                m_frmUnzipFiles.Show()
                m_frmUnzipFiles.Hide()

            Case "json_to_xml..."
                ' The field name differs in case from the class but is the same one
                ' ClosefrmJsontoXML clears.
                m_frmjsontoxml = New frmJsontoXML
                m_frmjsontoxml.Panel1.Parent = pantool
                m_frmjsontoxml.WindowState = FormWindowState.Minimized
                m_frmjsontoxml.Show()
                m_frmjsontoxml.Hide()

        End Select
        ' Reached only when nothing above throws; the wait cursor set at the start is replaced
        ' here.
        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' The node's Name drives the tool choice, while its Text is what the user sees in the strip
    ''' label after the tool is hosted.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        'Process Selected Tool
        ProcessTool(e.Node.Name)
        ToolStripLabel1.Text = e.Node.Text

    End Sub


    ''' <summary>
    ''' Panel1 is moved back into its own form before Close and Dispose. That removes it from
    ''' pantool's Controls and lets the form dispose it together with its other controls; otherwise
    ''' the dead panel would stay in pantool. Clearing the field afterwards makes a repeat call a
    ''' no-op.
    ''' </summary>
    Private Sub ClosefrmReproject()
        If Not m_frmReproject Is Nothing Then
            With m_frmReproject
                .Panel1.Parent = m_frmReproject
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmReproject = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Releases the frmTileCache created by the "image_to_xyztiles..." case, using the same
    ''' return-panel, close, dispose and clear order.
    ''' </summary>
    Private Sub CloseImageTiles()
        If Not m_ImageTiles Is Nothing Then
            With m_ImageTiles
                .Panel1.Parent = m_ImageTiles
                .Close() 'unloads form
                .Dispose()
            End With
            m_ImageTiles = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Same teardown order for the panel hosted by the "standard_publisher..." case.
    ''' </summary>
    Private Sub ClosefrmPublisher()
        If Not m_frmPublisher Is Nothing Then
            With m_frmPublisher
                .Panel1.Parent = m_frmPublisher
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmPublisher = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "txt_to_gis..." tool.
    ''' </summary>
    Private Sub ClosefrmTXTtoGIS()
        If Not m_frmTXTtoGIS Is Nothing Then
            With m_frmTXTtoGIS
                .Panel1.Parent = m_frmTXTtoGIS
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmTXTtoGIS = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Same teardown order for the "process_dxf_or_shp..." tool.
    ''' </summary>
    Private Sub ClosefrmProcessDXF()
        If Not m_frmProcessDXF Is Nothing Then
            With m_frmProcessDXF
                .Panel1.Parent = m_frmProcessDXF
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmProcessDXF = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "usgs_dem_download..." tool.
    ''' </summary>
    Private Sub ClosefrmUSGSDem()
        If Not m_frmUSGSDem Is Nothing Then
            With m_frmUSGSDem
                .Panel1.Parent = m_frmUSGSDem
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmUSGSDem = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "z-tools_map..." tool.
    ''' </summary>
    Private Sub ClosefrmZMap()
        If Not m_frmZMap Is Nothing Then
            With m_frmZMap
                .Panel1.Parent = m_frmZMap
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmZMap = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "create_plane..." tool.
    ''' </summary>
    Private Sub ClosefrmPlane()
        If Not m_frmPlane Is Nothing Then
            With m_frmPlane
                .Panel1.Parent = m_frmPlane
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmPlane = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "height_above_ground..." tool.
    ''' </summary>
    Private Sub ClosefrmHAG()
        If Not m_frmHAG Is Nothing Then
            With m_frmHAG
                .Panel1.Parent = m_frmHAG
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmHAG = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "colorize_lidar..." tool.
    ''' </summary>
    Private Sub ClosefrmPDALColor()
        If Not m_frmPDALColor Is Nothing Then
            With m_frmPDALColor
                .Panel1.Parent = m_frmPDALColor
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmPDALColor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "quick_translate..." tool.
    ''' </summary>
    Private Sub ClosefrmQuickTranslate()
        If Not m_frmQuickTranslate Is Nothing Then
            With m_frmQuickTranslate
                .Panel1.Parent = m_frmQuickTranslate
                .Close() 'unloads form
                .Dispose()
            End With
            m_frmQuickTranslate = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Handles only the user-mode instance from "user_ztile_download..."; the regular KY tile
    ''' download form has its own field and routine below.
    ''' </summary>
    Private Sub ClosefrmUserDownload()
        If Not m_frmUserDownload Is Nothing Then
            With m_frmUserDownload
                .Panel1.Parent = m_frmUserDownload

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmUserDownload = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles only the instance created by "ky_ztile_download...", independent of the user-mode
    ''' one.
    ''' </summary>
    Private Sub ClosefrmKYZTileDownload()
        If Not m_frmKYZTileDownload Is Nothing Then
            With m_frmKYZTileDownload
                .Panel1.Parent = m_frmKYZTileDownload

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmKYZTileDownload = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "extract_by_polygon..." tool.
    ''' </summary>
    Private Sub ClosefrmExtractByPolygon()
        If Not m_frmExtractbyPolygon Is Nothing Then
            With m_frmExtractbyPolygon
                .Panel1.Parent = m_frmExtractbyPolygon

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmExtractbyPolygon = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "manage_layers_(xml)..." tool.
    ''' </summary>
    Private Sub ClosefrmXML()
        If Not m_frmXML Is Nothing Then
            With m_frmXML
                .Panel1.Parent = m_frmXML

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmXML = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "filter_las..." tool.
    ''' </summary>
    Private Sub ClosefrmFilterLAS()
        If Not m_frmFilterLAS Is Nothing Then
            With m_frmFilterLAS
                .Panel1.Parent = m_frmFilterLAS

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmFilterLAS = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "xml_to_csv..." tool.
    ''' </summary>
    Private Sub ClosefrmXMLtoCSV()
        If Not m_frmXMLtoCSV Is Nothing Then
            With m_frmXMLtoCSV
                .Panel1.Parent = m_frmXMLtoCSV

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmXMLtoCSV = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "gravity_node_to_line..." tool.
    ''' </summary>
    Private Sub ClosefrmGravityNodetoLine()
        If Not m_frmGravityNodetoLine Is Nothing Then
            With m_frmGravityNodetoLine
                .Panel1.Parent = m_frmGravityNodetoLine

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmGravityNodetoLine = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "ky_point_elevations..." tool.
    ''' </summary>
    Private Sub ClosefrmKYPointElev()
        If Not m_frmKYPointElev Is Nothing Then
            With m_frmKYPointElev
                .Panel1.Parent = m_frmKYPointElev

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmKYPointElev = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "json_to_xml..." tool.
    ''' </summary>
    Private Sub ClosefrmJsontoXML()
        If Not m_frmjsontoxml Is Nothing Then
            With m_frmjsontoxml
                .Panel1.Parent = m_frmjsontoxml

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmjsontoxml = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "unzip_files..." tool.
    ''' </summary>
    Private Sub ClosefrmUnzipFiles()
        If Not m_frmUnzipFiles Is Nothing Then
            With m_frmUnzipFiles
                .Panel1.Parent = m_frmUnzipFiles

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmUnzipFiles = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "download_tiles..." tool.
    ''' </summary>
    Private Sub ClosefrmDownloadTiles()
        If Not m_frmDownloadTiles Is Nothing Then
            With m_frmDownloadTiles
                .Panel1.Parent = m_frmDownloadTiles

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmDownloadTiles = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "las_version..." tool.
    ''' </summary>
    Private Sub ClosefrmLASVersion()
        If Not m_frmLASVersion Is Nothing Then
            With m_frmLASVersion
                .Panel1.Parent = m_frmLASVersion

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmLASVersion = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "asc_to_las..." tool.
    ''' </summary>
    Private Sub ClosefrmASCtoLAS()
        If Not m_frmASCtoLAS Is Nothing Then
            With m_frmASCtoLAS
                .Panel1.Parent = m_frmASCtoLAS

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmASCtoLAS = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same teardown order for the "raster_convert..." tool, whose form class is frmIMGtoASC.
    ''' </summary>
    Private Sub ClosefrmIMGtoASC()
        If Not m_frmIMGtoASC Is Nothing Then
            With m_frmIMGtoASC
                .Panel1.Parent = m_frmIMGtoASC

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmIMGtoASC = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "ky_profile_and_sections..." tool.
    ''' </summary>
    Private Sub ClosefrmProfileSection()
        If Not m_frmProfileSection Is Nothing Then
            With m_frmProfileSection
                .Panel1.Parent = m_frmProfileSection

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmProfileSection = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same teardown order for the "point_features_to_las..." tool.
    ''' </summary>
    Private Sub ClosefrmFeaturestoPointClouds()
        If Not m_frmFeaturestoPointClouds Is Nothing Then
            With m_frmFeaturestoPointClouds
                .Panel1.Parent = m_frmFeaturestoPointClouds

                .Close() 'unloads form
                .Dispose()
            End With
            m_frmFeaturestoPointClouds = Nothing
        End If
    End Sub


End Class
