' Drives the settings pages and the publish step of a form that publishes the ArcMap focus map.
' Layer settings are built from the map's feature layers into m_Settings and can then be overlaid
' with values from an imported GSS settings file. They are shown in TreeView1, cboLayers and
' ListView1, and UpdateGeneralSettings writes the list's check states and text boxes back into
' m_Settings just before publishing. An import rebuilds the map layers before
' PopulateGeneralfromImport and PopulateLayerSettingsImport run, because both match imported names
' against layers already in m_Settings. Publishing moves any existing PMF aside, calls
' ExtractGSSFile and m_XGObj.PublishMap for an optional gold output and then the main output, and
' saves the matching GSS files; fields such as m_Settings, m_Import, m_ZoomClose, m_GeoSearchPath,
' m_XGPwd, m_Auth and m_GoldGuid carry state between these steps.
Imports System
Imports System.Collections
Imports System.IO
Imports System.ComponentModel
Imports ADODB
Imports ESRI.ArcGIS.ArcMapUI

Imports esriCatalogUI = ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display

Imports ESRI.ArcGIS.Desktop.AddIns
Imports ESRI.ArcGIS.Publisher
Imports ESRI.ArcGIS.GISClient

Partial Friend Class frmXGPub41
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Maps a feature name to its slot in g_XGRegister10.ActiveList, ignoring case. The slots are
    ''' not in declaration order: "Pictometry" is lowered to "pictometry" and reads slot 7, while
    ''' "gold" reads slot 11. Callers in this form include a feature only when the returned value is
    ''' 0.
    ''' </summary>
    Private Function CheckActiveByName(ByVal argName As String) As Integer
        Select Case argName.ToLower
            Case "xgtools"
                Return g_XGRegister10.ActiveList(1)
            Case "gps2gis"
                Return g_XGRegister10.ActiveList(2)
            Case "irmatools"
                Return g_XGRegister10.ActiveList(3)
            Case "publisher"
                Return g_XGRegister10.ActiveList(4)
            Case "application"
                Return g_XGRegister10.ActiveList(5)
            Case "gold"
                Return g_XGRegister10.ActiveList(11)
            Case "mediamanager"
                Return g_XGRegister10.ActiveList(6)
            Case "editing"
                Return g_XGRegister10.ActiveList(12)
            Case "pictometry"
                Return g_XGRegister10.ActiveList(7)
            Case "geosearchbuilder"
                Return g_XGRegister10.ActiveList(13)
            Case "deedrunner"
                Return g_XGRegister10.ActiveList(10)
            Case Else
                ' An unknown name returns -1, which never equals 0, so a misspelled feature name
                ' is treated like any other non-zero value.
                Return -1 'ERROR
        End Select
    End Function

    Private Sub PopulateLicenseSettings()
        Dim xRange As Integer
        Dim ActiveList(19) As Integer
        Dim le As New IxtaVik.Shared5.clsMSRegistration5
        For xRange = 1 To 15
            ActiveList(xRange) = g_XGRegister10.ActiveList(xRange)
        Next xRange
    End Sub

    ''' <summary>
    ''' Must run before PublishMap so that m_Settings reflects what the user changed on the general
    ''' page.
    ''' </summary>
    Private Sub UpdateGeneralSettings()
        Dim LI As ListViewItem
        Dim GSDir As String = "", GSFile As String = ""


        With m_Settings
            ' Each item's Name is the parameter key given in FillGeneralList (for example "gps
            ' tracking"), so its check state is written back under the same key. The pictometry
            ' key is written only when that item was added.
            For Each LI In ListView1.Items
                .SetParameter(LI.Name, LI.Checked)
            Next LI

            ' GetFileName fills the two ByRef strings here. An empty directory part, for example
            ' from a blank text box, stores "NONE" instead of a path.
            Call GetFileName(txtGeoSearch.Text, GSDir, GSFile)
            If GSDir <> "" Then
                .SetParameter("geocodepath", GSDir)
            Else
                .SetParameter("geocodepath", "NONE")
            End If
            m_GeoSearchPath = txtGeoSearch.Text
            ' A blank toolbar is stored as "NONE". FillGeneralList turns "NONE" back into a blank
            ' text box, so the value survives a round trip.
            If txtToolbar.Text = "" Then
                .SetParameter("customtoolbar", "NONE")
            Else
                .SetParameter("customtoolbar", txtToolbar.Text)
            End If

            .SetParameter("zoomclose", txtZoomClose.Text)
            .SetParameter("fullextent", cboLayers.Text)
            m_ZoomClose = txtZoomClose.Text


        End With
    End Sub
    ''' <summary>
    ''' Writes default values for every general parameter, used when no settings file is imported.
    ''' </summary>
    Private Sub PopulateGeneralSettings()
        Dim PrjFile As String = ""
        ' The projection parameter is the focus map's spatial reference name plus ".dat", so a
        ' reference named "MyProj" yields "MyProj.dat".
        PrjFile = m_MxDoc.FocusMap.SpatialReference.Name & ".dat"
        ' A fresh GUID is made on each call. butPublish_Click passes the same m_GoldGuid to both
        ' PublishMap calls, so the gold and main outputs share it.
        m_GoldGuid = System.Guid.NewGuid().ToString()
        'For now...
        With m_Settings
            .SetParameter("geocode", "false")
            .SetParameter("geocodepath", "none")
            .SetParameter("gps tracking", "false")
            .SetParameter("pictometry", "false")
            .SetParameter("fullextent", "none")
            .SetParameter("webbrowser", "true")
            .SetParameter("customtoolbar", "none")
            .SetParameter("zoomclose", m_ZoomClose)
            .SetParameter("sdi sql crafter", "false")
            .SetParameter("sdi tracer", "false")
            .SetParameter("asist db", "false")
            .SetParameter("projection", PrjFile)
        End With
    End Sub
    ''' <summary>
    ''' Copies the general settings of m_Import into m_Settings. It also keeps the admin password
    ''' and authentication string, which FillGeneralList later puts into the text boxes.
    ''' </summary>
    Private Sub PopulateGeneralfromImport()
        Dim LRs As IxtaVik.Shared5.clsXGLayer

        Dim Extent As String = ""
        With m_Import
            'Same as import file
            m_Settings.SetParameter("geocode", .GeoCode)
            m_Settings.SetParameter("geocodepath", .GeoCodePath)
            Extent = ""
            m_Settings.SetParameter("gps tracking", .GPSTracking)

            ' The imported pictometry flag is copied only when that feature reports 0. Otherwise
            ' the current value in m_Settings stays.
            If CheckActiveByName("pictometry") = 0 Then
                m_Settings.SetParameter("pictometry", .XGPictometry)
            End If


            ' The imported full-extent layer is kept only if a layer of that name exists among the
            ' layers PopulateLayerSettings just built from the current map. Otherwise the value
            ' falls back to "None".
            Extent = .FullExtent
            LRs = m_Settings.GetXGLayerbyName(Extent)
            If Not LRs Is Nothing Then
                m_Settings.SetParameter("fullextent", .FullExtent)
            Else
                m_Settings.SetParameter("fullextent", "None")
            End If
            m_Settings.SetParameter("webbrowser", .AllowWebBrowser)
            m_Settings.SetParameter("customtoolbar", .CustomToolbar)
            m_Settings.SetParameter("zoomclose", m_ZoomClose)
            m_Settings.SetParameter("sdi sql crafter", .SDISQLCrafter)
            m_Settings.SetParameter("sdi tracer", .SDITracer)
            m_Settings.SetParameter("asist db", .Asist)
            m_XGPwd = .AdminPassword
            m_Auth = .Authentication
        End With
    End Sub

    ''' <summary>
    ''' For each layer in m_Settings, looks up the imported layer with the same name and copies its
    ''' per-layer options when the dataset names agree. It also builds a report in treeImport that
    ''' shows which layers took imported values.
    ''' </summary>
    Private Sub PopulateLayerSettingsImport()
        'Same as import file
        'only change Fullextents layer if applicable?
        Dim cnt As Integer
        Dim Idx As Integer
        Dim levXNode As TreeNode
        Dim levYNode As TreeNode
        Dim levZNode As TreeNode

        Dim levYTNode As TreeNode
        Dim LRs As IxtaVik.Shared5.clsXGLayer
        Dim tLR As IxtaVik.Shared5.clsXGLayer
        Dim Tab As IxtaVik.Shared5.clsXGLayerTab
        Try
            levXNode = Nothing
            levYNode = Nothing
            levYTNode = Nothing
            levZNode = Nothing

            ' Assumes treeImport already has a root node, which Button9_Click adds just before
            ' this runs.
            levYNode = treeImport.Nodes(0).Nodes.Add("Layer Settings")
            levYNode.ImageIndex = 1
            levYNode.SelectedImageIndex = 1

            For Idx = 0 To m_Settings.XGLayerCnt - 1
                LRs = m_Settings.GetXGLayer(Idx)
                levXNode = levYNode.Nodes.Add(LRs.XGLayerName)
                tLR = m_Import.GetXGLayerbyName(LRs.XGLayerName)
                If Not tLR Is Nothing Then
                    'the layer names are case sensative. Sweet!
                    If LRs.DataSetName.ToUpper = tLR.DataSetName.ToUpper Then
                        ' Image index 2 marks a layer that received imported settings. Index 3,
                        ' set in the other branches, marks a layer that kept its map-derived
                        ' values.
                        levXNode.ImageIndex = 2
                        levXNode.SelectedImageIndex = 2
                        With LRs
                            'Same as import file
                            .AllowID = tLR.AllowID
                            levZNode = levXNode.Nodes.Add("AllowID=" & .AllowID.ToString)
                            levZNode.ImageIndex = 4
                            levZNode.SelectedImageIndex = 4
                            ' type and shape are the same
                            .XGPhotoPath = tLR.XGPhotoPath
                            levZNode = levXNode.Nodes.Add("XGPhotoPath=" & .XGPhotoPath)
                            levZNode.ImageIndex = 4
                            levZNode.SelectedImageIndex = 4
                            .XGImageLink = tLR.XGImageLink
                            levZNode = levXNode.Nodes.Add("XGMediaViewer=" & .XGImageLink)
                            levZNode.ImageIndex = 4
                            levZNode.SelectedImageIndex = 4

                            .FullDSN = tLR.FullDSN
                            .XGDefaultField = tLR.XGDefaultField
                            levZNode = levXNode.Nodes.Add("XGDefaultField=" & .XGDefaultField)
                            levZNode.ImageIndex = 4
                            levZNode.SelectedImageIndex = 4
                            'Tabs

                            levZNode = levXNode.Nodes.Add("TabCnt=" & tLR.TabCnt.ToString)
                            levZNode.ImageIndex = 0
                            levZNode.SelectedImageIndex = 0
                            ' TabCnt is zeroed before the imported tabs are passed to AddTab, so
                            ' the tab list comes from the import file rather than from the
                            ' existing layer. The report node shows the imported count.
                            .TabCnt = 0
                            If tLR.TabCnt > 0 Then
                                For cnt = 0 To tLR.TabCnt - 1
                                    Tab = tLR.GetLayerTab(cnt)
                                    .AddTab(Tab)

                                    levYTNode = levZNode.Nodes.Add("TabName=" & Tab.TabName)
                                    levYTNode.ImageIndex = 4
                                    levYTNode.SelectedImageIndex = 4

                                Next
                            End If
                        End With
                    Else
                        'Not same dataset name
                        levXNode.ImageIndex = 3
                        levXNode.SelectedImageIndex = 3
                    End If
                Else
                    levXNode.ImageIndex = 3
                    levXNode.SelectedImageIndex = 3
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the layer list in m_Settings from the focus map's feature layers. Callers clear the
    ''' existing layers first, through ClearXGLayers.
    ''' </summary>
    Private Sub PopulateLayerSettings()
        Dim pFeatLayer As IFeatureLayer
        Dim pLayer As ILayer
        Dim alLayerOptions As ArrayList
        Dim tmpDisplayLayer As String
        Dim pEnumLayer As IEnumLayer
        Dim pFeatClass As IFeatureClass
        Dim pDS As IDataset
        Dim pMap As IMap

        Dim tmpLayer As IxtaVik.Shared5.clsXGLayer = Nothing
        pFeatLayer = Nothing
        pEnumLayer = Nothing
        pLayer = Nothing
        pMap = Nothing
        alLayerOptions = New ArrayList
        tmpDisplayLayer = ""
        pFeatClass = Nothing
        pDS = Nothing
        pMap = m_MxDoc.FocusMap
        ' A null UID with recursive set to True enumerates every layer, including layers nested in
        ' group layers.
        pEnumLayer = pMap.Layers(Nothing, True)
        With m_Settings
            pLayer = pEnumLayer.Next
            Do While Not pLayer Is Nothing
                If TypeOf pLayer Is IFeatureLayer Then 'and feature
                    Debug.WriteLine(pLayer.Name + " :feature")
                    ' A duplicate name only raises a warning. The layer is still added below, so
                    ' m_Settings can hold two entries with the same name.
                    If alLayerOptions.Contains(pLayer.Name) Then
                        MsgBox(pLayer.Name & " - There are two layers of the same name in this project.  This may affect Publisher functionality.")
                    Else
                        alLayerOptions.Add(pLayer.Name)
                    End If
                    tmpDisplayLayer = m_XGObj.GetDisplayFieldbyLayer(pLayer)

                    ' Invalid layers, for example those with a broken data source, are skipped
                    ' entirely, because their feature class cannot be read.
                    If pLayer.Valid Then
                        pFeatLayer = pLayer
                        pFeatClass = pFeatLayer.FeatureClass
                        pDS = pFeatClass

                        tmpLayer = New IxtaVik.Shared5.clsXGLayer
                        tmpLayer.XGLayerName = pLayer.Name
                        tmpLayer.XGShapeType = pFeatLayer.FeatureClass.ShapeType.ToString
                        tmpLayer.XGDataSourceType = pFeatLayer.DataSourceType.ToUpper
                        '
                        '   SHAPEFILE
                        'XY
                        '   FILE
                        'SDE
                        'PERSONAL
                        If tmpLayer.XGDataSourceType.StartsWith("SHAPE") Then tmpLayer.XGDataSourceType = "SHAPEFILE"
                        If tmpLayer.XGDataSourceType.StartsWith("XY") Then tmpLayer.XGDataSourceType = "XY"
                        If tmpLayer.XGDataSourceType.StartsWith("FILE") Then tmpLayer.XGDataSourceType = "FILE"
                        If tmpLayer.XGDataSourceType.StartsWith("PERSONAL") Then tmpLayer.XGDataSourceType = "PERSONAL"
                        If tmpLayer.XGDataSourceType.StartsWith("SDE") Then tmpLayer.XGDataSourceType = "SDE"

                        ' Only non-SDE layers store a file workspace path, passed through
                        ' CheckforRelativePath. SDE layers store the literal "SDE".
                        If tmpLayer.XGDataSourceType <> "SDE" Then
                            'will always be PERSONAL, SHAPEFILE, FILE
                            tmpLayer.WorkspacePath = CheckforRelativePath(pDS.Workspace.PathName)
                        Else
                            tmpLayer.WorkspacePath = "SDE"
                        End If
                        tmpLayer.DataSetName = pDS.Name
                        tmpLayer.XGDefaultField = m_XGObj.GetDisplayFieldbyLayer(pLayer)
                        tmpLayer.XGVisible = pLayer.Visible
                        tmpLayer.XGPhotoPath = ""
                        tmpLayer.XGImageLink = ""
                        tmpLayer.AllowID = pFeatLayer.Selectable

                        ' XY layers always get AllowID = True, whatever the layer's Selectable
                        ' setting.
                        If tmpLayer.XGDataSourceType = "XY" Then tmpLayer.AllowID = True
                        Debug.WriteLine(tmpLayer.XGLayerName)
                        .AddXGLayer(tmpLayer)

                    End If 'if valid
                End If 'if feature layer
                pLayer = pEnumLayer.Next
            Loop ' each layer loop
        End With
    End Sub



    ''' <summary>
    ''' Rebuilds the layer tree and the full-extent combo from m_Settings. It must run before
    ''' FillGeneralList, which sets cboLayers.Text after the list is refilled.
    ''' </summary>
    Private Sub FillLayerTree()
        Dim levXNode As TreeNode

        Dim tLR1 As IxtaVik.Shared5.clsXGLayer
        Dim LRs As IxtaVik.Shared5.clsXGLayer

        Dim Idx As Integer

        TreeView1.Nodes.Clear()
        cboLayers.Items.Clear()
        ' "None" is added first so a full extent of none can always be chosen. Sorting then places
        ' it among the layer names.
        cboLayers.Items.Add("None")
        For Idx = 0 To m_Settings.XGLayerCnt - 1
            LRs = m_Settings.GetXGLayer(Idx)
            With LRs
                tLR1 = LRs
                levXNode = TreeView1.Nodes.Add(tLR1.XGLayerName)
                levXNode.Nodes.Add("DataSourceType: " & tLR1.XGDataSourceType)
                levXNode.Nodes.Add("ShapeType: " & tLR1.XGShapeType)
                levXNode.Nodes.Add("WorkSpace: " & tLR1.WorkspacePath)
                levXNode.Nodes.Add("DataSetName: " & tLR1.DataSetName)
                levXNode.Nodes.Add("PhotoPath: " & tLR1.XGPhotoPath)
                levXNode.Nodes.Add("MediaViewer: " & tLR1.XGImageLink)
                levXNode.Nodes.Add("DefaultField: " & tLR1.XGDefaultField)
                levXNode.Nodes.Add("TabCnt: " & tLR1.TabCnt.ToString)
            End With
            cboLayers.Items.Add(LRs.XGLayerName)
        Next
        cboLayers.Sorted = True
        cboLayers.Text = "NONE"
    End Sub

    ''' <summary>
    ''' Loads the general-settings page from m_Settings and the form fields. The item keys set here
    ''' are the parameter names that UpdateGeneralSettings writes back.
    ''' </summary>
    Private Sub FillGeneralList()
        Dim item As ListViewItem
        Dim GeoSearchProject As String = ""

        ListView1.Items.Clear()
        With m_Settings
            item = ListView1.Items.Add("geocode", "GeoSearch", 0)
            item.Checked = .GeoCode
            item = ListView1.Items.Add("gps tracking", "GPS Tracking", 0)
            item.Checked = .GPSTracking
            If CheckActiveByName("pictometry") = 0 Then
                item = ListView1.Items.Add("pictometry", "Pictometry", 0)
                item.Checked = .XGPictometry
            End If
            item = ListView1.Items.Add("webbrowser", "Allow Web Browser", 0)
            item.Checked = .AllowWebBrowser
            item = ListView1.Items.Add("sdi sql crafter", "SDI SQL Crafter", 0)
            item.Checked = .SDISQLCrafter
            item = ListView1.Items.Add("sdi tracer", "SDI Tracer", 0)
            item.Checked = .SDITracer
            item = ListView1.Items.Add("asist db", "MS4GIS", 0)
            item.Checked = .Asist
            txtProjection.Text = .XGProjection
            txtZoomClose.Text = m_ZoomClose
            txtGeoSearch.Text = m_GeoSearchPath
            txtToolbar.Text = .CustomToolbar
            If txtToolbar.Text.ToUpper = "NONE" Then txtToolbar.Text = ""
            labProjection.Text = "Projection: "
            ' The GeoSearch file is checked only when a path is set. A missing file gives a
            ' warning, and an existing file has its projection compared with the map's, ignoring
            ' case.
            If m_GeoSearchPath <> "" Then
                If Not File.Exists(m_GeoSearchPath) Then
                    MsgBox("Warning: Geosearch file not found. " & vbCrLf & m_GeoSearchPath, MsgBoxStyle.Information, "GeoSync XG Publisher")
                Else
                    GeoSearchProject = GetGSEProjection(m_GeoSearchPath)
                    labProjection.Text = "Projection: " & GeoSearchProject
                    If GeoSearchProject.ToUpper <> m_MxDoc.FocusMap.SpatialReference.Name.ToUpper Then
                        MsgBox("Warning: GeoSearch Projection (" & GeoSearchProject & ") " & vbCrLf & "does not match current Map.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GeoSync XG Publisher")
                    End If
                End If
            End If

            cboLayers.Text = .FullExtent
            txtPwd.Text = m_XGPwd
            txtPwdVerify.Text = m_XGPwd
            txtAuth.Text = m_Auth
        End With
    End Sub

    ''' <summary>
    ''' Shows a save dialog and returns False only when the user cancels. In that case retFile is
    ''' left as it was, so callers should use it only after a True result.
    ''' </summary>
    Friend Function SaveFile(ByVal argExt As String, ByVal argDefPath As String, ByVal argFilter As String, ByRef retFile As String) As Boolean
        Dim curSaveDialog As New SaveFileDialog
        Dim showResult As System.Windows.Forms.DialogResult

        With curSaveDialog
            .DefaultExt = argExt
            .Filter = argFilter
            .FileName = ""
            ' A null or empty default path leaves InitialDirectory unset, and the dialog falls
            ' back to its own starting folder.
            If Not argDefPath Is Nothing Then
                If argDefPath <> "" Then
                    .InitialDirectory = argDefPath
                End If
            End If
            showResult = curSaveDialog.ShowDialog()
            If showResult = DialogResult.Cancel Then
                SaveFile = False
                Exit Function
            Else
                SaveFile = True
                retFile = curSaveDialog.FileName
            End If

        End With

    End Function

    ''' <summary>
    ''' Works the same way as SaveFile, but with an open dialog. It returns False on Cancel and
    ''' otherwise sets retFile to the chosen file.
    ''' </summary>
    Friend Function OpenFile(ByVal argExt As String, ByVal argDefPath As String, ByVal argFilter As String, ByRef retFile As String) As Boolean
        Dim curSaveDialog As New OpenFileDialog
        Dim showResult As System.Windows.Forms.DialogResult

        With curSaveDialog
            .DefaultExt = argExt
            .Filter = argFilter
            .FileName = ""
            If Not argDefPath Is Nothing Then
                If argDefPath <> "" Then
                    .InitialDirectory = argDefPath
                End If
            End If
            showResult = curSaveDialog.ShowDialog()
            If showResult = DialogResult.Cancel Then
                OpenFile = False
                Exit Function
            Else
                OpenFile = True
                retFile = curSaveDialog.FileName
            End If

        End With

    End Function

    ''' <summary>
    ''' Imports a GSS settings file. Current map layers are rebuilt first so that imported names can
    ''' be matched against them. The user then chooses whether to import per-layer settings, and the
    ''' trees and lists are refilled at the end.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim gssPath As String
        Dim pmfPath As String
        Dim ret As DialogResult
        If OpenFile(".GSS", m_MXDPath, "GSS File (*.gss)|*.gss", gssPath) Then
            m_Settings.ClearXGLayers()
            PopulateLayerSettings()
            treeImport.Nodes.Clear()
            treeImport.Nodes.Add("Import Report Settings")
            txtPickFile.Text = gssPath
            m_Import = New IxtaVik.Shared5.clsXGSettings
            m_Import.XG = True
            m_Import.XGDocument = gssPath
            ' The PMF path is the GSS path minus its last four characters: "C:\maps\city.pmf.gss"
            ' becomes "C:\maps\city.pmf". This matches the naming used when the template is
            ' extracted (m_PMFFile & ".gss").
            pmfPath = gssPath.Remove(gssPath.Length - 4, 4)
            m_Import.PMFDocument = pmfPath
            m_Import.ReadSettings()
            m_Import.CheckXGAuthentication()
            ReadWebSettings(gssPath)

            BuildMapLayers(gssPath)
            m_ZoomClose = GetZoomClose(gssPath)
            m_GeoSearchPath = GetGeoCodeOrigPath(gssPath)
            PopulateGeneralfromImport()
            ret = MsgBox("Import Layer Settings?", MsgBoxStyle.YesNo, "XG Publisher")
            ' "No" keeps the map-derived layer settings and refreshes them through
            ' RefreshXGLayerswithMedia instead of copying imported values.
            If ret = DialogResult.Yes Then
                PopulateLayerSettingsImport()
            Else
                'refresh button...
                RefreshXGLayerswithMedia(m_MxDoc.FocusMap)
            End If
            CheckMapTipSettings()
            CheckQuickSearchSettings()
            CheckSelectToolSettings()
            FillLayerTree()
            FillGeneralList()
        End If
    End Sub

    ''' <summary>
    ''' Picks a GeoSearch file. The dialog starts in the current file's folder when that folder
    ''' exists, and otherwise in a fixed default folder.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FileName As String
        Dim chosenFile As String = ""
        Dim ChosenDir As String = ""
        Dim InitDir As String = "c:\_XGPersonalLayers\geosearchbuilder\"
        Dim ProjectionName As String
        If txtGeoSearch.Text <> "" Then
            Call GetFileName(txtGeoSearch.Text, chosenFile, ChosenDir)
            If Directory.Exists(ChosenDir) Then
                InitDir = ChosenDir
            End If
        End If
        If OpenFile(".GSE", InitDir, "GeoSearch File (*.gse)|*.gse", FileName) Then
            Call GetFileName(FileName, chosenFile, ChosenDir)
            txtGeoSearch.Text = FileName
            m_GeoSearchPath = FileName
            ProjectionName = GetGSEProjection(FileName)
            labProjection.Text = "Projection: " & ProjectionName
            ' The projection read from the chosen file is compared with the map's spatial
            ' reference name, ignoring case. A mismatch only warns, and the path is still kept.
            If ProjectionName.ToUpper <> m_MxDoc.FocusMap.SpatialReference.Name.ToUpper Then
                MsgBox("Warning: GeoSearch Projection (" & ProjectionName & ") " & vbCrLf & "does not match current Map.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "GeoSync XG Publisher")
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim initDir As String = "c:\Program Files\IxtaVik\"
        Dim customToolbar As String

        ' The chosen toolbar file is only shown in the text box here. UpdateGeneralSettings stores
        ' it when publishing.
        If OpenFile(".XTF", initDir, "CustomToolbar (*.xtf)|*.xtf", customToolbar) Then
            txtToolbar.Text = customToolbar


        End If
    End Sub

    ''' <summary>
    ''' Tests the authentication string, which must have exactly four "|"-separated parts. For
    ''' example, "Users|tblUsers|Login|Pwd" gives DSN "DSN=Users", table "tblUsers" and the two
    ''' field names. The test succeeds only if the table has at least one row and both fields exist.
    ''' </summary>
    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Dim pRs As ADODB.Recordset

        Dim GSCon As dotNetDataConnection5.clsGsConn5
        Dim DSN As String, Table As String, LoginField As String, PasswordField As String
        Dim FF() As String
        Dim AS1 As String = txtAuth.Text

        ' An empty string shows no message at all. A string that does not split into exactly four
        ' parts falls through to "Could not connect".
        If (AS1.Length = 0) Then
        Else
            FF = AS1.Split(New Char() {"|"c})
            If FF.Length = 4 Then
                DSN = "DSN=" & FF(0)
                Table = FF(1)
                LoginField = FF(2)
                PasswordField = FF(3)

                GSCon = New dotNetDataConnection5.clsGsConn5
                If GSCon.ConnectADO_Access(DSN) Then
                    pRs = GSCon.GetRecordset("select * from " & Table)
                    If Not pRs Is Nothing Then
                        If pRs.EOF = False Then
                            If GSCon.FieldExists(pRs, LoginField) Then
                                If GSCon.FieldExists(pRs, PasswordField) Then
                                    MsgBox("Connected")

                                    GSCon.CloseConnection()
                                    pRs = Nothing
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    GSCon.CloseConnection()
                End If

            End If
            GSCon = Nothing
            pRs = Nothing

            MsgBox("Could not connect")
        End If





    End Sub

    ''' <summary>
    ''' Choosing the output PMF enables Publish and Package and disables the settings buttons.
    ''' butPublish_Click enables them again once publishing ends.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim PublishedPath As String

        If SaveFile(".PMF", m_MXDPath, "Publised Map File (*.pmf)|*.pmf", PublishedPath) Then
            txtPubPath.Text = PublishedPath
            butPublish.Enabled = True
            butSettings.Enabled = False
            Button5.Enabled = False
            butPackage.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' When chkXG is checked, writes the embedded GSS template to m_PMFFile &amp; ".gss". Any
    ''' existing file there is first copied to a ".bak" file.
    ''' </summary>
    Private Function ExtractMDBResource() As Integer
        Dim FileSize As UInt32
        Dim data() As Byte
        Dim GSSFile As String
        Dim FStream As System.IO.FileStream

        Dim ff As String = "_XG_TEMPLATE.pmf.gss"
        ' Outside design mode, any runtime error jumps to error_handler, which logs it through
        ' gvarErr and records it as the last error.
        If Not gvarErr.Design Then On Error GoTo error_handler


        gvarErr.Clear()
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        If chkXG.Checked Then
            ' Manifest resource names carry the assembly's default namespace as a prefix, hence
            ' "ExporttoGsGo." before the file name.
            Dim resourceStream As System.IO.Stream = assembly.GetManifestResourceStream("ExporttoGsGo." & ff)
            GSSFile = m_PMFFile & ".gss"
            If (System.IO.File.Exists(GSSFile)) Then
                'backup
                If System.IO.File.Exists(GSSFile & ".bak") Then
                    System.IO.File.Delete(GSSFile & ".bak")
                End If
                System.IO.File.Copy(GSSFile, GSSFile & ".bak")
                System.IO.File.Delete(GSSFile)
            End If
            FileSize = resourceStream.Length
            data = New Byte(CInt(resourceStream.Length) - 1) {}
            ' The read loop fills data from offset maxPos, advancing by the bytes read on each
            ' pass, and stops once Read returns 0 or all FileSize bytes have been read.
            Dim bytesRead As Integer = FileSize
            Dim maxPos As Integer = 0
            While (bytesRead > 0)
                Dim n As Integer = resourceStream.Read(data, maxPos, bytesRead)
                If (n = 0) Then
                    Exit While
                End If
                maxPos = maxPos + n
                bytesRead = bytesRead - n
            End While
            ' FileMode.Create makes a new file or truncates an existing one. The target was
            ' deleted above, so the template starts from a new file.
            FStream = New FileStream(GSSFile, FileMode.Create)
            FStream.Write(data, 0, data.Length)

            FStream.Close()
            FStream = Nothing
            resourceStream = Nothing
        End If
        Exit Function
error_handler:
        With gvarErr
            .LogErr(.Number, "frmXGPub41.Error_in_ExtractMDBResource")
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Works like ExtractMDBResource, but it is gated on chkGold and writes the same template to
    ''' m_PMFFileGold &amp; ".gold.gss".
    ''' </summary>
    Private Function ExtractMDBGoldResource() As Integer
        Dim FileSize As UInt32
        Dim data() As Byte
        Dim GSSFile As String
        Dim fstream As System.IO.FileStream

        Dim ff As String = "_XG_TEMPLATE.pmf.gss"
        If Not gvarErr.Design Then On Error GoTo error_handler


        gvarErr.Clear()
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        If chkGold.Checked Then
            Dim resourceStream As System.IO.Stream = assembly.GetManifestResourceStream("ExporttoGsGo." & ff)
            GSSFile = m_PMFFileGold & ".gold.gss"
            If (System.IO.File.Exists(GSSFile)) Then
                'backup
                If System.IO.File.Exists(GSSFile & ".bak") Then
                    System.IO.File.Delete(GSSFile & ".bak")
                End If
                System.IO.File.Copy(GSSFile, GSSFile & ".bak")
                System.IO.File.Delete(GSSFile)
            End If
            FileSize = resourceStream.Length
            data = New Byte(CInt(resourceStream.Length) - 1) {}
            Dim bytesRead As Integer = FileSize
            Dim maxPos As Integer = 0
            While (bytesRead > 0)
                Dim n As Integer = resourceStream.Read(data, maxPos, bytesRead)
                If (n = 0) Then
                    Exit While
                End If
                maxPos = maxPos + n
                bytesRead = bytesRead - n
            End While
            fstream = New FileStream(GSSFile, FileMode.Create)
            fstream.Write(data, 0, data.Length)

            fstream.Close()
            fstream = Nothing
            resourceStream = Nothing
        End If
        Exit Function
error_handler:
        With gvarErr
            .LogErr(.Number, "frmXGPub41.Error_in_ExtractMDBGoldResource")
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Moves a file aside by copying it to a name stamped with the current time and then deleting
    ''' the original. Any exception is caught, and the caller checks whether the file still exists.
    ''' </summary>
    Private Sub RenameFile(ByVal argFile As String)
        Dim newFile As String
        Dim datestr As String
        Try
            ' The stamp is month-day-year hour-minute without zero padding. Two renames within the
            ' same minute produce the same backup name.
            datestr = Now.Month.ToString & "-" & _
                      Now.Day.ToString & "-" & _
                      Now.Year.ToString & " " & _
                      Now.Hour.ToString & "-" & _
                      Now.Minute.ToString

            newFile = argFile & "." & datestr & ".bak"
            Call CopyFile(argFile, newFile)
            Call DeleteFile(argFile)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Publishes the map. It writes the optional gold output first and then the main PMF, followed
    ''' by their GSS files, while keeping the UI disabled and showing progress.
    ''' </summary>
    Private Sub butPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublish.Click
        Dim tmpPMFPath As String
        Dim GSSFile As String
        Dim addDSA As Boolean
        Me.Cursor = Cursors.WaitCursor
        Label8.Text = "Processing... Please Wait"
        Label8.Visible = True
        ' DoEvents lets the label and cursor repaint before the long publishing work blocks the UI
        ' thread.
        Application.DoEvents()
        butPublish.Enabled = False
        'no longer need to register for image valueie... use license entry

        tmpPMFPath = txtPubPath.Text

        RenameFile(tmpPMFPath)
        ' If the old PMF is still present, publishing stops so that an existing file is not
        ' overwritten. The UI is restored to its ready state.
        If File.Exists(tmpPMFPath) Then
            MsgBox("The existing PMF file could not be moved aside: " & tmpPMFPath, MsgBoxStyle.Critical, "GeoSync XG Publisher")
            butPublish.Enabled = True
            Label8.Visible = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' A non-empty authentication string is what makes PublishMap receive True for its addDSA
        ' argument.
        If txtAuth.Text = "" Then addDSA = False Else addDSA = True

        UpdateGeneralSettings()
        ' The gold output uses m_PMFFileGold and the gold flag set to True. Its GSS file is saved
        ' under the ".gold.gss" name.
        If chkGold.Checked Then
            ExtractGSSFile(True)
            GSSFile = tmpPMFPath & ".gss"
            m_XGObj.PublishMap(m_PMFFileGold, m_application, True, addDSA, m_GoldGuid)
            m_XGObj.StartTimer(True)
            Call SaveXGFile(m_PMFFileGold & ".gold.gss", True)
        End If

        ExtractGSSFile(False)
        GSSFile = tmpPMFPath & ".gss"

        If m_XGObj.PublishMap(tmpPMFPath, m_application, False, addDSA, m_GoldGuid) Then


        End If
        ' PublishMap's return value is not used. The only success test is whether the PMF file
        ' exists afterwards, and a missing file gives a warning without stopping the GSS save.
        If Not File.Exists(tmpPMFPath) Then MsgBox("Warning PMF not created: A problem was encountered in creating the PMF file. The ArcPublisher extension may not be active." & vbCrLf & "Verify the ArcPublisher is available and active.", MsgBoxStyle.Critical, "GeoSync XG Publisher")

        ' the gss file is create in the PublishMap function
        m_XGObj.StartTimer(True)
        ' GSSFile is the PMF path plus ".gss", so a PMF at "C:\maps\city.pmf" has its settings
        ' written to "C:\maps\city.pmf.gss".
        Call SaveXGFile(GSSFile, False)
        m_XGObj.StartTimer(False)
        pbar1.Value = 0
        pbar1.Visible = False

        ' Enables the buttons that Button16_Click disabled, so settings can be edited again after
        ' publishing.
        butSettings.Enabled = True
        Button5.Enabled = True
        butPackage.Enabled = True
        Label8.Text = "Processing... Complete"
        Beep()
        Label8.Visible = True
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub



End Class
