' Exports the shapefile layers checked in a list on this form from ArcMap's focus map into a
' personal (.mdb) or file (.gdb) geodatabase in a chosen folder. Load fills the list, and the Run
' button calls ExportShapeFiles, which opens or creates the target workspace and asks once for a
' spatial reference when any checked layer has an unknown one. For each checked layer it then goes
' through ExportLayer to ConvertShapeFileLayertoGDBLayer, which validates fields, builds and
' creates the new feature class, and copies features with PopulateNewGDBLayerFromShapeLayer.
' m_ActiveItem must point at the current list row before each conversion, because the converter
' writes the output class name into that row's third column, and the add-to-map step reads it
' back. Most methods share one error pattern: On Error GoTo is armed unless gvarErr.Design is set,
' and the handler passes the error number to gvarErr.
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports System.Reflection
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI

Public Class frmGDBTools

    Private m_Log As String = ""
    ''' <summary>
    ''' Prefix joined to each handler's label in the LogErr calls; its text is not the class name,
    ''' so entries from this form carry this prefix.
    ''' </summary>
    Const MODULE_NAME As String = "frmCreateGeoDB."
    ''' <summary>
    ''' Re-entry guard for the Run button: set once an export has a database name, and checked by
    ''' butRunTool_Click, which returns at once while it is True.
    ''' </summary>
    Private m_IsRunning As Boolean = False
    ''' <summary>
    ''' Set in Load from My.ArcMap and used by every method that needs the current document, so Load
    ''' must run before any export or list fill.
    ''' </summary>
    Private mobjApp As ESRI.ArcGIS.Framework.IApplication
    Private mvarDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
    Private mvarMap As ESRI.ArcGIS.Carto.IMap

    ''' <summary>
    ''' Row of lsvLayers for the layer being converted; ExportShapeFiles sets it just before each
    ''' ExportLayer call, and the converter writes the created class name into its SubItems(2).
    ''' </summary>
    Private m_ActiveItem As ListViewItem = Nothing
    Private WithEvents m_pActiveViewEvents As ESRI.ArcGIS.Carto.Map
    ''' <summary>
    ''' The dialog always starts at C:\, not at the current folder; Cancel leaves the text box as it
    ''' was, and any exception is swallowed.
    ''' </summary>
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Try
            Dim obj As New FolderBrowserDialog
            obj.SelectedPath = "C:\"
            Dim dly As DialogResult = obj.ShowDialog

            If dly <> Windows.Forms.DialogResult.Cancel Then
                txtFolder.Text = obj.SelectedPath
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The gps2gis folder is created only when its parent folder already exists. Any
            ' failure is ignored, and the text box then falls back to "c:\", made if missing.
            If System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers")) Then
                If System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\gps2gis")) = False Then
                    System.IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_xgpersonallayers\gps2gis"))
                End If
            End If
        Catch ex As Exception
        End Try
        If System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\gps2gis")) Then
            txtFolder.Text = IO.Path.GetFullPath("c:\_xgpersonallayers\gps2gis")
        Else
            txtFolder.Text = IO.Path.GetFullPath("c:\")
            ' Directory.CreateDirectory does nothing when the folder already exists, so the drive
            ' root fallback never fails for that reason.
            System.IO.Directory.CreateDirectory(txtFolder.Text)
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failure while resizing silently ignored, so a resize never
    ''' raises to the user.
    ''' </summary>
    Private Sub PanelMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelMain.Resize
        On Error Resume Next

        lsvLayers.Width = PanelMain.Width

    End Sub

    ''' <summary>
    ''' Does no per-item work; check state is read later only through lsvLayers.CheckedItems when
    ''' the export runs.
    ''' </summary>
    Private Sub lsvLayers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lsvLayers.ItemCheck
        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        ' Exit Sub keeps the normal path from falling into the handler below.
        Exit Sub

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_lsvLayers_ItemCheck", 0)
            .SetLastError(.Number)
        End With
    End Sub
    Private Sub AddtoLog(ByVal argMSG As String, ByVal argType As Integer)
    End Sub

    ''' <summary>
    ''' Returns -1 when the user is stopped (nothing checked, no name, a refused spatial reference
    ''' prompt or a checked name not found), -2 when no workspace could be opened or created, and 0
    ''' after a completed export; it reads lsvLayers directly.
    ''' </summary>
    Private Function ExportShapeFiles(ByVal ListView As ListView) As Integer

        'This function will export the selected layers using the AO's.

        Dim blnUnknownSpatialReference As Boolean

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        ' Checked before anything else, so no database is created when there is nothing to export.
        If lsvLayers.CheckedItems.Count = 0 Then
            MsgBox("No Layers Checked")
            Return -1
        End If

        Dim ctr As Integer
        Dim ctr2 As Integer

        Dim pActiveView As IActiveView
        Dim pMxDoc As IMxDocument
        Dim pEnumLayer As IEnumLayer
        Dim pFeatureClass As IFeatureClass
        Dim pFLayer As IFeatureLayer
        Dim pField As IField
        Dim pGeoDef As IGeometryDef
        Dim pLayer As ILayer
        Dim pMap As IMap
        Dim pSpatialRef As ISpatialReference
        Dim pSpatialRefDlg As ISpatialReferenceDialog
        Dim pSpatialRefTemp As ISpatialReference
        Dim pUID As UID
        Dim WorkSpace As IWorkspace
        Dim GdbName As String
        Dim res As Integer

        ' GetGeoDBName returns "" both for an empty name and for a folder that does not exist, so
        ' this one message covers both cases.
        GdbName = GetGeoDBName()

        If GdbName = "" Then
            MsgBox("You must enter a database name or select an existing database.", MsgBoxStyle.Critical, "GPS2GIS")
            Return -1
        End If
        ' Here m_IsRunning is cleared only on the path that reaches the end of the export; the Run
        ' button handler clears it after every run.
        m_IsRunning = True
        ' Example: folder "c:\_xgpersonallayers\gps2gis" and name "Survey" with RadioButton1
        ' checked gives "c:\_xgpersonallayers\gps2gis\Survey.gdb".
        GdbName = txtFolder.Text & "\" & GdbName

        WorkSpace = Nothing

        ' The extension picks the database kind: .mdb is a single file opened through the Access
        ' factory, anything else is treated as a file geodatabase folder.
        If GdbName.ToUpper.EndsWith(".MDB") Then
            Dim fi As IO.FileInfo = New IO.FileInfo(GdbName)
            If GdbName <> "" Then ' error catch-no database found
                ' An existing file is opened; otherwise CreateGeoDatabase makes it and hands the
                ' open workspace back through its ByRef argument.
                If fi.Exists Then
                    WorkSpace = openGeoDataBaseWorkspace(GdbName)
                Else
                    CreateGeoDatabase(GdbName, WorkSpace)
                End If
            End If
        Else
            ' A file geodatabase is a folder on disk, so its existence is tested with
            ' DirectoryInfo rather than FileInfo.
            Dim fi As IO.DirectoryInfo = New IO.DirectoryInfo(GdbName)
            If GdbName <> "" Then ' error catch-no database found
                If fi.Exists Then
                    WorkSpace = openGeoDataBaseWorkspace2(GdbName)
                Else
                    CreateGeoDatabase2(GdbName, WorkSpace)
                End If
            End If
        End If

        pMxDoc = mobjApp.Document
        pActiveView = pMxDoc.ActiveView
        pMap = pMxDoc.FocusMap

        ' Both the open and create helpers trap their own errors, leaving WorkSpace as Nothing,
        ' which is how a failure shows up here.
        If WorkSpace Is Nothing Then
            AddtoLog("Failed to create/connect to the database: " & GdbName, 0)
            Return -2
        End If

        pSpatialRef = Nothing
        'Set up for cursoring through layers with GetNextLayer.
        pUID = New UID
        pUID.Value = "{40A9E885-5533-11d0-98BE-00805F7CED21}" ' Feature Layer
        ' Layers is filtered by the UID set just above, and True makes the enumeration descend
        ' into group layers.
        pEnumLayer = pMap.Layers(pUID, True)
        pEnumLayer.Reset()

        If GdbName <> "" Then

            AddtoLog("GeoDatabase: " & GdbName, 3)

            'Check if the checked layers have no spatial reference.
            For ctr = 0 To lsvLayers.CheckedItems.Count - 1
                ' The enumerator is exhausted after each inner loop, so it is reset for every
                ' checked item; names match case-insensitively.
                pEnumLayer.Reset()
                pLayer = pEnumLayer.Next
                Do While Not pLayer Is Nothing

                    If pLayer.Name.ToUpper = lsvLayers.CheckedItems(ctr).Text.ToUpper Then
                        If TypeOf pLayer Is IFeatureLayer Then
                            pFLayer = pLayer
                            pFeatureClass = pFLayer.FeatureClass
                            For ctr2 = 0 To pFeatureClass.Fields.FieldCount - 1
                                'check to see if we have a shape field
                                pField = pFeatureClass.Fields.Field(ctr2)
                                If pField.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry Then
                                    pGeoDef = pField.GeometryDef
                                    pSpatialRefTemp = pGeoDef.SpatialReference
                                    ' One layer with a geometry field in an unknown coordinate
                                    ' system is enough to trigger the single prompt below.
                                    If TypeOf pSpatialRefTemp Is IUnknownCoordinateSystem Then
                                        blnUnknownSpatialReference = True
                                    End If
                                End If
                            Next
                        End If
                    End If
                    pLayer = pEnumLayer.Next
                Loop
            Next
            ' The reference picked here is shared by every layer whose own one is unknown; layers
            ' with a known reference keep theirs.
            If blnUnknownSpatialReference Then
                AddtoLog("Unknown Spatial Reference.  Prompting for user selection", 3)
                res = MessageBox.Show("Some layers have no spatial reference.  Please select one now.", "Spatial Reference", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                If res = Windows.Forms.DialogResult.OK Then
                    pSpatialRefDlg = New SpatialReferenceDialog
                    pSpatialRef = pSpatialRefDlg.DoModalCreate(False, False, False, 0)
                Else
                    ' Returning here leaves the database opened or created above in place with
                    ' nothing exported into it.
                    Return -1
                End If
            End If
            Dim bolFound As Boolean = False
            ' Second pass over the same checked items, this time exporting; bolFound records
            ' whether the item matched a feature layer with a geometry field.
            For ctr = 0 To lsvLayers.CheckedItems.Count - 1
                bolFound = False
                pEnumLayer.Reset()
                pLayer = pEnumLayer.Next
                Do While Not pLayer Is Nothing

                    If pLayer.Name.ToUpper = lsvLayers.CheckedItems(ctr).Text.ToUpper Then
                        'We can only export feature layers.
                        If TypeOf pLayer Is IFeatureLayer Then
                            bolFound = False
                            pFLayer = pLayer
                            pFeatureClass = pFLayer.FeatureClass
                            For ctr2 = 0 To pFeatureClass.Fields.FieldCount - 1
                                pField = pFeatureClass.Fields.Field(ctr2)
                                If pField.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry Then
                                    pGeoDef = pField.GeometryDef
                                    pSpatialRefTemp = pGeoDef.SpatialReference
                                    ' DoEvents lets the form repaint between layers; it also
                                    ' processes pending clicks, which the m_IsRunning guard in the
                                    ' Run handler turns away.
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Must be set before ExportLayer, because the converter writes
                                    ' the created class name into this row's third column.
                                    m_ActiveItem = lsvLayers.CheckedItems(ctr)
                                    ' Only layers with an unknown coordinate system receive the
                                    ' chosen reference; passing Nothing makes the converter reuse
                                    ' the layer's own.
                                    If TypeOf pSpatialRefTemp Is IUnknownCoordinateSystem Then
                                        ExportLayer(lsvLayers.CheckedItems(ctr).Text, WorkSpace, pSpatialRef)
                                        bolFound = True
                                    Else
                                        ExportLayer(lsvLayers.CheckedItems(ctr).Text, WorkSpace, Nothing)
                                        bolFound = True
                                    End If
                                End If
                            Next
                        End If
                    End If
                    pLayer = pEnumLayer.Next
                Loop
                ' Layers exported in earlier iterations stay in the database when this check stops
                ' the run partway.
                If bolFound = False Then
                    MsgBox("Invalid layer " & lsvLayers.CheckedItems(ctr).Text)
                    FillListWithLayers()
                    Return -1
                End If
            Next
            ' Pressing Yes adds one new layer per checked row, named after the class recorded in
            ' the row's third column.
            res = MessageBox.Show("Add the GeoDatabase Layers to the project now?", "Add Layers?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If res = Windows.Forms.DialogResult.Yes Then
                Dim pOutFWorkspace As IFeatureWorkspace = WorkSpace
                Dim pNewFLayer As IFeatureLayer
                For ctr = 0 To lsvLayers.CheckedItems.Count - 1
                    ' SubItems(2) holds the output name written by the converter, or the original
                    ' layer name when that row's conversion was skipped, so a layer is added only
                    ' if a class with that name opens.
                    If GDBFeatureClassExists(pOutFWorkspace, lsvLayers.CheckedItems(ctr).SubItems(2).Text) Then
                        pNewFLayer = New FeatureLayer
                        pNewFLayer.FeatureClass = pOutFWorkspace.OpenFeatureClass(lsvLayers.CheckedItems(ctr).SubItems(2).Text)
                        pNewFLayer.Name = lsvLayers.CheckedItems(ctr).SubItems(2).Text
                        pMap.AddLayer(pNewFLayer)
                    End If
                Next
                ' Rebuilding the list clears all checks and resets each row's third column to the
                ' layer name; the new geodatabase layers are not listed because only shapefile
                ' sources are kept.
                FillListWithLayers()
            Else
                AddtoLog("Layers not added to project.", 3)
                FillListWithLayers()
            End If
            pLayer = Nothing
            pFeatureClass = Nothing
            pFLayer = Nothing
            pEnumLayer = Nothing
            WorkSpace = Nothing

            ' Runs after the references above are set to Nothing, so COM objects held only by
            ' those variables can be released.
            System.GC.Collect()
            m_IsRunning = False

            ' Redraws the active view so any layers added above are drawn.
            pActiveView.Refresh()

        Else
            Return -1
        End If

        Return 0

' When the handler runs the function reaches End Function without a Return, so it yields Integer's
' default 0.
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_ExportShapeFiles", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Converts every layer in the focus map whose name matches LayerName case-insensitively; with
    ''' duplicate names each match is converted in turn, all into the same workspace.
    ''' </summary>
    Private Function ExportLayer(ByVal LayerName As String, ByRef GeoDBWorkSpace As IWorkspace, Optional ByVal SpatialRef As ISpatialReference = Nothing) As Integer

        ' This function will export and add the selected layer to the map document.
        'This is a seperate function even though right now it just calls another function
        'This allows us the application a place to do any special handling that may be needed such as 
        'creating a domain for use later on by the application.

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim pMxDoc As IMxDocument
        Dim pEnumlayer As IEnumLayer
        Dim pLayer As ILayer
        Dim pMap As IMap
        Dim pUID As UID
        Dim A_Layer As ILayer

        'Set up for cursoring through layers with GetNextLayer.
        pMxDoc = mobjApp.Document
        pMap = pMxDoc.FocusMap
        pUID = New UID
        pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}" 'esriCarto.FeatureLayer
        ' The filter UID here is a different value from the one used in ExportShapeFiles and
        ' FillListWithLayers; True again descends into group layers.
        pEnumlayer = pMap.Layers(pUID, True)

        pEnumlayer.Reset()
        pLayer = pEnumlayer.Next

        Do Until pLayer Is Nothing
            If pLayer.Name.ToUpper = LayerName.ToUpper Then
                A_Layer = pLayer
                If SpatialRef Is Nothing Then
                    ConvertShapeFileLayertoGDBLayer(A_Layer, GeoDBWorkSpace)
                Else
                    ConvertShapeFileLayertoGDBLayer(A_Layer, GeoDBWorkSpace, SpatialRef)
                End If
            End If
            pLayer = pEnumlayer.Next
        Loop

        ' The handler below also ends without a Return, so an error yields 0 as well.
        Return 0
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_ExportLayer", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Builds a geodatabase feature class matching the shapefile layer: validates its fields for
    ''' the target workspace, rebuilds the shape field with a spatial reference given default
    ''' resolutions, picks a unique class name, creates the class and copies features; returns 0 on
    ''' completion and also when field validation rejects the layer.
    ''' </summary>
    Private Function ConvertShapeFileLayertoGDBLayer(ByRef ShapeLayer As IFeatureLayer, ByRef WorkSpace As IWorkspace, Optional ByRef SpatialRef As ISpatialReference = Nothing) As Integer
        Dim ctr As Integer
        Dim intFieldIndex As Integer
        Dim intShapeFieldIndex As Integer
        Dim pDataLayer As IDataLayer
        Dim pDatasetName As IDatasetName
        Dim pEnumLayer As IEnumLayer
        Dim pFields As IFields
        Dim pFClass As IFeatureClass
        Dim pFullDataset As IDataset
        Dim pFullFClassName As IFeatureClassName
        Dim pGeoDbFLayer As IFeatureLayer
        Dim pMxDoc As IMxDocument
        Dim newFields As IFields = Nothing
        Dim pLayer As ILayer = Nothing
        Dim pMap As IMap
        Dim pShapeFieldGeometryDef As IGeometryDef
        Dim pShapeGeometryField As IField
        Dim pInputShapeField As IField
        Dim pInputGeometryDef As IGeometryDef
        Dim pUID As UID
        Dim pWorksapceToConvert As IWorkspace
        Dim pWorkspaceFactory As IWorkspaceFactory
        Dim pWorkspaceName As IWorkspaceName
        Dim pTempLayer As ILayer
        Dim pClone As IClone
        Dim pNewfield As IField

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        'Set up for cursoring through layers with GetNextLayer.
        pMxDoc = mobjApp.Document
        ' The focus map is used, so this works whether the data view or the layout view is active.
        pMap = pMxDoc.FocusMap
        pUID = New UID
        pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
        pEnumLayer = pMap.Layers(pUID, True)
        pEnumLayer.Reset()
        pTempLayer = pEnumLayer.Next

        Do Until pTempLayer Is Nothing
            ' There is no Exit, so when several layers share the name the last match in
            ' enumeration order is the one converted.
            If pTempLayer.Name.ToUpper = ShapeLayer.Name.ToUpper Then pLayer = pTempLayer
            pTempLayer = pEnumLayer.Next
        Loop
        ' If no layer matched, pLayer is Nothing and this cast fails into the error handler.
        pDataLayer = pLayer
        pDatasetName = pDataLayer.DataSourceName
        pWorkspaceName = pDatasetName.WorkspaceName
        pWorkspaceFactory = New ShapefileWorkspaceFactory
        ' The shapefile's folder is opened as a workspace so the field checker knows the naming
        ' rules of the source.
        pWorksapceToConvert = pWorkspaceFactory.OpenFromFile(pWorkspaceName.PathName, 0)
        pGeoDbFLayer = pLayer
        pFClass = pGeoDbFLayer.FeatureClass
        pFullDataset = pFClass
        pFullFClassName = pFullDataset.FullName


        pFields = pFClass.Fields
        'This will check to make sure all the fields we copy have a valid name.

        If CheckFields(pWorksapceToConvert, WorkSpace, pFields, newFields) = -1 Then
            AddtoLog("Layer " & pLayer.Name & " will not be converted.", 5)
            Return 0
        End If

        AddtoLog("Converting layer " & pLayer.Name, 3)

        'Create the new fields
        Dim pNewFields As IFieldsEdit
        ' The new field set has the same count as the validated one; non-geometry fields are
        ' cloned into the same slots, and the geometry slot is left for the rebuilt shape field.
        ' Example: OBJECTID(0), Shape(1), NAME(2) clones 0 and 2 and records 1.
        pNewFields = New Fields
        pNewFields.FieldCount = newFields.FieldCount
        For ctr = 0 To newFields.FieldCount - 1
            If newFields.Field(ctr).Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry Then
                intShapeFieldIndex = ctr
            Else
                pNewfield = New Field
                pClone = newFields.Field(ctr)
                pNewfield = pClone.Clone
                pNewFields.Field(ctr) = pNewfield

            End If
        Next
        'Find the shape field for the input file.
        For ctr = 0 To pFields.FieldCount - 1
            If pFields.Field(ctr).Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry Then
                intFieldIndex = ctr
                Exit For
            End If
        Next
        pShapeGeometryField = newFields.Field(intShapeFieldIndex)
        pInputShapeField = pFields.Field(intFieldIndex)
        Dim pNewGeoDef As IGeometryDef = New GeometryDef
        pShapeFieldGeometryDef = pShapeGeometryField.GeometryDef
        pInputGeometryDef = pInputShapeField.GeometryDef
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        Dim pSpatRefFactory As ISpatialReferenceFactory = pSpatRefEnv
        Dim pFieldGeoDefEdit As IGeometryDefEdit
        Dim pNewFieldGeoDefEdit As IGeometryDefEdit

        'used to setup the properties of the new geodatabase field.
        Dim pFieldEdit As IFieldEdit
        Dim pNewFieldEdit As IFieldEdit
        Dim pNewFieldsEdit As IFieldsEdit

        pNewFieldsEdit = pNewFields

        Dim pFWorkspace As IFeatureWorkspace

        'Setup the new geometry definition.
        Dim pGeomDefEdit As IGeometryDefEdit

        pNewFieldGeoDefEdit = pNewGeoDef
        pFieldGeoDefEdit = pShapeFieldGeometryDef
        pGeomDefEdit = pNewFieldGeoDefEdit

        ' The caller's reference wins, else the validated shape field's; it is cloned so the
        ' resolution changes below never alter an object the caller reuses for later layers.
        If Not SpatialRef Is Nothing Then
            pClone = SpatialRef
        Else
            pClone = pFieldGeoDefEdit.SpatialReference 'This can be changed to configure user input
        End If

        pGeomDefEdit.SpatialReference = pClone.Clone

        'From the ArcObjects sample code.
        Dim pProjectedCoordinateSystem As IProjectedCoordinateSystem
        Dim pGeographicCoordinateSystem As IGeographicCoordinateSystem
        Dim pSpatialReferenceResolution As ISpatialReferenceResolution
        Dim pUnknownCoordinateSystem As IUnknownCoordinateSystem
        ' The three branches do the same work through different interfaces: set default XY
        ' resolution, and M or Z resolution only when the source geometry has M or Z; a reference
        ' of any other kind keeps its existing resolutions.
        If TypeOf pGeomDefEdit.SpatialReference Is IProjectedCoordinateSystem Then
            pProjectedCoordinateSystem = pGeomDefEdit.SpatialReference
            pSpatialReferenceResolution = pProjectedCoordinateSystem
            pSpatialReferenceResolution.SetDefaultXYResolution()
            If pInputGeometryDef.HasM Then
                pSpatialReferenceResolution.SetDefaultMResolution()
            End If
            If pInputGeometryDef.HasZ Then
                pSpatialReferenceResolution.SetDefaultZResolution()
            End If
        ElseIf TypeOf pGeomDefEdit.SpatialReference Is IGeographicCoordinateSystem Then
            pGeographicCoordinateSystem = pGeomDefEdit.SpatialReference
            pSpatialReferenceResolution = pGeographicCoordinateSystem
            pSpatialReferenceResolution.SetDefaultXYResolution()
            If pInputGeometryDef.HasM Then
                pSpatialReferenceResolution.SetDefaultMResolution()
            End If
            If pInputGeometryDef.HasZ Then
                pSpatialReferenceResolution.SetDefaultZResolution()
            End If
        ElseIf TypeOf pGeomDefEdit.SpatialReference Is IUnknownCoordinateSystem Then
            pUnknownCoordinateSystem = pGeomDefEdit.SpatialReference
            pSpatialReferenceResolution = pUnknownCoordinateSystem
            pSpatialReferenceResolution.SetDefaultXYResolution()
            If pInputGeometryDef.HasM Then
                pSpatialReferenceResolution.SetDefaultMResolution()
            End If
            If pInputGeometryDef.HasZ Then
                pSpatialReferenceResolution.SetDefaultZResolution()
            End If
        End If

        pGeomDefEdit.SpatialReference = pGeomDefEdit.SpatialReference

        'This was pulled from the ArcObjects Esri sample code
        pGeomDefEdit.GeometryType = pFieldGeoDefEdit.GeometryType
        pGeomDefEdit.AvgNumPoints = pFieldGeoDefEdit.AvgNumPoints
        pGeomDefEdit.GridCount = pFieldGeoDefEdit.GridCount
        'Copy grids
        For ctr = 0 To pGeomDefEdit.GridCount - 1
            pGeomDefEdit.GridSize(ctr) = pFieldGeoDefEdit.GridSize(ctr)
        Next
        pGeomDefEdit.HasM = pInputGeometryDef.HasM
        pGeomDefEdit.HasZ = pInputGeometryDef.HasZ
        pGeomDefEdit = Nothing


        ' The new shape field takes alias, nullability, length, name, precision and scale from the
        ' validated shape field, but is forced editable and required and gets the geometry
        ' definition built above.
        pNewfield = New Field

        pFieldEdit = pShapeGeometryField
        pNewFieldEdit = pNewfield
        pNewFieldEdit.Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry

        pNewFieldEdit.AliasName = pFieldEdit.AliasName
        pNewFieldEdit.Editable = True ' This is only mark as false when a field is readonly e.g. Shape_Area or Shape_Length
        pNewFieldEdit.GeometryDef = pNewGeoDef
        pNewFieldEdit.IsNullable = pFieldEdit.IsNullable
        pNewFieldEdit.Length = pFieldEdit.Length
        pNewFieldEdit.Name = pFieldEdit.Name
        pNewFieldEdit.Precision = pFieldEdit.Precision
        pNewFieldEdit.Required = True
        pNewFieldEdit.Scale = pFieldEdit.Scale

        pNewFieldEdit = Nothing

        ' Fills the geometry slot reserved when the other fields were cloned, so field positions
        ' match the validated list.
        pNewFieldsEdit.Field(intShapeFieldIndex) = pNewfield

        'Create New Feature Class
        Dim pOutFLName As String
        Dim pOutFClass As IFeatureClass

        Dim pOutFCDataset As IDataset
        Dim pOutFC As IFeatureClassName

        Dim bolHasSpaces As Boolean

        pUID = New UID
        ' Class ID for simple features, passed as CLSID to CreateFeatureClass below.
        pUID.Value = "esriGeoDatabase.Feature"

        pFWorkspace = WorkSpace


        pOutFLName = ""


        If pLayer.Name.Contains("-") Then
            pOutFLName = pLayer.Name.Replace("-", "")
            bolHasSpaces = True
        End If
        If bolHasSpaces Then
            If pOutFLName.Contains(" ") Then
                pOutFLName = pOutFLName.Replace(" ", "_")
                bolHasSpaces = True
            End If
        Else
            If pLayer.Name.Contains(" ") Then
                pOutFLName = pLayer.Name.Replace(" ", "_")
                bolHasSpaces = True
            End If
        End If

        If bolHasSpaces Then
            ' On a name clash the current minute and second are appended without padding: at
            ' minute 5, second 7, "My_Layer" becomes "My_Layer57".
            If GDBFeatureClassExists(pFWorkspace, pOutFLName) = False Then
                pOutFClass = pFWorkspace.CreateFeatureClass(pOutFLName, pNewFields, pUID, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
                ' Recorded in the active row so the add-to-map step in ExportShapeFiles opens the
                ' class under its actual name.
                m_ActiveItem.SubItems(2).Text = pOutFLName
            Else
                pOutFLName = pOutFLName & Date.Now.Minute.ToString & Date.Now.Second.ToString
                pOutFClass = pFWorkspace.CreateFeatureClass(pOutFLName, pNewFields, pUID, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
                m_ActiveItem.SubItems(2).Text = pOutFLName
            End If
        Else
            If GDBFeatureClassExists(pFWorkspace, pLayer.Name) = False Then
                pOutFClass = pFWorkspace.CreateFeatureClass(pLayer.Name, pNewFields, pUID, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
                m_ActiveItem.SubItems(2).Text = pLayer.Name
            Else
                pOutFLName = pLayer.Name & Date.Now.Minute.ToString & Date.Now.Second.ToString
                pOutFClass = pFWorkspace.CreateFeatureClass(pOutFLName, pNewFields, pUID, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
                m_ActiveItem.SubItems(2).Text = pOutFLName
            End If

        End If

        pOutFCDataset = pOutFClass
        pOutFC = pOutFCDataset.FullName

        'Copy the data to the new feature class
        PopulateNewGDBLayerFromShapeLayer(pFClass, pOutFClass, pFWorkspace)

        Return 0
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_ConvertShapeFileLayertoGDBLayer", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Existence is tested by opening the class: any exception, such as a missing name, gives
    ''' False, and a returned class gives True.
    ''' </summary>
    Private Function GDBFeatureClassExists(ByVal argFeatWS As IFeatureWorkspace, ByVal argName As String) As Boolean
        Try
            Dim FeatCls As IFeatureClass
            FeatCls = argFeatWS.OpenFeatureClass(argName)
            If FeatCls Is Nothing = False Then
                FeatCls = Nothing
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Validates the shapefile's fields against the target workspace's naming rules; GeoDBFields
    ''' receives the validated copy through ByRef; returns -1 when any field problem is reported and
    ''' 0 otherwise.
    ''' </summary>
    Private Function CheckFields(ByRef ShapeWorkSpace As IWorkspace, ByRef GeoDBWorkSpace As IWorkspace, ByRef ShapeFields As IFields, ByRef GeoDBFields As IFields) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        'This fuction will check for field conversion errors (duplicate names etc)

        Dim fieldError As IFieldError
        Dim fieldEnumError As IEnumFieldError
        Dim fieldChecker As IFieldChecker = New FieldChecker

        fieldChecker.InputWorkspace = ShapeWorkSpace
        fieldChecker.ValidateWorkspace = GeoDBWorkSpace

        ' The test below treats a Nothing enumeration as no problems found.
        fieldEnumError = Nothing

        fieldChecker.Validate(ShapeFields, fieldEnumError, GeoDBFields)

        If Not fieldEnumError Is Nothing Then
            fieldEnumError.Reset()
            fieldError = fieldEnumError.Next
            ' Only the first reported problem is described; FieldIndex indexes the source fields,
            ' which is why ShapeFields is used for the name.
            AddtoLog("Conversion error - Field " & ShapeFields.Field(fieldError.FieldIndex).Name & " : " & ReturnFieldErrorText(fieldError.FieldError), 5)
            Return -1
        End If
        Return 0

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CheckFields", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Turns a field-name error code into display text; any value not listed gives "Unknown Error
    ''' Type:" followed by its number, for example "Unknown Error Type:9".
    ''' </summary>
    Private Function ReturnFieldErrorText(ByVal eFieldNameErrorType As ESRI.ArcGIS.Geodatabase.esriFieldNameErrorType) As String

        'This function is used to decode the error types return via IfieldError.FieldError property.

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Select Case eFieldNameErrorType
            Case esriFieldNameErrorType.esriDuplicatedFieldName
                Return "Duplicated Field Name"
            Case esriFieldNameErrorType.esriInvalidCharacter
                Return "Invalid Character"
            Case esriFieldNameErrorType.esriInvalidFieldNameLength
                Return "Invalid Field Name Length"
            Case esriFieldNameErrorType.esriNoFieldError
                Return "No Field Error"
            Case esriFieldNameErrorType.esriSQLReservedWord
                Return "SQL Reserved Word"
            Case Else
                Return "Unknown Error Type:" & CInt(eFieldNameErrorType)
        End Select

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_ReturnFieldErrorText", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Copies every source feature into the geodatabase class; the branch is chosen once from the
    ''' target's shape field type, not per feature, and attributes are copied by position, so the
    ''' same index must name the same field in both classes.
    ''' </summary>
    Private Function PopulateNewGDBLayerFromShapeLayer(ByRef ShapeLayer As IFeatureClass, ByRef GeoDatabaseFeatureClass As IFeatureClass, ByRef WorkSpace As IFeatureWorkspace) As Integer
        Dim ctr As Integer
        Dim ctr2 As Integer
        Dim intNumberOfFeatures As Integer

        Dim pGeoDef As IGeometryDef

        Dim pPointGeometry As IPoint
        Dim pNewPointGeometry As IPoint

        Dim pPointCollection As IPointCollection
        Dim pNewPointCollection As IPointCollection

        Dim pPolygon As IPolygon
        Dim pPolyline As IPolyline
        Dim pFeature As IFeature
        Dim pNewFeature As IFeature
        Dim pFields As IFields
        Dim pFeatureCursor As IFeatureCursor
        Dim pGeoDBField As IField = Nothing

        Dim pShapeFields As IFields

        Dim pZAwareNewPoint As IZAware

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        intNumberOfFeatures = ShapeLayer.FeatureCount(Nothing)

        pFields = GeoDatabaseFeatureClass.Fields

        'This loop will find the shape field.
        For ctr = 0 To pFields.FieldCount - 1
            If pFields.Field(ctr).Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry Then
                pGeoDBField = pFields.Field(ctr)
                Exit For
            End If
        Next

        pGeoDef = pGeoDBField.GeometryDef
        pShapeFields = ShapeLayer.Fields

        ' A Nothing filter returns every row, and False asks for a non-recycling cursor, so each
        ' fetched feature is a separate object.
        pFeatureCursor = ShapeLayer.Search(Nothing, False)
        pFeature = pFeatureCursor.NextFeature

        Do Until pFeature Is Nothing
            Select Case pGeoDef.GeometryType
                Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint
                    'new point
                    pPointGeometry = pFeature.Shape  'should achiever a pointer to the current geoemtry.
                    ' The point is rebuilt rather than shared; MAware and ZAware are switched on
                    ' before M and Z are assigned, and only when the target geometry definition
                    ' has M or Z.
                    pNewPointGeometry = New ESRI.ArcGIS.Geometry.Point
                    pNewPointGeometry.X = pPointGeometry.X
                    pNewPointGeometry.Y = pPointGeometry.Y
                    If pGeoDef.HasM Then
                        Dim pMAwareNewPoint As IMAware = pNewPointGeometry
                        pMAwareNewPoint.MAware = True
                        pNewPointGeometry.M = pPointGeometry.M
                    End If
                    If pGeoDef.HasZ Then
                        pZAwareNewPoint = pNewPointGeometry
                        pZAwareNewPoint.ZAware = True
                        pNewPointGeometry.Z = pPointGeometry.Z
                    End If
                    pNewFeature = GeoDatabaseFeatureClass.CreateFeature
                    pNewFeature.Shape = pNewPointGeometry

                    For ctr = 0 To pFields.FieldCount - 1
                        'Added esriFieldTypeBlob to the list of non-editable types
                        'http://resources.arcgis.com/content/workingwithdata/02r3/006p0000000s.htm
                        If pFields.Field(ctr).Type <> esriFieldType.esriFieldTypeBlob And pFields.Field(ctr).Type <> esriFieldType.esriFieldTypeGeometry Then
                            If pNewFeature.Fields.Field(ctr).Editable Then
                                pNewFeature.Value(ctr) = pFeature.Value(ctr)
                            End If
                        End If
                    Next
                    pNewFeature.Store()
                Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline
                    pPolyline = pFeature.Shape
                    pPointCollection = pFeature.Shape
                    pNewPointCollection = New Polyline
                    For ctr2 = 0 To pPointCollection.PointCount - 1
                        pNewPointGeometry = New ESRI.ArcGIS.Geometry.Point
                        pNewPointGeometry.X = pPointCollection.Point(ctr2).X
                        pNewPointGeometry.Y = pPointCollection.Point(ctr2).Y
                        If pGeoDef.HasM Then
                            pNewPointGeometry.M = pPointCollection.Point(ctr2).M
                        End If
                        If pGeoDef.HasZ Then
                            pZAwareNewPoint = pNewPointGeometry
                            pZAwareNewPoint.ZAware = True
                            pNewPointGeometry.Z = pPointCollection.Point(ctr2).Z
                        End If
                        pNewPointCollection.AddPoint(pNewPointGeometry)
                    Next
                    pNewFeature = GeoDatabaseFeatureClass.CreateFeature
                    pNewFeature.Shape = pPolyline
                    ' Unlike the point branch, the attribute loop here runs over the source's
                    ' field count.
                    For ctr = 0 To pShapeFields.FieldCount - 1
                        'Added esriFieldTypeBlob to the list of non-editable types
                        'http://resources.arcgis.com/content/workingwithdata/02r3/006p0000000s.htm
                        If pShapeFields.Field(ctr).Type <> esriFieldType.esriFieldTypeBlob And pShapeFields.Field(ctr).Type <> esriFieldType.esriFieldTypeGeometry Then
                            If pNewFeature.Fields.Field(ctr).Editable Then
                                pNewFeature.Value(ctr) = pFeature.Value(ctr)
                            End If
                        End If
                    Next
                    pNewFeature.Store()
                Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon
                    pPolygon = pFeature.Shape
                    pPointCollection = pFeature.Shape
                    pNewPointCollection = New Polygon
                    For ctr2 = 0 To pPointCollection.PointCount - 1
                        pNewPointGeometry = New ESRI.ArcGIS.Geometry.Point
                        pNewPointGeometry.X = pPointCollection.Point(ctr2).X
                        pNewPointGeometry.Y = pPointCollection.Point(ctr2).Y
                        If pGeoDef.HasM Then
                            pNewPointGeometry.M = pPointCollection.Point(ctr2).M
                        End If
                        If pGeoDef.HasZ Then
                            pZAwareNewPoint = pNewPointGeometry
                            pZAwareNewPoint.ZAware = True
                            pNewPointGeometry.Z = pPointCollection.Point(ctr2).Z
                        End If
                        pNewPointCollection.AddPoint(pNewPointGeometry)
                    Next
                    pNewFeature = GeoDatabaseFeatureClass.CreateFeature
                    pNewFeature.Shape = pPolygon
                    For ctr = 0 To pShapeFields.FieldCount - 1
                        'Added esriFieldTypeBlob to the list of non-editable types
                        'http://resources.arcgis.com/content/workingwithdata/02r3/006p0000000s.htm
                        If pShapeFields.Field(ctr).Type <> esriFieldType.esriFieldTypeBlob And pShapeFields.Field(ctr).Type <> esriFieldType.esriFieldTypeGeometry Then
                            If pNewFeature.Fields.Field(ctr).Editable Then
                                pNewFeature.Value(ctr) = pFeature.Value(ctr)
                            End If
                        End If
                    Next
                    pNewFeature.Store()
                ' Geometry types other than point, polyline and polygon produce no feature; one
                ' debug line is written per skipped feature and the loop continues.
                Case Else
                    Debug.WriteLine("Invalid shape file geometry type.  Should not be attempting to convert.")
            End Select
            pFeature = pFeatureCursor.NextFeature
        Loop

        Return 0
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_PopulateNewGDBLayerFromShapeLayer", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Builds the database file name from the combo text: RadioButton1 means .gdb, otherwise .mdb,
    ''' and the extension is added only if missing, compared case-insensitively. Example: "Survey"
    ''' with RadioButton1 gives "Survey.gdb"; "Survey.mdb" with RadioButton1 gives "Survey.mdb.gdb".
    ''' </summary>
    Private Function GetGeoDBName() As String
        Dim GDBFULLName As String

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim CheckPath As String

        CheckPath = txtFolder.Text
        ' An empty name returns "" before the folder is checked.
        If cboName.Text = "" Then Return ""

        ' A missing folder also returns "", which the caller reports with the same message as an
        ' empty name.
        If System.IO.Directory.Exists(CheckPath) Then
            If RadioButton1.Checked Then
                If cboName.Text.ToUpper.EndsWith(".GDB") Then
                    GDBFULLName = cboName.Text
                Else
                    GDBFULLName = cboName.Text + ".gdb"
                End If
            Else
                If cboName.Text.ToUpper.EndsWith(".MDB") Then
                    GDBFULLName = cboName.Text
                Else
                    GDBFULLName = cboName.Text + ".mdb"
                End If
            End If
            Return GDBFULLName
        Else
            Return ""
        End If
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_GetGeoDBName", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Rebuilds lsvLayers from the focus map: only layers whose DataSourceType text is exactly
    ''' "Shapefile Feature Class" are listed, with columns for name, simple shape type and output
    ''' name, the last starting as the layer name.
    ''' </summary>
    Private Function FillListWithLayers() As Integer

        ' This function fills the list box with the available layers.

        Dim uid As ESRI.ArcGIS.esriSystem.UID
        Dim pMxDoc As IMxDocument
        Dim pEnumLayer As IEnumLayer
        Dim pFLayer As IFeatureLayer
        Dim pFeatureLayer2 As IFeatureLayer2
        Dim lvlItem As ListViewItem
        Dim pLayer As ILayer
        Dim pMap As IMap

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()


        uid = New UID
        uid.Value = "{40A9E885-5533-11d0-98BE-00805F7CED21}" 'Feature Layer
        pMxDoc = mobjApp.Document
        ' This uses the focus map, as the export does. It runs on Load.
        pMap = pMxDoc.FocusMap

        ' Clearing first drops every row and check, so after an export the user must check layers
        ' again.
        lsvLayers.Items.Clear()
        pEnumLayer = pMap.Layers(uid, True)
        pEnumLayer.Reset()
        pLayer = pEnumLayer.Next
        Do Until pLayer Is Nothing
            'We can only export feature layers.
            pFLayer = pLayer
            ' This text comparison decides which layers can be exported; any other source type
            ' never appears in the list.
            If pFLayer.DataSourceType = "Shapefile Feature Class" Then
                lvlItem = New ListViewItem
                lvlItem.Text = pLayer.Name
                pFeatureLayer2 = pLayer
                lvlItem.SubItems.Add(TranslateLayerType(pFeatureLayer2.ShapeType))
                lvlItem.SubItems.Add(pLayer.Name)
                lsvLayers.Items.Add(lvlItem)
            End If
            pLayer = pEnumLayer.Next
        Loop
        lvlItem = Nothing
        pFeatureLayer2 = Nothing
        pFLayer = Nothing
        pLayer = Nothing
        pMap = Nothing
        pMxDoc = Nothing

        Return 0

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_FillListWithLayers", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Display text for the list's type column: polyline and line both show as "Line", and any
    ''' other geometry type, including multipoint, shows as "Other".
    ''' </summary>
    Private Function TranslateLayerType(ByVal LayerType As esriGeometryType) As String
        'This function translates from a feature list to simple shape types

        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()


        Select Case LayerType
            Case esriGeometryType.esriGeometryPoint
                Return "Point"
            Case esriGeometryType.esriGeometryPolygon
                Return "Polygon"
            Case esriGeometryType.esriGeometryPolyline
                Return "Line"
            Case esriGeometryType.esriGeometryLine
                Return "Line"
            Case Else
                Return "Other"
        End Select
        'Note: This should/could be expanded to handle multi- point/polygon/line types.
        'For this project only these types are exported.

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_TranslateLayerType", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Creates a personal geodatabase with the Access factory and an empty property set, then opens
    ''' the returned name and hands the workspace back through ByRef; on error pWorkspace keeps the
    ''' caller's Nothing, which ExportShapeFiles tests.
    ''' </summary>
    Private Sub CreateGeoDatabase(ByVal databaseName As String, ByRef pWorkspace As IWorkspace)
        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim mdbFileName As String = ""
        Dim filePath As String = ""

        GetFileName(databaseName, mdbFileName, filePath)
        Dim pPropertySet As IPropertySet
        Dim pWorkspaceFactory As IWorkspaceFactory = New AccessWorkspaceFactory
        pPropertySet = New PropertySet
        Dim pName As IName = pWorkspaceFactory.Create(filePath, mdbFileName, pPropertySet, 0)

        pWorkspace = pName.Open

        Exit Sub
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CreateGeoDatabase", 0)
            .SetLastError(.Number)
        End With
    End Sub
    ''' <summary>
    ''' Same steps as CreateGeoDatabase but with the file geodatabase factory, which creates a
    ''' folder rather than a single file.
    ''' </summary>
    Private Sub CreateGeoDatabase2(ByVal databaseName As String, ByRef pWorkspace As IWorkspace)
        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim gdbFileName As String = ""
        Dim filePath As String = ""

        GetFileName(databaseName, gdbFileName, filePath)
        Dim pPropertySet As IPropertySet
        Dim pWorkspaceFactory As IWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory
        pPropertySet = New PropertySet
        Dim pName As IName
        ' The parent folder loses any trailing backslash before Create, for example "c:\data\"
        ' becomes "c:\data".
        filePath = filePath.TrimEnd("\"c)
        pName = pWorkspaceFactory.Create(filePath, gdbFileName, pPropertySet, 0)

        pWorkspace = pName.Open

        Exit Sub
ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CreateGeoDatabase2", 0)
            .SetLastError(.Number)
        End With
    End Sub
    ''' <summary>
    ''' Opens an existing .mdb by full path; on error the function ends without a Return, so the
    ''' caller receives Nothing.
    ''' </summary>
    Private Function openGeoDataBaseWorkspace(ByVal connString As String) As IWorkspace
        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim mpWorkspaceFactory As IWorkspaceFactory
        Dim mpWorkspace As IWorkspace

        mpWorkspaceFactory = New AccessWorkspaceFactory()

        mpWorkspace = mpWorkspaceFactory.OpenFromFile(connString, 0)

        Return mpWorkspace

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_openGeoDataBaseWorkspace", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' File geodatabase counterpart of openGeoDataBaseWorkspace: connString is the .gdb folder
    ''' path, and an error also yields Nothing.
    ''' </summary>
    Private Function openGeoDataBaseWorkspace2(ByVal connString As String) As IWorkspace
        If Not gvarErr.Design Then
            On Error GoTo ErrHandler
        End If
        gvarErr.Clear()

        Dim mpWorkspaceFactory As IWorkspaceFactory
        Dim mpWorkspace As IWorkspace

        mpWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory()

        mpWorkspace = mpWorkspaceFactory.OpenFromFile(connString, 0)

        Return mpWorkspace

ErrHandler:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_openGeoDataBaseWorkspace2", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' m_IsRunning is cleared after every return from ExportShapeFiles, whatever its result, so an
    ''' early return inside the export never leaves the button blocked.
    ''' </summary>
    Private Sub butRunTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRunTool.Click

        If m_IsRunning Then Exit Sub
        ExportShapeFiles(lsvLayers)
        m_IsRunning = False

    End Sub

    ''' <summary>
    ''' Captures the ArcMap application and document before the first list fill, since
    ''' FillListWithLayers and the export read the document through mobjApp.
    ''' </summary>
    Private Sub frmGDBTools_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mvarDoc = My.ArcMap.Document
        mobjApp = My.ArcMap.Application
        mvarMap = mvarDoc.FocusMap
        FillListWithLayers()
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty name and the existing class when the name is already taken, in
    ''' which case the given fields are ignored; otherwise it fills in defaults, finds the shape
    ''' field name, validates the fields for the workspace and creates the class either standalone
    ''' or inside the dataset.
    ''' </summary>
    Public Function CreateFeatureClass(ByVal workspace As IWorkspace2, ByVal featureDataset As IFeatureDataset, ByVal featureClassName As String, ByVal fields As IFields, ByVal CLSID As UID, ByVal CLSEXT As UID, ByVal strConfigKeyword As String) As IFeatureClass

        'Function:
        'Creates a new feature class given a workspace, a name, and valid fields.

        'Inputs:
        '1.workspace- valid geodatabase workspace
        '2.featureDataset- feature dataset to contain the newly created feature class. 
        'If featureDataset is Nothing, the feature class will be standalone.
        '3.featureClassName - name of feature class to be created
        '4. fields - assumes at least geometry field is present. If fields = nothing, 
        'a set of required fields will be added.
        '5. CLSID - This value is usually Nothing. In special cases, this value can be set 
        'to specify the UID of a COM class that implements a custom feature class
        '6.  CLSEXT- This value is usually Nothing. In special cases, this value can be set 
        'to specify the UID of a COM class that represents the extension to the feature class. 
        '7. strConfigKeyword - This value is usually "". In special cases, this value can be set 
        'to specify the keyword for the configuration keyword to use to create this feature class. 
        'A geodatabase can support multiple spatial indices which allows for different spatial 
        'indexes to be used for the same data. In most cases, a geodatabase only supports a single 
        'configuration and the value set as "". If the geodatabase supports more than one spatial index 
        'configuration, then the value of the appropriate configuration keyword needs to specified.

        Dim fieldChecker As IFieldChecker
        Dim enumFieldError As IEnumFieldError
        Dim validatedFields As IFields
        Dim featureClass As IFeatureClass
        Dim featureWorkspace As IFeatureWorkspace

        If featureClassName = "" Then
            Return Nothing
        End If

        featureWorkspace = workspace

        ' NameExists is checked through IWorkspace2, which is why the workspace parameter has that
        ' type; the same object is used as IFeatureWorkspace through the implicit cast above.
        If (workspace.NameExists(esriDatasetType.esriDTFeatureClass, featureClassName)) Then
            featureClass = featureWorkspace.OpenFeatureClass(featureClassName)

            Return featureClass
        End If


        'Set default UID
        If CLSID Is Nothing Then
            CLSID = New UID
            CLSID.Value = "esriGeoDatabase.Feature"
        End If

        'If fields do not exist, create a fields collection
        ' that includes all required fields because ClassDescription.RequiredFields
        ' contains the geometry fields and Shape_Length field and Shape_Area field (property set)


        Dim fcDescription As IObjectClassDescription

        fcDescription = New FeatureClassDescription
        Dim shapeFieldName As String

        ' Without fields, the description's required fields are used and one nullable
        ' 100-character string field with default "test" is appended.
        If fields Is Nothing Then
            fields = fcDescription.RequiredFields

            Dim fieldsEdit As IFieldsEdit
            fieldsEdit = fields

            Dim newField As IField
            newField = New Field

            Dim fieldEdit As IFieldEdit
            fieldEdit = newField

            fieldEdit.Name = "SampleField"
            fieldEdit.Type = esriFieldType.esriFieldTypeString
            fieldEdit.IsNullable = True
            fieldEdit.AliasName = "Sample Field Column"
            fieldEdit.DefaultValue = "test"
            fieldEdit.Editable = True
            fieldEdit.Length = 100

            fieldsEdit.AddField(newField)

            fields = fieldsEdit
        End If

        shapeFieldName = ""

        'Find the geometry field to retrieve the geometry definition.
        ' For FGDB, must set the grid for the geometry definition.
        Dim ctr As Integer

        ' There is no Exit For, so with several geometry fields the last one's name is passed as
        ' the shape field.
        For ctr = 0 To fields.FieldCount - 1
            If fields.Field(ctr).Type = esriFieldType.esriFieldTypeGeometry Then
                shapeFieldName = fields.Field(ctr).Name
            End If
        Next ctr

        fieldChecker = New FieldChecker

        ' Enumerated objects for _Validate returning the verified objects.
        enumFieldError = Nothing
        validatedFields = Nothing

        ' Only the target workspace is set here, so validation applies that workspace's naming
        ' rules alone; the validated copy, not the original fields, is what creates the class
        ' below.
        fieldChecker.ValidateWorkspace = workspace

        ' The enumerated field error and validated fields are filled in
        ' by fieldChecker.Validate when called.

        fieldChecker.Validate(fields, enumFieldError, validatedFields)


        If featureDataset Is Nothing Then
            featureClass = featureWorkspace.CreateFeatureClass(featureClassName, validatedFields, CLSID, CLSEXT, esriFeatureType.esriFTSimple, shapeFieldName, strConfigKeyword)
        Else

            featureClass = featureDataset.CreateFeatureClass(featureClassName, validatedFields, CLSID, CLSEXT, esriFeatureType.esriFTSimple, shapeFieldName, strConfigKeyword)
        End If

        Return featureClass

    End Function


End Class
