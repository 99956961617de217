Option Explicit On
Imports System.Xml
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
''' <summary>
''' Form that lists the focus map's feature layers in ListView1, exports each checked layer to a
''' ".shp.gse.xml" DataSet file in the folder shown in txtFolder, and can fill muid_g identifiers in
''' the source data. It also writes a deployment manifest of source files and starts an external
''' publishing tool. mvarDoc and mvarMap are shared by all the layer lookups, so FillLSVWithLayers
''' (run from Load) must set mvarMap before ExportLayer, GetFeatureClassbyName or CheckMUIDG are
''' used.
''' </summary>
Public Class frmExport
    ''' <summary>
    ''' Caches the ArcMap document and application as soon as the form is built; Load assigns both
    ''' again, so either path leaves them set before any layer lookup reads mvarDoc.FocusMap.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarDoc = My.ArcMap.Document
        m_application = My.ArcMap.Application

    End Sub

    ''' <summary>
    ''' Side result of GetFeatureCountbyName: the spatial reference of the first feature it reads,
    ''' or Nothing when the layer has no features. Each count call overwrites it.
    ''' </summary>
    Private m_SpatialRef As ISpatialReference = Nothing
    ''' <summary>
    ''' Scratch combo box, separate from the visible controls. FillCBOwithFields fills it with field
    ''' descriptors and CreateFieldList copies them into m_FList, so its contents belong to
    ''' whichever layer was processed last.
    ''' </summary>
    Private m_CBOFields As New ComboBox
    ''' <summary>
    ''' Field descriptors for the layer being exported, each shaped
    ''' "column^type^length^fieldIndex^sourceName". Element 0 holds the display field so it becomes
    ''' the first column of the GsLayer table. The array holds at most 50 entries.
    ''' BuildGseXMLDataset turns it into columns and ExportLayer reads attribute values through it.
    ''' </summary>
    Private m_FList() As String
    ''' <summary>
    ''' Set by the fill methods when two layers share a name, ignoring case; each fill call resets
    ''' it together with m_DuplicateName.
    ''' </summary>
    Private m_DuplicateLayerFound As Boolean = False
    ''' <summary>
    ''' Names of duplicated layers joined as "Name; Name; ", rebuilt on each fill call.
    ''' </summary>
    Private m_DuplicateName As String = ""
    Private Const MODULE_NAME As String = "frmExport."
    Private mvarDoc As IMxDocument
    Private mvarApp As IApplication
    Private mvarMap As IMap
    ''' <summary>
    ''' Previously written deployment manifest, read in Load when one exists. GetMUIDGfromDS reuses
    ''' its muid_g values by path so that rebuilding the manifest keeps identifiers stable; it stays
    ''' Nothing when no manifest file was found.
    ''' </summary>
    Private m_DeployDS As DataSet = Nothing
    Private m_application As IApplication
    ''' <summary>
    ''' Base output folder under the user's Documents folder. Load appends "\Deployments" to it
    ''' once, so after loading it names the folder where Button3_Click writes the manifest.
    ''' </summary>
    Private m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\GeoSync Go"
    ''' <summary>
    ''' Fills a combo box with "LayerName&lt;SourceTag&gt;" entries for the focus map's feature
    ''' layers. With argLineLayers False it accepts point, polyline and polygon classes; with True
    ''' it accepts polylines only. Shapefiles are added only when IncludeShapeFiles is True. Both
    ''' the success path and the error handler end with a 0 result, so callers cannot detect failure
    ''' through the return value.
    ''' </summary>
    Private Function FillComboBoxWithLayers(ByRef argCBO As ComboBox, ByVal IncludeShapeFiles As Boolean, Optional ByVal argLineLayers As Boolean = False) As Integer
        ' When gvarErr.Design is False, any runtime error jumps to L0 to be logged; otherwise
        ' errors propagate to the caller.
        If gvarErr.Design = False Then On Error GoTo L0
        gvarErr.Clear()

        mvarMap = mvarDoc.FocusMap
        Dim mvarlayer As ILayer
        Dim featl As IFeatureLayer
        Dim fc As IFeatureClass
        Dim uid As New UID
        Dim ok As Boolean = False
        ' Case-folded uniqueness check: a False result from Add is treated as a repeated name, so
        ' "Roads" and "roads" are both reported as duplicates.
        Dim m_UniqueString As New Shared5.clsGSStrings
        m_UniqueString.Unique = True
        m_DuplicateLayerFound = False
        m_DuplicateName = ""
        argCBO.Items.Clear()
        ' The same UID string filters every layer enumeration in this form. The True argument to
        ' Layers makes the walk recursive, so layers nested in group layers are included.
        uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
        If Not mvarMap Is Nothing Then
            Dim lyrs As IEnumLayer
            lyrs = mvarMap.Layers(uid, True)
            Dim ftype As String
            lyrs.Reset()
            mvarlayer = lyrs.Next
            Do While Not mvarlayer Is Nothing
                If TypeOf mvarlayer Is IFeatureLayer Then
                    featl = CType(mvarlayer, IFeatureLayer)
                    ok = False
                    ' DataSourceType is compared as exact text; any source other than a shapefile
                    ' is accepted regardless of IncludeShapeFiles.
                    If featl.DataSourceType = "Shapefile Feature Class" Then
                        ok = IncludeShapeFiles
                    Else
                        ok = True
                    End If
                    If ok = True Then
                        If m_UniqueString.Add(mvarlayer.Name.ToLower()) = False Then
                            m_DuplicateLayerFound = True
                            m_DuplicateName += mvarlayer.Name + "; "
                        End If
                        ' The angle-bracket tag appended to the name lets GetLayerfromText recover
                        ' the layer name by cutting at "<", and lets the button handlers choose
                        ' work by source kind, e.g. "Parcels<FileGDB>".
                        If featl.DataSourceType = "Shapefile Feature Class" Then
                            ftype = "<ShapeFile>"
                        ElseIf featl.DataSourceType = "Personal Geodatabase Feature Class" Then
                            ftype = "<PersonalGDB>"
                        ElseIf featl.DataSourceType = "File Geodatabase Feature Class" Then
                            ftype = "<FileGDB>"
                        ElseIf featl.DataSourceType = "Query Feature Class" Then
                            ftype = "<QueryLayer>"
                        Else
                            ftype = "<Unknown>"
                        End If
                        fc = featl.FeatureClass
                        If argLineLayers = False Then
                            ' Multipoint and other geometry types are left out of the combo box in
                            ' this mode.
                            If fc.ShapeType = esriGeometryType.esriGeometryPoint Or fc.ShapeType = esriGeometryType.esriGeometryPolyline Or fc.ShapeType = esriGeometryType.esriGeometryPolygon Then
                                argCBO.Items.Add(mvarlayer.Name + ftype)
                            End If
                        Else
                            If fc.ShapeType = esriGeometryType.esriGeometryPolyline Then
                                argCBO.Items.Add(mvarlayer.Name + ftype)
                            End If

                        End If
                    End If
                End If
                mvarlayer = lyrs.Next
            Loop
        End If
        fc = Nothing
        featl = Nothing
        mvarlayer = Nothing
        Return 0
L0:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_FillComboBoxWithPointLayers", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Same walk and filters as FillComboBoxWithLayers, but a layer is listed only when its feature
    ''' class has a muid_g field. FindField returns -1 when the field is missing, so the "&gt;= 0"
    ''' test is the presence check.
    ''' </summary>
    Friend Function FillComboBoxWithMediaLayers(ByRef argCBO As ComboBox, ByVal IncludeShapeFiles As Boolean, Optional ByVal argLineLayers As Boolean = False) As Integer
        If gvarErr.Design = False Then On Error GoTo L0
        gvarErr.Clear()

        mvarMap = mvarDoc.FocusMap
        Dim mvarlayer As ILayer
        Dim featl As IFeatureLayer
        Dim fc As IFeatureClass
        Dim uid As New UID
        Dim ok As Boolean = False
        Dim m_UniqueString As New Shared5.clsGSStrings
        m_UniqueString.Unique = True
        m_DuplicateLayerFound = False
        m_DuplicateName = ""
        argCBO.Items.Clear()
        uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
        If Not mvarMap Is Nothing Then
            Dim lyrs As IEnumLayer
            lyrs = mvarMap.Layers(uid, True)
            Dim ftype As String
            lyrs.Reset()
            mvarlayer = lyrs.Next
            Do While Not mvarlayer Is Nothing
                If TypeOf mvarlayer Is IFeatureLayer Then
                    featl = CType(mvarlayer, IFeatureLayer)
                    ok = False
                    If featl.DataSourceType = "Shapefile Feature Class" Then
                        ok = IncludeShapeFiles
                    Else
                        ok = True
                    End If
                    If ok = True Then
                        If m_UniqueString.Add(mvarlayer.Name.ToLower()) = False Then
                            m_DuplicateLayerFound = True
                            m_DuplicateName += mvarlayer.Name + "; "
                        End If
                        If featl.DataSourceType = "Shapefile Feature Class" Then
                            ftype = "<ShapeFile>"
                        ElseIf featl.DataSourceType = "Personal Geodatabase Feature Class" Then
                            ftype = "<PersonalGDB>"
                        ElseIf featl.DataSourceType = "File Geodatabase Feature Class" Then
                            ftype = "<FileGDB>"
                        ElseIf featl.DataSourceType = "Query Feature Class" Then
                            ftype = "<QueryLayer>"
                        Else
                            ftype = "<Unknown>"
                        End If
                        fc = featl.FeatureClass
                        If argLineLayers = False Then
                            If fc.ShapeType = esriGeometryType.esriGeometryPoint Or fc.ShapeType = esriGeometryType.esriGeometryPolyline Or fc.ShapeType = esriGeometryType.esriGeometryPolygon Then
                                If fc.FindField("muid_g") >= 0 Then
                                    argCBO.Items.Add(mvarlayer.Name + ftype)
                                End If
                            End If
                        Else
                            If fc.ShapeType = esriGeometryType.esriGeometryPolyline Then
                                If fc.FindField("muid_g") >= 0 Then
                                    argCBO.Items.Add(mvarlayer.Name + ftype)
                                End If
                            End If

                        End If
                    End If
                End If
                mvarlayer = lyrs.Next
            Loop
        End If
        fc = Nothing
        featl = Nothing
        mvarlayer = Nothing
        Return 0
L0:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_FillComboBoxWithPointLayers", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Main population of the layer list. Each row holds, in order: name plus source tag, geometry
    ''' word, feature count, chosen display field, "True"/"False" for a muid_g field, workspace
    ''' path, and dataset name. Later handlers read these by index: 2 for the count and the "(MP)"
    ''' marker, 3 for the display field, 4 for the muid_g flag, and 5 and 6 for the manifest paths.
    ''' Errors for one layer are swallowed so the rest of the list still fills.
    ''' </summary>
    Private Function FillLSVWithLayers(ByRef argLSV As ListView, ByVal IncludeShapeFiles As Boolean, Optional ByVal argLineLayers As Boolean = False) As Integer
        Try
            ' Sets the shared mvarMap that GetFeatureClassbyName, GetFeatureCountbyName and
            ' ExportLayer rely on later.
            mvarMap = mvarDoc.FocusMap

            Dim mvarlayer As ILayer
            Dim featl As IFeatureLayer
            Dim fc As IFeatureClass
            Dim uid As New UID
            Dim ok As Boolean = False
            Dim isEmptySrs As Boolean = False
            Dim m_UniqueString As New Shared5.clsGSStrings
            m_UniqueString.Unique = True
            m_DuplicateLayerFound = False
            m_DuplicateName = ""
            Dim hasMuidg As Boolean = False
            argLSV.Items.Clear()
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            If Not mvarMap Is Nothing Then
                Dim lyrs As IEnumLayer
                lyrs = mvarMap.Layers(uid, True)
                Dim fsel As IFeatureSelection
                Dim ftype As String
                lyrs.Reset()
                mvarlayer = lyrs.Next
                Dim fds As IDataset = Nothing
                Do While Not mvarlayer Is Nothing
                    Try
                        If TypeOf mvarlayer Is IFeatureLayer Then
                            featl = CType(mvarlayer, IFeatureLayer)
                            fsel = featl
                            '
                            'check for null srs
                            isEmptySrs = False
                            ' Reads only the first feature to test its spatial reference name
                            ' against "unknown". An empty class, a null shape or a failed lookup
                            ' raises an error that is swallowed, leaving isEmptySrs False so the
                            ' row is not marked red.
                            Try
                                Dim fc4srs As IFeatureClass = GetFeatureClassbyName(GetLayerfromText(mvarlayer.Name))
                                Dim cursort As IFeatureCursor = fc4srs.Search(Nothing, False)
                                Dim feat As IFeature = cursort.NextFeature
                                ' The cursor is released right after one row so it does not hold
                                ' the data source open while the list fills.
                                If System.Runtime.InteropServices.Marshal.IsComObject(cursort) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(cursort)
                                If feat.Shape.SpatialReference.Name.ToLower = "unknown" Then
                                    isEmptySrs = True
                                End If
                            Catch ex As Exception
                            End Try



                            '
                            ok = False
                            If featl.DataSourceType = "Shapefile Feature Class" Then
                                ok = IncludeShapeFiles
                            Else
                                ok = True
                            End If
                            If ok = True Then
                                If m_UniqueString.Add(mvarlayer.Name.ToLower()) = False Then
                                    m_DuplicateLayerFound = True
                                    m_DuplicateName += mvarlayer.Name + "; "
                                End If
                                ' Adds "<CAD>" to the tags used by the combo methods;
                                ' Button3_Click uses it to add the drawing file itself to the
                                ' manifest.
                                If featl.DataSourceType = "Shapefile Feature Class" Then
                                    ftype = "<ShapeFile>"
                                ElseIf featl.DataSourceType = "Personal Geodatabase Feature Class" Then
                                    ftype = "<PersonalGDB>"
                                ElseIf featl.DataSourceType = "File Geodatabase Feature Class" Then
                                    ftype = "<FileGDB>"
                                ElseIf featl.DataSourceType = "Query Feature Class" Then
                                    ftype = "<QueryLayer>"
                                ElseIf featl.DataSourceType = "CAD Point Feature Class" Then
                                    ftype = "<CAD>"
                                ElseIf featl.DataSourceType = "CAD Polyline Feature Class" Then
                                    ftype = "<CAD>"
                                ElseIf featl.DataSourceType = "CAD Polygon Feature Class" Then
                                    ftype = "<CAD>"
                                ElseIf featl.DataSourceType = "CAD Multipatch Feature Class" Then
                                    ftype = "<CAD>"
                                Else
                                    ftype = "<Unknown>"
                                End If
                                Dim dp As String = ""
                                fc = featl.FeatureClass
                                fds = CType(fc, IDataset)
                                ' The layer's display field is kept unless it is a reserved system
                                ' column. In that case the first field whose name is not reserved
                                ' is used, e.g. a display field of "muid_g" falls through to the
                                ' first ordinary field such as "OBJECTID". CreateFieldList later
                                ' puts this field first in the export.
                                dp = featl.DisplayField


                                If Not IsMapLayerColumn(dp) Then
                                    For x1 As Integer = 0 To fc.Fields.FieldCount - 1
                                        If IsMapLayerColumn(fc.Fields.Field(x1).Name) = True Then
                                            dp = fc.Fields.Field(x1).Name
                                            Exit For
                                        End If
                                    Next
                                End If
                                ' Stored as the text "True" or "False" in the row; ExportLayer,
                                ' Button1_Click and Button2_Click compare it case-insensitively.
                                If fc.Fields.FindField("muid_g") >= 0 Then
                                    hasMuidg = True
                                Else
                                    hasMuidg = False
                                End If

                                ' Only point, multipoint, polyline and polygon classes produce a
                                ' row. With argLineLayers True this method adds no rows.
                                If argLineLayers = False Then
                                    If fc.ShapeType = esriGeometryType.esriGeometryPoint Then
                                        With argLSV.Items.Add(mvarlayer.Name + ftype)
                                            .SubItems.Add("Point")
                                            ' The count respects the layer's definition query. A
                                            ' failed lookup yields -1, which Button1_Click still
                                            ' exports because it skips only the text "0".
                                            .SubItems.Add(CStr(GetFeatureCountbyName(mvarlayer.Name)))
                                            .SubItems.Add(dp)
                                            .SubItems.Add(hasMuidg.ToString)
                                            .SubItems.Add(fds.Workspace.PathName)

                                            ' For CAD point layers the dataset name is derived
                                            ' from the layer name, e.g. "Site.dwg Point" becomes
                                            ' "site.dwg" after lowercasing, removing "point" and
                                            ' trimming. Button3_Click joins this with the
                                            ' workspace path to list the drawing file.
                                            If fds.Category = "CAD Point Feature Class" Then
                                                .SubItems.Add(mvarlayer.Name.ToLower.Replace("point", "").Trim)
                                            Else
                                                .SubItems.Add(fds.Name)
                                            End If

                                            ' Red (unknown spatial reference) takes precedence
                                            ' over light green (layer has a selection); the same
                                            ' rule is repeated for each geometry kind below.
                                            If isEmptySrs = True Then
                                                .BackColor = Color.Red
                                            ElseIf fsel.SelectionSet.Count > 0 Then
                                                .BackColor = Color.LightGreen
                                            End If
                                        End With

                                    ElseIf fc.ShapeType = esriGeometryType.esriGeometryMultipoint Then

                                        With argLSV.Items.Add(mvarlayer.Name + ftype)
                                            .SubItems.Add("MultiPoint")
                                            .SubItems.Add(CStr(GetFeatureCountbyName(mvarlayer.Name)))
                                            .SubItems.Add(dp)
                                            .SubItems.Add(hasMuidg.ToString)
                                            .SubItems.Add(fds.Workspace.PathName)
                                            If fds.Category = "CAD Point Feature Class" Then
                                                .SubItems.Add(mvarlayer.Name.ToLower.Replace("multipoint", "").Trim)
                                            Else
                                                .SubItems.Add(fds.Name)
                                            End If
                                            If isEmptySrs = True Then
                                                .BackColor = Color.Red
                                            ElseIf fsel.SelectionSet.Count > 0 Then
                                                .BackColor = Color.LightGreen
                                            End If
                                        End With
                                    ElseIf fc.ShapeType = esriGeometryType.esriGeometryPolyline Then
                                        With argLSV.Items.Add(mvarlayer.Name + ftype)
                                            .SubItems.Add("Polyline")
                                            .SubItems.Add(CStr(GetFeatureCountbyName(mvarlayer.Name)))
                                            .SubItems.Add(dp)
                                            .SubItems.Add(hasMuidg.ToString)
                                            .SubItems.Add(fds.Workspace.PathName)
                                            If fds.Category = "CAD Polyline Feature Class" Then
                                                .SubItems.Add(mvarlayer.Name.ToLower.Replace("polyline", "").Trim)
                                            Else
                                                .SubItems.Add(fds.Name)
                                            End If
                                            If isEmptySrs = True Then
                                                .BackColor = Color.Red
                                            ElseIf fsel.SelectionSet.Count > 0 Then
                                                .BackColor = Color.LightGreen
                                            End If
                                        End With
                                    ElseIf fc.ShapeType = esriGeometryType.esriGeometryPolygon Then
                                        With argLSV.Items.Add(mvarlayer.Name + ftype)
                                            .SubItems.Add("Polygon")
                                            .SubItems.Add(CStr(GetFeatureCountbyName(mvarlayer.Name)))
                                            .SubItems.Add(dp)
                                            .SubItems.Add(hasMuidg.ToString)
                                            .SubItems.Add(fds.Workspace.PathName)
                                            If fds.Category = "CAD Polygon Feature Class" Then
                                                .SubItems.Add(mvarlayer.Name.ToLower.Replace("polygon", "").Trim)
                                            Else
                                                .SubItems.Add(fds.Name)
                                            End If
                                            If isEmptySrs = True Then
                                                .BackColor = Color.Red
                                            ElseIf fsel.SelectionSet.Count > 0 Then
                                                .BackColor = Color.LightGreen
                                            End If
                                        End With
                                    End If
                                End If


                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    mvarlayer = lyrs.Next
                Loop
            End If
            ' One pass over ListView1: a single message is shown if any row came out red, however
            ' many rows are red.
            For Each lvi As ListViewItem In ListView1.Items
                If lvi.BackColor = Color.Red Then
                    ShowMessage2(False, "One or more layers are missing spatial reference and are highlighted in red.")
                    Exit For
                End If
            Next
            fc = Nothing
            featl = Nothing
            mvarlayer = Nothing
            Return 0
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Finds the first layer whose name matches argName ignoring case and counts its features,
    ''' applying the layer's definition expression as a where clause when one is set. As a side
    ''' effect it records the first matching feature's spatial reference in m_SpatialRef. If no
    ''' layer matches, featl stays Nothing, the dereference fails, and the method returns -1.
    ''' </summary>
    Private Function GetFeatureCountbyName(ByVal argName As String) As Integer
        Try
            mvarMap = mvarDoc.FocusMap
            Dim featl As IFeatureLayer = Nothing
            Dim fld As IFeatureLayer = Nothing

            Dim uid As New UID
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            Dim layers As IEnumLayer = mvarMap.Layers(uid, True)
            layers.Reset()
            Dim mvarlayer As ILayer = layers.Next
            Dim def As IFeatureLayerDefinition = Nothing
            Do While Not mvarlayer Is Nothing
                If mvarlayer.Name.ToUpper = argName.ToUpper Then
                    featl = CType(mvarlayer, IFeatureLayer)
                    def = CType(mvarlayer, IFeatureLayerDefinition)
                    Exit Do
                End If
                mvarlayer = layers.Next
            Loop
            Dim fc As IFeatureClass = featl.FeatureClass
            Dim feats As IFeatureCursor
            Dim qf As IQueryFilter = New QueryFilter
            ' An empty definition expression means no filter; qf is set to Nothing so FeatureCount
            ' below counts every row.
            If def.DefinitionExpression = "" Then
                feats = fc.Search(Nothing, False)
                qf = Nothing
            Else
                qf.WhereClause = def.DefinitionExpression
                feats = fc.Search(qf, False)

            End If
            Dim feat As IFeature = feats.NextFeature
            ' The cursor was opened only to read one feature for m_SpatialRef, so it is released
            ' before counting.
            If System.Runtime.InteropServices.Marshal.IsComObject(feats) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(feats)
            If Not feat Is Nothing Then
                m_SpatialRef = feat.Shape.SpatialReference
            Else
                m_SpatialRef = Nothing
            End If
            Return fc.FeatureCount(qf)

        Catch ex As Exception
            Return -1

        End Try
    End Function
    ''' <summary>
    ''' Persists the output folder to the per-user VB settings store under the same application,
    ''' section and key that Load reads back. A failed write is ignored so closing cannot be
    ''' blocked.
    ''' </summary>
    Private Sub frmExport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            SaveSetting("GalveRio", "ArcExportTool", "DefaultFolder", txtFolder.Text)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Prepares the form: lists the map layers, builds and selects the default output folder,
    ''' creates the deployments folder, names the manifest after the map document, and loads the
    ''' previous manifest so its identifiers can be reused.
    ''' </summary>
    Private Sub frmExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Me.Text + " " + Application.ProductVersion
        mvarDoc = My.ArcMap.Document
        m_application = My.ArcMap.Application
        FillLSVWithLayers(Me.ListView1, True, False)
        ' Builds Documents\GeoSync GO\Export\GeoSearchLayer\FromArcMap one level at a time;
        ' CreateFolder leaves existing folders alone and reports failures only through its return
        ' value, which is not checked here.
        Dim s As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        s += "\GeoSync GO"
        CreateFolder(s)
        s += "\Export"
        CreateFolder(s)
        s += "\GeoSearchLayer"
        CreateFolder(s)
        s += "\FromArcMap"
        CreateFolder(s)


        Me.txtFolder.Text = s
        Dim svd As String = ""
        svd = GetSetting("GalveRio", "ArcExportTool", "DefaultFolder", "")
        ' A saved folder replaces the default only if it still exists, so a deleted or unplugged
        ' folder falls back to the default path.
        If Not svd = "" Then
            If System.IO.Directory.Exists(svd) = True Then
                Me.txtFolder.Text = svd
            End If
        End If
        Try
            System.IO.Directory.CreateDirectory(m_Root)
        Catch ex As Exception

        End Try
        ' From here on m_Root points at the Deployments folder; Button3_Click writes the manifest
        ' there.
        m_Root += "\Deployments"
        Try
            System.IO.Directory.CreateDirectory(m_Root)
        Catch ex As Exception

        End Try

        ' The manifest name comes from the map document name: spaces become underscores and the
        ' text is lowercased. With no document path it becomes "untitled.deploy.xml".
        Dim mxdPath As String = FindMXDFile()
        Dim MapDoc As String
        Dim MapFolder As String
        GetFileName(mxdPath, MapDoc, MapFolder)
        If MapDoc = "" Then MapDoc = "Untitled"
        MapDoc = MapDoc.Replace(" ", "_")
        TextBox1.Text = MapDoc.ToLower + ".deploy.xml"
        ' The manifest is read with its schema so that the muid_g column keeps its values for
        ' GetMUIDGfromDS.
        If File.Exists(m_Root + "\" + TextBox1.Text) = True Then
            m_DeployDS = New DataSet
            m_DeployDS.ReadXml(m_Root + "\" + TextBox1.Text, XmlReadMode.ReadSchema)

        End If
    End Sub
    ''' <summary>
    ''' Creates the folder and any missing parents; an existing folder counts as success and any
    ''' exception gives False.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Sub cboLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Returns the text before the first "&lt;", e.g. "Water Mains&lt;FileGDB&gt;" gives "Water
    ''' Mains". Text without "&lt;" is returned whole, and a layer name that itself contains "&lt;"
    ''' is cut at that character.
    ''' </summary>
    Private Function GetLayerfromText(ByVal argTxt As String) As String
        Try
            Dim vls() As String = argTxt.Split(CType("<", Char))
            Return vls(0)
        Catch ex As Exception
            Return argTxt
        End Try


    End Function
    ''' <summary>
    ''' Same rule as GetLayerfromText, applied to a combo box's current text.
    ''' </summary>
    Private Function GetLayerfromCBO(ByVal argCBO As ComboBox) As String
        Try
            Dim vls() As String = argCBO.Text.Split(CType("<", Char))
            Return vls(0)
        Catch ex As Exception
            Return argCBO.Text
        End Try


    End Function
    ''' <summary>
    ''' Keeps ASCII letters, digits, underscore and hyphen and removes every other character, for
    ''' use as a DataTable/XML column name. For example, "Area_(m²)" becomes "Area_m". Replace
    ''' removes all copies of a rejected character the first time it is met.
    ''' </summary>
    Private Function CheckFieldName(ByVal argName As String) As String
        Dim chrs() As Char = argName.ToCharArray
        Dim ok As Boolean = True
        Dim i As Integer
        Dim ch As Char
        Dim s As String = argName
        For Each ch In chrs

            i = Asc(ch)
            If i >= 65 And i <= 90 Then
            ElseIf i >= 97 And i <= 122 Then
            ElseIf i >= 48 And i <= 57 Then
            ElseIf i = 95 Then
            ElseIf i = 45 Then
            Else
                s = s.Replace(ch, "")

            End If

        Next
        Return s

    End Function
    ''' <summary>
    ''' Fills argCBO with one descriptor per exportable field of the named layer, shaped
    ''' "column^type^length^fieldIndex^sourceName". Hidden fields, the geometry field and reserved
    ''' system names are skipped. fieldIndex is the position in the feature class's field list,
    ''' which ExportLayer uses to read values. Any error leaves the combo box partly filled or
    ''' empty.
    ''' </summary>
    Private Sub FillCBOwithFields(ByVal argCBO As ComboBox, ByVal argLayer As String)
        Try
            mvarMap = mvarDoc.FocusMap
            Dim featl As IFeatureLayer = Nothing
            Dim layerfields As ILayerFields
            Dim uid As New UID
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            argCBO.Items.Clear()
            Dim lyrs As IEnumLayer = mvarMap.Layers(uid, True)
            lyrs.Reset()
            Dim l As ILayer = lyrs.Next
            Do While Not l Is Nothing
                ' The loop does not stop at a match, so if two layers share a name the last one
                ' found is used.
                If l.Name.ToUpper = argLayer.ToUpper Then
                    featl = CType(l, IFeatureLayer)
                    layerfields = CType(l, ILayerFields)
                End If
                l = lyrs.Next
            Loop
            If Not featl Is Nothing Then

                Dim fc As IFeatureClass = featl.FeatureClass
                Dim flds As IFields = fc.Fields
                Dim fld As IField



                For i As Integer = 0 To flds.FieldCount - 1
                    fld = flds.Field(i)
                    Dim s As String = TranslateFieldType(fld.Type)
                    Dim visible As Boolean = True
                    Try
                        ' Visibility comes from the layer's field info; if the lookup fails the
                        ' field is treated as visible and still exported.
                        visible = layerfields.FieldInfo(layerfields.FindField((fld.Name))).Visible
                    Catch ex As Exception

                    End Try
                    If visible Then
                        If Not s = "ESRI Geometry" Then
                            If IsMapLayerColumn(fld.Name) Then
                                Dim fname As String
                                ' With aliases on, the class alias is replaced by the layer's own
                                ' alias when the layer lists the field; the alias then becomes the
                                ' column name after sanitising.
                                If chkUseAlias.Checked Then
                                    fname = fld.AliasName
                                    Try
                                        For j1 As Integer = 0 To layerfields.FieldCount - 1
                                            If layerfields.Field(j1).Name.ToLower = fld.Name.ToLower Then
                                                fname = layerfields.FieldInfo(j1).Alias
                                                Exit For
                                            End If
                                        Next
                                    Catch ex As Exception
                                    End Try
                                Else
                                    fname = fld.Name
                                End If

                                ' Spaces become underscores before CheckFieldName, so "Parcel ID"
                                ' becomes "Parcel_ID" instead of "ParcelID".
                                fname = fname.Replace(" ", "_")
                                fname = CheckFieldName(fname)
                                Dim val As String
                                ' Fields with a domain, and the subtype field, are declared as
                                ' String of length 200 because ExportLayer writes the domain
                                ' description or subtype name in place of the stored code.
                                ' Example: a coded-domain field "LANDUSE" at index 5 becomes
                                ' "LANDUSE^String^200^5^LANDUSE".
                                If fld.Domain Is Nothing Then

                                    Dim st As ISubtypes = TryCast(fc, ISubtypes)
                                    If Not st Is Nothing Then
                                        If st.HasSubtype And st.SubtypeFieldName.ToLower = fld.Name.ToLower Then
                                            val = fname & "^String^200^" & i.ToString & "^" & fld.Name
                                        Else
                                            val = fname & "^" & s & "^" & fld.Length.ToString & "^" & i.ToString & "^" & fld.Name
                                        End If
                                    Else
                                        val = fname & "^" & s & "^" & fld.Length.ToString & "^" & i.ToString & "^" & fld.Name
                                    End If
                                Else
                                    val = fname & "^String^200^" & i.ToString & "^" & fld.Name
                                End If

                                argCBO.Items.Add(val)
                            End If
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps an ArcObjects field type to the display text that BuildGseXMLDataset matches,
    ''' lowercased, to choose a column type. A type not listed returns "0", which becomes a String
    ''' column there. FillCBOwithFields uses "ESRI Geometry" to drop the shape field.
    ''' </summary>
    Private Function TranslateFieldType(ByRef FieldType As esriFieldType) As String
        '   Function returns string Value describing the FieldType
        '   *******************************************************
        If gvarErr.Design = False Then On Error GoTo L0
        gvarErr.Clear()

        Select Case FieldType
            Case esriFieldType.esriFieldTypeBlob
                Return "Blob (Binary Large Object)"
            Case esriFieldType.esriFieldTypeDate
                Return "Date/Time"
            Case esriFieldType.esriFieldTypeDouble
                Return "Double Precision Decimal"
            Case esriFieldType.esriFieldTypeGeometry
                Return "ESRI Geometry"
            Case esriFieldType.esriFieldTypeGlobalID
                Return "ESRI Global Identifier"
            Case esriFieldType.esriFieldTypeGUID
                Return "GUID"
            Case esriFieldType.esriFieldTypeInteger
                Return "Long Integer (32-Bit)"
            Case esriFieldType.esriFieldTypeOID
                Return "ESRI Object Identifier"
            Case esriFieldType.esriFieldTypeRaster
                Return "ESRI Raster"
            Case esriFieldType.esriFieldTypeSingle
                Return "Single Precision Decimal"
            Case esriFieldType.esriFieldTypeSmallInteger
                Return "Small Integer (16-Bit)"
            Case esriFieldType.esriFieldTypeString
                Return "String"
            Case Else
                Return CStr(0)
        End Select
        Exit Function
L0:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_TranslateFieldType", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Builds m_FList for one layer with the display field (row column 3) first. For descriptors A,
    ''' B and C where B is the display field, the result is [B, A, C]: slot 0 starts as the bare
    ''' field name, A takes slot 1, B replaces slot 0, and C takes slot 2. At most 50 descriptors
    ''' are kept.
    ''' </summary>
    Private Sub CreateFieldList(ByVal argItem As ListViewItem)
        Dim s As String = argItem.SubItems(3).Text
        FillCBOwithFields(m_CBOFields, GetLayerfromText(argItem.Text))
        'build a list of qualified fields
        If m_CBOFields.Items.Count > 49 Then
            ReDim Me.m_FList(49)
        Else
            ReDim Me.m_FList(m_CBOFields.Items.Count - 1)
        End If
        m_FList(0) = s
        Dim j As Integer = 1
        For i As Integer = 0 To m_CBOFields.Items.Count - 1
            Dim s1() As String = m_CBOFields.Items(i).ToString().Split(CType("^", Char))
            ' Part 4 of each descriptor is the source field name, compared ignoring case against
            ' the display field.
            If s1(4).ToLower() <> s.ToLower Then

                Debug.WriteLine(m_FList.Length)
                ' Once the array is full, a later descriptor is placed only into slot 0, and only
                ' while slot 0 still holds the bare display name.
                If j > UBound(m_FList) Then
                    If m_FList(0) = s Then m_FList(0) = CStr(m_CBOFields.Items(i))
                Else
                    m_FList(j) = CStr(m_CBOFields.Items(i))
                End If
                j += 1
            Else

                m_FList(0) = CStr(m_CBOFields.Items(i))

            End If
        Next

    End Sub
    Private Sub cboFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    ''' <summary>
    ''' Returns True for any name outside the listed system column names and False for the listed
    ''' ones, ignoring case. Callers treat True as "keep this field as an attribute". The listed
    ''' names match most of the fixed columns that BuildGseXMLDataset adds.
    ''' </summary>
    Friend Function IsMapLayerColumn(ByVal argName As String) As Boolean
        Select Case argName.ToLower
            Case "muid_g", "linkid", "gsarea", "gslength", "x", "y"
            Case "gpsinfo", "xlong", "ylat", "flagdelete", "flagactive", "flagreview", "edittable"
            Case "lastupdated", "created", "reportdate", "formid", "deviceid", "gpslat", "gpslong", "geo"
            Case "flagprocess", "geometry", "geometrytype", "geolist", "minx", "miny", "maxx", "maxy", "x1", "y1"
            Case Else
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Creates the export schema: a "GsLayer" table with one column per descriptor followed by
    ''' fixed geometry and identity columns, and a "Settings" table for a single metadata row.
    ''' Numeric types become Double or Int32, dates become DateTime, and everything else becomes
    ''' String. Returns Nothing if any column cannot be added, for example when two fields sanitise
    ''' to the same name.
    ''' </summary>
    Public Function BuildGseXMLDataset(ByVal flds() As String) As DataSet
        Try
            Dim d As New DataSet
            Dim gstable As DataTable = d.Tables.Add("GsLayer")
            For Each f As String In flds
                ' Empty slots are skipped; a descriptor without "^" becomes a String column named
                ' by the whole text.
                If Not f = "" Then
                    Dim ss() As String = f.Split(CType("^", Char))
                    If ss.Length > 1 Then
                        Dim s1 As String = ss(1).ToLower
                        If s1 = "(number)" Or s1 = "double precision decimal" Or s1 = "single precision decimal" Then
                            gstable.Columns.Add(ss(0), GetType(System.Double))
                        ElseIf s1 = "long integer (32-bit)" Or s1 = "small integer (16-bit)" Or s1 = "esri object identifier" Then
                            gstable.Columns.Add(ss(0), GetType(System.Int32))
                        ElseIf s1 = "(date)" Or s1 = "date/time" Then
                            gstable.Columns.Add(ss(0), GetType(System.DateTime))
                        ElseIf s1 = "string" Then
                            Dim c As DataColumn = gstable.Columns.Add(ss(0), GetType(System.String))
                            ' String columns get at least 50 characters. A length of 20 becomes 50
                            ' and a length of 254 stays 254; ExportLayer truncates values to this
                            ' limit.
                            If Val(ss(2)) < 50 Then
                                c.MaxLength = 50
                            Else
                                c.MaxLength = CInt(ss(2))
                            End If
                        Else
                            gstable.Columns.Add(ss(0), GetType(System.String))
                        End If
                    Else
                        gstable.Columns.Add(f, GetType(System.String))
                    End If
                End If
            Next
            ' Fixed columns filled by ExportLayer for each feature: identity, label point, bounds,
            ' vertex count, geometry XML, length and area.
            gstable.Columns.Add("muid_g", GetType(System.String))
            gstable.Columns.Add("x1", GetType(System.Double))
            gstable.Columns.Add("y1", GetType(System.Double))
            gstable.Columns.Add("minx", GetType(System.Double))
            gstable.Columns.Add("miny", GetType(System.Double))
            gstable.Columns.Add("maxx", GetType(System.Double))
            gstable.Columns.Add("maxy", GetType(System.Double))
            gstable.Columns.Add("m_arc", GetType(Object))
            gstable.Columns.Add("m_arctype", GetType(System.String))

            gstable.Columns.Add("geocnt", GetType(System.Int32))
            gstable.Columns.Add("geometry", GetType(System.String))
            gstable.Columns.Add("geometrytype", GetType(System.String))
            gstable.Columns.Add("gslength", GetType(System.Double))
            gstable.Columns.Add("gsarea", GetType(System.Double))
            gstable.Columns.Add("FlagReview", GetType(System.String))

            ' The second table reuses the gstable variable; ExportLayer finds both tables by
            ' lowercase name, which DataSet lookups accept because there is no case-only clash.
            gstable = d.Tables.Add("Settings")
            gstable.Columns.Add("SearchPrompt", GetType(System.String))
            gstable.Columns.Add("Description", GetType(System.String))
            gstable.Columns.Add("Projection", GetType(System.String))
            gstable.Columns.Add("MinimumZoom", GetType(System.Int32))
            gstable.Columns.Add("MaximumZoom", GetType(System.Int32))
            gstable.Columns.Add("AllowClientExport", GetType(System.Int32))
            gstable.Columns.Add("MaxDrawFeatures", GetType(System.Int32))
            gstable.Columns.Add("sDate", GetType(System.DateTime))
            gstable.Columns.Add("geometrytype", GetType(System.String))
            gstable.Columns.Add("geometry", GetType(System.String))
            gstable.Columns.Add("minx", GetType(System.Double))
            gstable.Columns.Add("miny", GetType(System.Double))
            gstable.Columns.Add("maxx", GetType(System.Double))
            gstable.Columns.Add("maxy", GetType(System.Double))
            gstable.Columns.Add("connectionstring", GetType(System.String))
            gstable.Columns.Add("table", GetType(System.String))
            gstable.Columns.Add("xsourcefield", GetType(System.String))
            gstable.Columns.Add("ysourcefield", GetType(System.String))
            gstable.Columns.Add("allowodbcedit", GetType(System.Int32))
            gstable.Columns.Add("allowxmledit", GetType(System.Int32))
            gstable.Columns.Add("relates", GetType(System.String))
            gstable.Columns.Add("filter", GetType(System.String))
            gstable.Columns.Add("group", GetType(System.String))
            gstable.Columns.Add("workflowid", GetType(System.String))

            Return d
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Exports one list row to "&lt;folder&gt;\&lt;layer&gt;.shp.gse.xml". It builds the field
    ''' list, optionally adds a MUID_G field, and reads features from the selection, the definition
    ''' query or the whole class. Each non-empty shape becomes a GsLayer row with its geometry
    ''' projected through clsTransformer, and a Settings row records the overall bounds. Errors are
    ''' shown with the number of features read so far.
    ''' </summary>
    Private Sub ExportLayer(ByVal argItem As ListViewItem)
        Dim cnt As Integer = 0
        Dim feats As IFeatureCursor = Nothing
        Dim fldName As String
        Try
            ' Must run first: m_FList drives both the schema built below and the attribute copy
            ' loop.
            CreateFieldList(argItem)
            Dim fc As IFeatureClass = GetFeatureClassbyName(GetLayerfromText(argItem.Text))
            If Not fc Is Nothing Then
                ' Adds a 50-character MUID_G text field when the row says the layer has none. The
                ' class is fetched again so the new field is visible, and the row is marked "True"
                ' only when AddField succeeds. Failures are ignored and the export continues
                ' without stored ids.
                If chkAutoCreateMUID_G.Checked = True Then
                    If argItem.SubItems(4).Text.ToLower() = "false" Then
                        Try
                            Dim fld1 As IField = New Field
                            Dim fldedit As IFieldEdit = CType(fld1, IFieldEdit)
                            fldedit.AliasName = "MUID_G"
                            fldedit.Name = "MUID_G"
                            fldedit.Type = esriFieldType.esriFieldTypeString
                            fldedit.Length = 50
                            fc.AddField(fld1)
                            argItem.SubItems(4).Text = "True"
                            fc = GetFeatureClassbyName(GetLayerfromText(argItem.Text))

                        Catch ex As Exception

                        End Try
                    End If

                End If
            End If
            Dim feat As IFeature
            Dim tn As New clsTransformer
            Dim layer As ILayer = Nothing
            Dim uid As New UID
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            Dim lyrs As IEnumLayer = mvarMap.Layers(uid, True)
            lyrs.Reset()
            layer = lyrs.Next
            ' Stops at the first layer whose name matches ignoring case; it relies on mvarMap
            ' having been set by an earlier fill.
            Do While Not layer Is Nothing
                If layer.Name.ToUpper = GetLayerfromText(argItem.Text).ToUpper Then
                    Exit Do
                End If
                layer = lyrs.Next
            Loop

            ' The found layer is cast to its definition, feature layer and selection interfaces so
            ' the same object supplies the query, class and selection.
            Dim ldef As IFeatureLayerDefinition = layer
            Dim flayer As IFeatureLayer = layer
            Dim fsel As IFeatureSelection = flayer
            If Not fc Is Nothing Then
                Dim ds As DataSet = BuildGseXMLDataset(m_FList)
                Dim tbl As DataTable = ds.Tables("gslayer")

                Dim s1 As String = ""
                Dim valu As String = ""
                Dim fulloutput As Boolean = False
                Dim fromcursor As Boolean = False
                Dim haspoint As Boolean = False
                Dim geomtype As String = ""
                Dim pntarr() As PNT2D = Nothing
                Dim pntarr1() As PNT2D = Nothing
                ' Sentinels for the overall bounds, so the first exported feature replaces them.
                ' For example, features at x = 10 and x = -5 leave totalminx = -5 and totalmaxx =
                ' 10. If no feature is exported, the Settings row keeps the sentinel values.
                Dim totalminx As Double = 99999999
                Dim totalminy As Double = 99999999
                Dim totalmaxx As Double = -99999999
                Dim totalmaxy As Double = -99999999
                feats = Nothing
                Dim qf As IQueryFilter = Nothing
                ' The selection is used only when the checkbox is on and something is selected;
                ' otherwise the definition query filters, or all features are read when there is
                ' none.
                If chkUseSelection.Checked = True And fsel.SelectionSet.Count > 0 Then
                    fsel.SelectionSet.Search(Nothing, True, feats)
                Else
                    If ldef.DefinitionExpression = "" Then
                        feats = fc.Search(Nothing, False)
                        qf = Nothing
                    Else
                        qf = New QueryFilter
                        qf.WhereClause = ldef.DefinitionExpression
                        feats = fc.Search(qf, False)

                    End If
                End If


                feat = feats.NextFeature
                Do While Not feat Is Nothing
                    ' Counts every feature read, including skipped ones, so the error message
                    ' points near the feature that failed.
                    cnt += 1
                    Dim ok As Boolean = True
                    Try
                        ' Separate Try blocks let a feature whose shape cannot be read be skipped
                        ' without ending the loop.
                        If feat.Shape Is Nothing Then ok = False

                    Catch ex As Exception
                    End Try
                    If ok Then
                        Try
                            If feat.Shape.IsEmpty Then ok = False
                        Catch ex As Exception
                        End Try
                    End If
                    If ok Then
                        Dim arow As DataRow = tbl.Rows.Add
                        ' An existing non-blank muid_g value is kept. A null or blank value, or a
                        ' layer without the field, gets "GS-" plus a new GUID, which is not
                        ' written back to the source.
                        If argItem.SubItems(4).Text.ToLower = "true" Then
                            If IsDBNull(feat.Value(feat.Fields.FindField("muid_g"))) = True Then
                                arow("muid_g") = "GS-" & Guid.NewGuid.ToString
                            Else
                                arow("muid_g") = feat.Value(feat.Fields.FindField("muid_g")).ToString
                                If arow("muid_g").ToString.Trim = "" Then
                                    arow("muid_g") = "GS-" & Guid.NewGuid.ToString
                                End If
                            End If
                        Else
                            arow("muid_g") = "GS-" & Guid.NewGuid.ToString
                        End If

                        arow("gslength") = 0
                        arow("gsarea") = 0
                        ' A point's label position and bounds are all the projected point itself.
                        If fc.ShapeType = esriGeometryType.esriGeometryPoint Then

                            Dim pt As Point = CType(feat.Shape, ESRI.ArcGIS.Geometry.Point)
                            pt.Project(tn.GetNAD83SpatialReference)
                            Dim tempx As Double = pt.X
                            Dim tempy As Double = pt.Y

                            arow("geometrytype") = "point"
                            s1 = "point"
                            arow("geocnt") = 1
                            arow("x1") = tempx
                            arow("y1") = tempy
                            arow("minx") = tempx
                            arow("miny") = tempy
                            arow("maxx") = tempx
                            arow("maxy") = tempy
                            If CDbl(arow("minx")) < totalminx Then totalminx = CDbl(arow("minx"))
                            If CDbl(arow("miny")) < totalminy Then totalminy = CDbl(arow("miny"))
                            If CDbl(arow("maxx")) > totalmaxx Then totalmaxx = CDbl(arow("maxx"))
                            If CDbl(arow("maxy")) > totalmaxy Then totalmaxy = CDbl(arow("maxy"))

                        ElseIf fc.ShapeType = esriGeometryType.esriGeometryMultipoint Then
                            Dim pt As Point
                            If feat.Shape.GeometryType = esriGeometryType.esriGeometryPoint Then
                                pt = CType(feat.Shape, Point)
                            Else
                                Dim mpt As Multipoint = CType(feat.Shape, Multipoint)
                                pt = mpt.Point(0)
                            End If
                            pt.Project(tn.GetNAD83SpatialReference)
                            Dim tempx As Double = pt.X
                            Dim tempy As Double = pt.Y

                            arow("geometrytype") = "point"
                            s1 = "point"
                            arow("x1") = tempx
                            arow("y1") = tempy
                            arow("minx") = tempx
                            arow("miny") = tempy
                            arow("maxx") = tempx
                            arow("maxy") = tempy
                            If CDbl(arow("minx")) < totalminx Then totalminx = CDbl(arow("minx"))
                            If CDbl(arow("miny")) < totalminy Then totalminy = CDbl(arow("miny"))
                            If CDbl(arow("maxx")) > totalmaxx Then totalmaxx = CDbl(arow("maxx"))
                            If CDbl(arow("maxy")) > totalmaxy Then totalmaxy = CDbl(arow("maxy"))

                        ElseIf fc.ShapeType = esriGeometryType.esriGeometryPolyline Then
                            'Polyline Here
                            Dim pline As Polyline = CType(feat.Shape, Polyline)
                            Dim l As IPolyline = CType(pline, IPolyline)
                            Dim env As Envelope = CType(l.Envelope, Envelope)
                            Dim geocol As IGeometryCollection = CType(pline, IGeometryCollection)
                            pline = geocol.Geometry(0)
                            Try
                                If geocol.GeometryCount > 1 Then
                                    If argItem.SubItems(2).Text.Contains("(") = True Then
                                    Else
                                        argItem.SubItems(2).Text = argItem.SubItems(2).Text & "(MP)"
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            ' The first vertex gives a provisional label point; it stays in use
                            ' when the line has 5000 or more vertices.
                            Dim pt As Point = CType(pline.Point(0), Point)
                            Dim ln As Double = l.Length
                            arow("gslength") = ln
                            pt.Project(tn.GetNAD83SpatialReference)
                            Dim tempx As Double = pt.X
                            Dim tempy As Double = pt.Y
                            If chkPolylinesasPoints.Checked Then
                                s1 = "point"
                            Else
                                s1 = "polyline"
                            End If

                            arow("geometrytype") = s1
                            arow("x1") = tempx
                            arow("y1") = tempy
                            arow("minx") = tempx
                            arow("miny") = tempy
                            arow("maxx") = tempx
                            arow("maxy") = tempy

                            ' Lines under 5000 vertices get a projected vertex array, a midpoint
                            ' label and envelope bounds. Longer lines, e.g. 12000 vertices, are
                            ' written as a point at their first vertex with geocnt 1.
                            If pline.PointCount < 5000 Then
                                ReDim pntarr(pline.PointCount - 1)
                                For j As Integer = 0 To pline.PointCount - 1
                                    pt = CType(pline.Point(j), Point)
                                    pt.Project(tn.GetNAD83SpatialReference)
                                    pntarr(j).X = pt.X
                                    pntarr(j).Y = pt.Y
                                Next
                                ' The midpoint is computed from the already projected vertices, so
                                ' x1 and y1 are in the export's coordinate system.
                                Dim pnt As PNT2D = GetMidPointofPolyline2(pntarr)
                                tempx = pnt.X
                                tempy = pnt.Y
                                If chkPolylinesasPoints.Checked Then
                                    s1 = "point"
                                Else
                                    s1 = "polyline"
                                End If
                                arow("x1") = tempx
                                arow("y1") = tempy
                                arow("minx") = tempx
                                arow("miny") = tempy
                                arow("maxx") = tempx
                                arow("maxy") = tempy

                                ' The envelope corners are projected one at a time for minx/miny
                                ' and maxx/maxy.
                                pt = CType(env.LowerLeft, Point)
                                pt.Project(tn.GetNAD83SpatialReference)
                                arow("minx") = pt.X
                                arow("miny") = pt.Y

                                pt = CType(env.UpperRight, Point)
                                pt.Project(tn.GetNAD83SpatialReference)
                                arow("maxx") = pt.X
                                arow("maxy") = pt.Y
                                If CDbl(arow("minx")) < totalminx Then totalminx = CDbl(arow("minx"))
                                If CDbl(arow("miny")) < totalminy Then totalminy = CDbl(arow("miny"))
                                If CDbl(arow("maxx")) > totalmaxx Then totalmaxx = CDbl(arow("maxx"))
                                If CDbl(arow("maxy")) > totalmaxy Then totalmaxy = CDbl(arow("maxy"))


                                Dim b As New clsToByteArray
                                arow("m_arc") = Nothing

                                arow("geometrytype") = s1
                                ' Geometry XML and vertex count are written only when the line is
                                ' kept as a line; with "as points" on, only the label and bounds
                                ' describe it.
                                If Not s1 = "point" Then
                                    arow("geometry") = b.PointstoXML2(pntarr, "polyline")
                                    arow("geocnt") = pntarr.Length

                                End If
                                ' s1 carries the last exported feature's geometry word into the
                                ' Settings row.
                                s1 = CStr(arow("geometrytype"))
                            Else
                                arow("geometrytype") = "point"
                                arow("geocnt") = 1
                                If CDbl(arow("minx")) < totalminx Then totalminx = CDbl(arow("minx"))
                                If CDbl(arow("miny")) < totalminy Then totalminy = CDbl(arow("miny"))
                                If CDbl(arow("maxx")) > totalmaxx Then totalmaxx = CDbl(arow("maxx"))
                                If CDbl(arow("maxy")) > totalmaxy Then totalmaxy = CDbl(arow("maxy"))
                            End If


                        ElseIf fc.ShapeType = esriGeometryType.esriGeometryPolygon Then
                            'polygon

                            Dim pline As Polygon = CType(feat.Shape, Polygon)
                            Dim l As IPolygon4 = CType(pline, IPolygon4)
                            Dim env As Envelope = CType(l.Envelope, Envelope)

                            Dim a As IArea = CType(pline, IArea)
                            Dim pt As Point
                            If Not a Is Nothing Then
                                If a.Area = 0 Then
                                    pt = CType(env.UpperLeft, Point)
                                Else
                                    pt = CType(a.Centroid, Point)
                                End If

                            Else
                                pt = CType(pline.Point(0), Point)
                            End If


                            pt.Project(tn.GetNAD83SpatialReference)
                            Dim tempx As Double = pt.X
                            Dim tempy As Double = pt.Y

                            Dim ln As Double = l.Length
                            Dim ar1 As Double = a.Area
                            arow("gslength") = ln
                            arow("gsarea") = ar1
                            If chkPolyasPoints.Checked Then
                                s1 = "point"
                            Else
                                s1 = "polygon"
                            End If

                            arow("geometrytype") = s1
                            arow("x1") = tempx
                            arow("y1") = tempy
                            arow("minx") = tempx
                            arow("miny") = tempy
                            arow("maxx") = tempx
                            arow("maxy") = tempy
                            ' Polygons under 500000 vertices get exported geometry; larger ones
                            ' keep only the label point and their own coordinates as bounds.
                            If pline.PointCount < 500000 Then

                                Dim outerring As IRing = Nothing
                                Try
                                    'Get the exterior ring from the polygon
                                    Dim ERBag As IGeometryBag = l.ExteriorRingBag
                                    Dim ERgeomEnum As IEnumGeometry = ERBag
                                    ERgeomEnum.Reset()
                                    If ERgeomEnum.Count > 1 Then
                                        Debug.Print(ERgeomEnum.Count)

                                        Try
                                            If argItem.SubItems(2).Text.Contains("(") = True Then
                                            Else
                                                argItem.SubItems(2).Text = argItem.SubItems(2).Text & "(MP)"
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                    outerring = CType(ERgeomEnum.Next, IRing)

                                    ERgeomEnum = Nothing
                                    ERBag = Nothing

                                    Dim tmpring As Ring = CType(outerring, ESRI.ArcGIS.Geometry.Ring)
                                    ' The bounds are narrowed to the exported ring so they match
                                    ' the geometry written below.
                                    env = tmpring.Envelope

                                    ReDim pntarr(tmpring.PointCount - 1)
                                    For j As Integer = 0 To tmpring.PointCount - 1
                                        pt = CType(tmpring.Point(j), Point)
                                        pt.Project(tn.GetNAD83SpatialReference)
                                        pntarr(j).X = pt.X
                                        pntarr(j).Y = pt.Y
                                    Next
                                Catch ex As Exception
                                    ' If the ring cannot be read, every vertex of the polygon and
                                    ' its full envelope are used instead.
                                    env = CType(l.Envelope, Envelope)
                                    ReDim pntarr(CInt(pline.PointCount - 1))
                                    For j As Integer = 0 To pline.PointCount - 1
                                        pt = CType(pline.Point(j), Point)
                                        pt.Project(tn.GetNAD83SpatialReference)
                                        pntarr(j).X = pt.X
                                        pntarr(j).Y = pt.Y
                                    Next

                                End Try


                                pt = CType(env.LowerLeft, Point)
                                pt.Project(tn.GetNAD83SpatialReference)
                                arow("minx") = pt.X
                                arow("miny") = pt.Y
                                pt = CType(env.UpperRight, Point)
                                pt.Project(tn.GetNAD83SpatialReference)
                                arow("maxx") = pt.X
                                arow("maxy") = pt.Y
                                If CDbl(arow("minx")) < totalminx Then totalminx = CDbl(arow("minx"))
                                If CDbl(arow("miny")) < totalminy Then totalminy = CDbl(arow("miny"))
                                If CDbl(arow("maxx")) > totalmaxx Then totalmaxx = CDbl(arow("maxx"))
                                If CDbl(arow("maxy")) > totalmaxy Then totalmaxy = CDbl(arow("maxy"))

                                Dim b As New clsToByteArray
                                arow("m_arc") = Nothing
                                arow("geometrytype") = s1
                                If Not s1 = "point" Then
                                    arow("geometry") = b.PointstoXML2(pntarr, "polygon")
                                    If arow("geometry").ToString.Trim = "" Then Debug.Print("stop")
                                    arow("geocnt") = pntarr.Length

                                End If
                                b = Nothing
                                s1 = CStr(arow("geometrytype"))
                            Else
                                Debug.WriteLine(pline.PointCount)
                            End If

                        End If

                        ' Copies attributes using m_FList: part 0 names the column and part 3
                        ' gives the field index in the feature. Null values leave the column
                        ' DBNull. A coded-domain code is replaced by its description, e.g. code 2
                        ' becomes its name "Residential", and a subtype code by its subtype name.
                        For Each fdef As String In m_FList
                            Dim ss() As String = fdef.Split(CType("^", Char))
                            fldName = ss(0)
                            Dim fldIndex As Integer = CInt(Val(ss(3)))
                            valu = Nothing
                            If Not IsDBNull(feat.Value(fldIndex)) Then
                                valu = feat.Value(fldIndex).ToString
                                Dim fld As IField = feat.Fields.Field(fldIndex)
                                If Not fld.Domain Is Nothing Then
                                    If fld.Domain.Type = esriDomainType.esriDTCodedValue Then
                                        Dim cdv As ICodedValueDomain = CType(fld.Domain, ICodedValueDomain)
                                        Dim cd As Integer
                                        For cd = 0 To cdv.CodeCount - 1
                                            If cdv.Value(cd).ToString = valu Then
                                                valu = cdv.Name(cd).ToString
                                                Exit For
                                            End If
                                        Next

                                    End If

                                End If

                                Dim sfs As ISubtypes = TryCast(feat.Class, ISubtypes)

                                If Not sfs Is Nothing Then
                                    ' The subtype field is matched by column name; if converting
                                    ' the code to a subtype name fails, the raw code text is kept.
                                    If sfs.HasSubtype And sfs.SubtypeFieldName.ToLower = fldName.ToLower Then
                                        Try

                                            valu = sfs.SubtypeName(CInt(valu))
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If

                            End If
                            If Not valu Is Nothing Then
                                Dim dstype As String = tbl.Columns(fldName).DataType.Name.ToLower()
                                ' The write depends on the column type. Date text is stored only
                                ' if IsDate accepts it. Strings longer than MaxLength are cut,
                                ' e.g. 80 characters into a 50-character column keeps the first
                                ' 50. Strings in columns with no limit (-1) are stored whole.
                                If dstype = "datetime" Or dstype = "date" Then
                                    If IsDate(valu) Then
                                        arow(fldName) = valu

                                    End If
                                ElseIf dstype = "string" Then
                                    If Len(valu) > tbl.Columns(fldName).MaxLength Then
                                        Try
                                            If tbl.Columns(fldName).MaxLength <= 0 Then
                                                arow(fldName) = valu
                                            Else
                                                arow(fldName) = Mid(valu, 1, tbl.Columns(fldName).MaxLength)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Else
                                        arow(fldName) = valu
                                    End If
                                Else
                                    ' "True" and "False" become "1" and "0" for numeric columns.
                                    ' Values that still cannot convert are dropped, leaving the
                                    ' column null.
                                    If valu.ToLower = "true" Then
                                        valu = "1"
                                    ElseIf valu.ToLower = "false" Then
                                        valu = "0"
                                    End If
                                    Try
                                        arow(fldName) = valu

                                    Catch ex As Exception

                                    End Try

                                End If
                            End If
                        Next
                    End If


                    feat = feats.NextFeature
                Loop
                ' One Settings row describes the whole file: zoom limits from the two spinners,
                ' the time of export, the last geometry word and the overall bounds.
                tbl = ds.Tables("settings")
                Dim row1 As DataRow = tbl.Rows.Add
                row1("projection") = "Geographic"
                row1("minimumzoom") = NumericUpDown1.Value
                row1("maximumzoom") = NumericUpDown2.Value

                row1("sdate") = Date.Now
                row1("geometrytype") = s1
                row1("minx") = totalminx
                row1("miny") = totalminy
                row1("maxx") = totalmaxx
                row1("maxy") = totalmaxy

                row1("MaxDrawFeatures") = 500
                ' Column 0 is the display field placed first by CreateFieldList, so a display
                ' field "Name" gives "Search by NAME".
                row1("SearchPrompt") = "Search by " & ds.Tables("gslayer").Columns(0).Caption.ToUpper
                row1("Description") = "GeoSearch Layer"

                row1("connectionstring") = "'"
                row1("table") = ""
                row1("xsourcefield") = ""
                row1("ysourcefield") = ""
                row1("allowodbcedit") = 0
                row1("allowxmledit") = 0

                ' The bounds are stored as a four-corner polygon in the order lower-left,
                ' upper-left, upper-right, lower-right.
                ReDim pntarr(3)
                pntarr(0).X = totalminx
                pntarr(0).Y = totalminy
                pntarr(1).X = totalminx
                pntarr(1).Y = totalmaxy

                pntarr(2).X = totalmaxx
                pntarr(2).Y = totalmaxy
                pntarr(3).X = totalmaxx
                pntarr(3).Y = totalminy

                Dim b1 As New clsToByteArray
                row1("geometry") = b1.PointstoXML2(pntarr, "polygon")

                b1 = Nothing

                row1.AcceptChanges()
                Dim s As String = GetLayerfromText(argItem.Text)
                s = Replace(s, " ", "_")
                ' Any trailing backslash is removed from the folder and spaces in the layer name
                ' become underscores, so "Water Mains" gives "...\Water_Mains.shp.gse.xml".
                ' Writing replaces an existing file, with the schema embedded.
                Dim filepath As String = txtFolder.Text.TrimEnd(CType("\", Char)) & "\" & s
                If Not filepath.ToLower.EndsWith(".shp.gse.xml") Then filepath += ".shp.gse.xml"
                ds.WriteXml(filepath, XmlWriteMode.WriteSchema)
                ds.Clear()
            End If


        Catch ex1 As Exception

            MsgBox(cnt.ToString + " Error: " + ex1.Message)

        Finally
            ' Releases the cursor on both the success and the error path.
            If Not feats Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(feats) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(feats)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the feature class of the named layer, ignoring case. If several layers match, the
    ''' last one wins; with no match the null dereference is caught and Nothing is returned. It
    ''' depends on mvarMap already being set.
    ''' </summary>
    Private Function GetFeatureClassbyName(ByVal argName As String) As IFeatureClass
        Try
            Dim featl As IFeatureLayer = Nothing
            Dim fld As IFeatureLayer = Nothing

            Dim uid As New UID
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            Dim layers As IEnumLayer = mvarMap.Layers(uid, True)
            layers.Reset()
            Dim mvarlayer As ILayer = layers.Next
            Do While Not mvarlayer Is Nothing
                If mvarlayer.Name.ToUpper = argName.ToUpper Then
                    featl = CType(mvarlayer, IFeatureLayer)
                End If
                mvarlayer = layers.Next
            Loop
            Return featl.FeatureClass
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes identifiers into the layer's source inside one edit session and operation. It sets
    ''' any "fldedit" field to 0 and gives blank or null muid_g values a new GUID without the "GS-"
    ''' prefix. Only changed features are stored, and edits are saved only if at least one feature
    ''' changed. On error the operation and session are ended without saving and the message is
    ''' shown.
    ''' </summary>
    Private Sub CheckMUIDG(ByVal argItem As ListViewItem)
        Dim p As Integer
        Dim edWksp As IWorkspaceEdit = Nothing
        Dim editing As Boolean = False
        Try
            Dim fld As IFeatureLayer = Nothing

            Dim uid As New UID
            Dim sw As Stopwatch = New Stopwatch
            sw.Start()
            uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            Dim layers As IEnumLayer = mvarMap.Layers(uid, True)
            layers.Reset()
            Dim mvarlayer As ILayer = layers.Next
            Dim flayer As IFeatureLayer = Nothing
            Dim fc As IFeatureClass
            Dim feats As IFeatureCursor
            Do While Not mvarlayer Is Nothing
                If mvarlayer.Name.ToUpper = GetLayerfromText(argItem.Text).ToUpper Then
                    flayer = CType(mvarlayer, IFeatureLayer)
                End If
                mvarlayer = layers.Next
            Loop
            fc = flayer.FeatureClass
            Dim ds As IDataset = CType(fc, IDataset)
            Dim wksp As IWorkspace = ds.Workspace
            edWksp = CType(wksp, IWorkspaceEdit)
            feats = fc.Search(Nothing, False)
            If edWksp Is Nothing Then
            Else
                edWksp.StartEditing(False)
                editing = True
                edWksp.StartEditOperation()

                Dim totalfeatures As Integer = fc.FeatureCount(Nothing)

                Dim feat As IFeature
                Dim currentfeature As Integer
                Dim save As Boolean = False
                feat = feats.NextFeature()

                Do While Not feat Is Nothing
                    Dim bb As Boolean = False
                    ' bb marks this feature as changed, so Store runs only for features that were
                    ' actually modified.
                    If feat.Fields.FindField("fldedit") >= 0 Then
                        feat.Value(feat.Fields.FindField("fldedit")) = 0
                        bb = True
                    End If

                    If feat.Fields.FindField("muid_g") >= 0 Then
                        If IsDBNull(feat.Value(feat.Fields.FindField("muid_g"))) = True Then
                            feat.Value(feat.Fields.FindField("muid_g")) = Guid.NewGuid.ToString
                            bb = True
                        Else
                            ' The value is an Object here, so Trim is a late-bound call on the
                            ' stored text.
                            If feat.Value(feat.Fields.FindField("muid_g")).trim = "" Then
                                feat.Value(feat.Fields.FindField("muid_g")) = Guid.NewGuid.ToString
                                bb = True
                            End If
                        End If

                    End If

                    If bb = True Then
                        save = True
                        feat.Store()
                    End If

                    currentfeature = currentfeature + 1
                    ' The percentage is computed only inside the loop, so an empty class never
                    ' reaches the division.
                    p = CInt(currentfeature / totalfeatures * 100)
                    feat = feats.NextFeature()

                Loop
                If System.Runtime.InteropServices.Marshal.IsComObject(feats) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(feats)
                edWksp.StopEditOperation()
                System.GC.Collect()
                edWksp.StopEditing(save)
                editing = False

            End If
        Catch ex As Exception
            If editing Then
                Try
                    edWksp.StopEditOperation()
                Catch ex2 As Exception
                End Try
                Try
                    edWksp.StopEditing(False)
                Catch ex2 As Exception
                End Try
            End If
            MsgBox("Error: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the export for every checked row. First, if auto-create is on, a MUID_G field is added
    ''' to layers that lack one. Then each row whose count is not "0" has its ids filled in
    ''' shapefile and geodatabase sources and is exported. Last, rows marked "(MP)" are reported.
    ''' The button is disabled and DoEvents keeps the progress bar painting during the run.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False
        pbar1.Visible = True
        pbar1.Value = 0
        pbar1.Maximum = ListView1.CheckedItems.Count
        Application.DoEvents()


        ' Adding the field here first sets the row flag to "True", so ExportLayer will not try to
        ' add the same field again.
        If chkAutoCreateMUID_G.Checked = True Then
            For Each alvi As ListViewItem In ListView1.CheckedItems
                If alvi.SubItems(4).Text.ToLower() = "false" Then
                    Dim fc1 As IFeatureClass = GetFeatureClassbyName(GetLayerfromText(alvi.Text))
                    If Not fc1 Is Nothing Then
                        Try
                            Dim fld1 As IField = New Field
                            Dim fldedit As IFieldEdit = CType(fld1, IFieldEdit)
                            fldedit.AliasName = "MUID_G"
                            fldedit.Name = "MUID_G"
                            fldedit.Type = esriFieldType.esriFieldTypeString
                            fldedit.Length = 50
                            fc1.AddField(fld1)
                            alvi.SubItems(4).Text = "True"

                        Catch ex As Exception

                        End Try
                    End If
                    fc1 = Nothing

                End If
            Next
        End If


        For Each alvi As ListViewItem In ListView1.CheckedItems
            ' Empty layers are skipped, but the progress bar still advances for them below.
            If Not alvi.SubItems(2).Text = "0" Then
                If alvi.SubItems(4).Text.ToLower = "true" Then
                    ' Only shapefile, personal and file geodatabase sources are written to; query,
                    ' CAD and unknown sources are exported with generated ids instead.
                    If alvi.Text.ToLower.Contains("<shapefile>") Then
                        CheckMUIDG(alvi)

                    ElseIf alvi.Text.ToLower.Contains("<personalgdb>") Then
                        CheckMUIDG(alvi)

                    ElseIf alvi.Text.ToLower.Contains("<filegdb>") Then
                        CheckMUIDG(alvi)
                    End If
                End If

                ExportLayer(alvi)
            End If
            pbar1.Value = pbar1.Value + 1
            Application.DoEvents()
        Next
        pbar1.Value = 0
        Button1.Enabled = True
        pbar1.Visible = False
        Me.Cursor = Cursors.Default
        Dim s As String = ""
        Dim cnt As Integer = 0
        For Each alvi As ListViewItem In ListView1.CheckedItems
            ' The "(MP)" marker was added to the count column by ExportLayer; only one part of
            ' such features was exported.
            If alvi.SubItems(2).Text.Contains("(MP)") = True Then
                cnt = cnt + 1
                s += alvi.Text & vbCrLf
            End If
        Next
        If s <> "" Then
            s = "Warning: Multipart features found in " & cnt.ToString & " layer(s). " & vbCrLf & "Only one geometry was exported." & vbCrLf & s
            ShowMessage2(False, s)
        End If

    End Sub

    ''' <summary>
    ''' Shows the folder picker; the output folder changes only when the dialog was not cancelled.
    ''' </summary>
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click

        Dim pick As New frmPickFolder
        Me.Cursor = Cursors.WaitCursor
        pick.FillTreeView()
        Me.Cursor = Cursors.Default
        pick.ShowDialog()
        If pick.Cancel = False Then
            txtFolder.Text = pick.txtFolder.Text

        End If
        pick.Dispose()
        pick = Nothing
    End Sub

    ''' <summary>
    ''' Opens the output folder through the shell, so Explorer shows it.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim proc As New Process
        proc = New Process()
        proc.StartInfo.UseShellExecute = True
        proc.StartInfo.FileName = txtFolder.Text
        proc.Start()

    End Sub

    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged

    End Sub

    ''' <summary>
    ''' Fills muid_g values in checked shapefile and geodatabase layers without exporting, then
    ''' lists the layers that were processed. The list starts as Nothing, which VB concatenation
    ''' treats as empty text.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Cursor = Cursors.WaitCursor
        Button2.Enabled = False
        pbar1.Visible = True
        pbar1.Value = 0
        pbar1.Maximum = ListView1.CheckedItems.Count
        Application.DoEvents()
        Dim s As String
        For Each alvi As ListViewItem In ListView1.CheckedItems
            If alvi.SubItems(4).Text.ToLower = "true" Then
                If alvi.Text.ToLower.Contains("<shapefile>") Then
                    CheckMUIDG(alvi)
                    s += alvi.Text & vbCrLf
                ElseIf alvi.Text.ToLower.Contains("<personalgdb>") Then
                    CheckMUIDG(alvi)
                    s += alvi.Text & vbCrLf
                ElseIf alvi.Text.ToLower.Contains("<filegdb>") Then
                    CheckMUIDG(alvi)
                    s += alvi.Text & vbCrLf
                End If
            End If
            pbar1.Value = pbar1.Value + 1
            Application.DoEvents()
        Next
        pbar1.Value = 0
        Button2.Enabled = True
        pbar1.Visible = False
        Me.Cursor = Cursors.Default
        MsgBox("Updated MUID_G values for the following: " & vbCrLf & s)

    End Sub

    ''' <summary>
    ''' Writes the deployment manifest to the Deployments folder, listing the source data behind
    ''' each checked row. A shapefile contributes its .shp, .dbf and .shx plus any .prj, .sbx or
    ''' .sbn that exist. A geodatabase contributes its workspace path once, and a CAD layer
    ''' contributes the drawing file. Query and unknown sources add nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim output As String = m_Root & "\" & TextBox1.Text
        Dim s3 As List(Of String) = New List(Of String)
        For Each alvi As ListViewItem In ListView1.CheckedItems
            Dim dspath As String = alvi.SubItems(5).Text
            Dim dsname As String = alvi.SubItems(6).Text
            If alvi.Text.Contains("<ShapeFile>") Then
                ' Duplicates are detected by the .shp path, so two layers on the same shapefile
                ' list its files once.
                If s3.IndexOf(dspath & "\" & dsname & ".shp") = -1 Then
                    s3.Add(dspath & "\" & dsname & ".shp")
                    s3.Add(dspath & "\" & dsname & ".dbf")
                    s3.Add(dspath & "\" & dsname & ".shx")
                    If File.Exists(dspath & "\" & dsname & ".prj") = True Then s3.Add(dspath & "\" & dsname & ".prj")
                    If File.Exists(dspath & "\" & dsname & ".sbx") = True Then s3.Add(dspath & "\" & dsname & ".sbx")
                    If File.Exists(dspath & "\" & dsname & ".sbn") = True Then s3.Add(dspath & "\" & dsname & ".sbn")
                End If
            ElseIf alvi.Text.Contains("<FileGDB>") Then
                If s3.IndexOf(dspath) = -1 Then s3.Add(dspath)
            ElseIf alvi.Text.Contains("<PersonalGDB>") Then
                If s3.IndexOf(dspath) = -1 Then s3.Add(dspath)
            ElseIf alvi.Text.Contains("<CAD>") Then
                If s3.IndexOf(dspath & "\" & dsname) = -1 Then s3.Add(dspath & "\" & dsname)
            ElseIf alvi.Text.Contains("<Unknown>") Then
            End If

        Next
        Debug.Print(s3.Count)
        ' A fresh manifest with a new version GUID is built on each run; only the muid_g values
        ' are carried over from the earlier file.
        Dim newds As DataSet = CreateDS()
        For Each s As String In s3
            Dim newdr As DataRow = newds.Tables(0).Rows.Add()
            Dim nm As String
            Dim p As String
            GetFileName(s, nm, p)
            ' A ".gdb" path is recorded as a Folder and anything else, including a ".mdb", as a
            ' File; size is -1 because no sizes are measured.
            If nm.ToLower.EndsWith(".gdb") Then
                newdr("type") = "Folder"
            ElseIf nm.ToLower.EndsWith(".mdb") Then
                newdr("type") = "File"
            Else
                newdr("type") = "File"
            End If

            newdr("name") = nm
            newdr("date") = DateTime.Now
            newdr("size") = CDbl(-1)
            newdr("path") = s
            ' Reuses the identifier recorded for the same path in the manifest loaded at startup,
            ' so repeated deployments keep their ids.
            newdr("muid_g") = GetMUIDGfromDS(s)

        Next
        newds.WriteXml(output, XmlWriteMode.WriteSchema)
        ShowMessage2(False, "Deploy file created. " & vbCrLf & output)
    End Sub
    ''' <summary>
    ''' Shows a modal message centred over this form. In yes/no mode the buttons are relabelled,
    ''' with Button2 as "Yes". The result is True unless the dialog reports Cancel, so the
    ''' one-button form also returns True when simply closed that way.
    ''' </summary>
    Friend Function ShowMessage2(ByVal argYesNo As Boolean, ByVal argMessage As String) As Boolean
        Dim frm1 As frmMessage = New frmMessage
        Dim rslt As Boolean = False
        frm1.label1.Text = argMessage
        frm1.TopLevel = True
        frm1.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        frm1.StartPosition = Windows.Forms.FormStartPosition.Manual
        frm1.Left = CInt(Me.Left + ((Me.Width / 2) - (frm1.Width / 2)))
        frm1.Top = CInt(Me.Top + (Me.Height / 2) - (frm1.Height / 2))
        If argYesNo = True Then
            frm1.Button2.Text = "Yes"
            frm1.Button1.Text = "No"
        End If
        frm1.ShowDialog(Me)
        If frm1.Cancel Then
            rslt = False
        Else
            rslt = True
        End If
        frm1.Dispose()
        frm1 = Nothing
        Return rslt

    End Function
    ''' <summary>
    ''' Looks up argPath in the loaded manifest, ignoring case, and returns its muid_g. With no
    ''' manifest, no match or a read error, a new GUID is returned. Example: "C:\Data\roads.shp"
    ''' matches a stored "c:\data\roads.shp".
    ''' </summary>
    Private Function GetMUIDGfromDS(ByVal argPath As String) As String
        If m_DeployDS Is Nothing Then Return Guid.NewGuid.ToString
        Try
            For Each dr As DataRow In m_DeployDS.Tables(0).Rows
                If dr("path").ToString.ToLower = argPath.ToLower Then
                    Return CStr(dr("muid_g"))
                End If
            Next
        Catch ex As Exception
        End Try
        Return Guid.NewGuid.ToString

    End Function
    ''' <summary>
    ''' Builds the empty manifest schema: a "deploy" table of files or folders, and a "settings"
    ''' table whose single row holds a new version GUID and an empty relative path.
    ''' </summary>
    Private Function CreateDS() As DataSet
        Try
            Dim ds As New DataSet
            Dim newtbl As DataTable = ds.Tables.Add("deploy")
            newtbl.Columns.Add("type", GetType(System.String))
            newtbl.Columns.Add("name", GetType(System.String))
            newtbl.Columns.Add("date", GetType(System.DateTime))
            newtbl.Columns.Add("size", GetType(System.Double))
            newtbl.Columns.Add("path", GetType(System.String))
            newtbl.Columns.Add("muid_g", GetType(System.String))
            newtbl = ds.Tables.Add("settings")
            newtbl.Columns.Add("version", GetType(System.String))
            newtbl.Columns.Add("relative", GetType(System.String))
            Dim row As DataRow = newtbl.Rows.Add()
            row("version") = Guid.NewGuid.ToString
            row("relative") = ""
            Return ds
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the last entry in the application's template list, or "" when the list is empty or
    ''' cannot be read; Load derives the manifest name from it.
    ''' </summary>
    Private Function FindMXDFile() As String
        Try
            Dim s As String = ""

            Dim templ As ITemplates = m_application.Templates
            Dim i As Integer = templ.Count
            If i > 0 Then
                Return templ.Item(i - 1)
            End If

        Catch ex As Exception

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Checks for the publishing executable at a fixed path under Program Files; the Launch and
    ''' Install methods use the same path.
    ''' </summary>
    Private Function PublishToolExists() As Boolean
        Try
            Dim s As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Return System.IO.File.Exists(s)
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Starts the publishing executable with the "geosnap" argument and blocks this form until it
    ''' exits; launch errors are ignored.
    ''' </summary>
    Private Sub LaunchGeoSnapTool()
        Try
            Dim s As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Dim psi As New ProcessStartInfo
            psi.FileName = s
            psi.Arguments = "geosnap"
            Dim x As Process = Process.Start(psi)
            x.WaitForExit()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as LaunchGeoSnapTool with the "signin" argument.
    ''' </summary>
    Private Sub LaunchSignInTool()
        Try
            Dim s As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Dim psi As New ProcessStartInfo
            psi.FileName = s
            psi.Arguments = "signin"
            Dim x As Process = Process.Start(psi)
            x.WaitForExit()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as LaunchGeoSnapTool with the "publish" argument.
    ''' </summary>
    Private Sub LaunchPublishTool()
        Try
            Dim s As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Dim psi As New ProcessStartInfo
            psi.FileName = s
            psi.Arguments = "publish"
            Dim x As Process = Process.Start(psi)
            x.WaitForExit()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Makes sure Documents\GeoSync Go\Deployments\Temp exists and downloads the setup package
    ''' there. It returns True only when DownloadFile reports success; InstallPublishPackage runs
    ''' the file from that same path.
    ''' </summary>
    Private Function DownloadPublishTool() As Boolean
        Try
            Dim s As String = "https://downloads.example/SetupGsGoPublish.msi"
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            path += "\GeoSync Go"
            Try
                System.IO.Directory.CreateDirectory(path)
            Catch ex As Exception

            End Try
            path += "\Deployments"
            Try
                System.IO.Directory.CreateDirectory(path)
            Catch ex As Exception

            End Try

            path += "\Temp"
            Try
                System.IO.Directory.CreateDirectory(path)
            Catch ex As Exception

            End Try
            Dim fileDownloader As New WebFileDownloader

            With fileDownloader

                If .DownloadFile(s, path & "\SetupGsGoPublish.msi") Then
                    Return True
                End If
            End With
        Catch ex As Exception
            Return False

        End Try
        Return False

    End Function
    ''' <summary>
    ''' Opens the downloaded installer through the shell and waits. Success is judged by whether the
    ''' publishing executable exists afterwards, not by the installer's exit code.
    ''' </summary>
    Private Function InstallPublishPackage() As Boolean
        Try

            Dim s As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            s += "\GeoSync Go\Deployments\Temp\SetupGsGoPublish.msi"
            Dim psi As New ProcessStartInfo
            psi.UseShellExecute = True
            psi.FileName = s
            Dim x As Process = Process.Start(psi)
            x.WaitForExit()
            Return PublishToolExists()
        Catch ex As Exception

        End Try
        Return False
    End Function


    ''' <summary>
    ''' Saves this form's position to settings before launching. If the tool is missing, it asks,
    ''' downloads, installs and launches in turn, and reports the first step that fails.
    ''' </summary>
    Private Sub butPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublish.Click
        SaveSetting("GalveRioPublish", "Startup", "left", CStr(Me.Left))
        SaveSetting("GalveRioPublish", "Startup", "top", CStr(Me.Top))
        If PublishToolExists() = True Then
            LaunchPublishTool()
        Else
            Dim b As Boolean = ShowMessage2(True, "Publish tool not found. Do you want to install this tool?")
            If b = True Then
                If DownloadPublishTool() = True Then
                    If InstallPublishPackage() = True Then
                        LaunchPublishTool()
                    Else
                        ShowMessage2(False, "Setup Failed")
                    End If
                Else
                    ShowMessage2(False, "Could not download setup package")
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Toolbar entry that runs the manifest build.
    ''' </summary>
    Private Sub butSaveTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveTemplate.Click
        Button3_Click(Button3, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Menu entry that runs the muid_g fill.
    ''' </summary>
    Private Sub BuildMUIDGToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildMUIDGToolStripMenuItem.Click
        Button2_Click(Button2, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Toolbar entry that runs the export.
    ''' </summary>
    Private Sub butExport2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExport2.Click
        Button1_Click(Button1, New System.EventArgs)
    End Sub


    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Same install-then-launch flow as butPublish_Click, ending in the geosnap mode.
    ''' </summary>
    Private Sub butGeoSnap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGeoSnap.Click
        If PublishToolExists() = True Then
            LaunchGeoSnapTool()
        Else
            Dim b As Boolean = ShowMessage2(True, "Publish tool not found. Do you want to install this tool?")
            If b = True Then
                If DownloadPublishTool() = True Then
                    If InstallPublishPackage() = True Then
                        LaunchGeoSnapTool()
                    Else
                        ShowMessage2(False, "Setup Failed")
                    End If
                Else
                    ShowMessage2(False, "Could not download setup package")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same install-then-launch flow as butPublish_Click, ending in the sign-in mode.
    ''' </summary>
    Private Sub butSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSignIn.Click
        If PublishToolExists() = True Then
            LaunchSignInTool()
        Else
            Dim b As Boolean = ShowMessage2(True, "Publish tool not found. Do you want to install this tool?")
            If b = True Then
                If DownloadPublishTool() = True Then
                    If InstallPublishPackage() = True Then
                        LaunchSignInTool()

                    Else
                        ShowMessage2(False, "Setup Failed")
                    End If
                Else
                    ShowMessage2(False, "Could not download setup package")
                End If
            End If
        End If
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the search-file builder on the current output folder and disposes it after the modal
    ''' dialog closes.
    ''' </summary>
    Private Sub BuildSearchFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildSearchFileToolStripMenuItem.Click
        Dim f As New frmBuildSearch
        f.g_RootWebIDPath = txtFolder.Text
        f.StartBuilder()
        f.ShowDialog()
        f.Dispose()
        f = Nothing

    End Sub

    Private Sub GeodatabaseToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeodatabaseToolsToolStripMenuItem.Click
        Dim f As New frmGDBTools

        f.ShowDialog()
        f.Dispose()
        f = Nothing
    End Sub

    ''' <summary>
    ''' Resets the output folder to the default export path, but only if that folder exists.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim s As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        s += "\GeoSync GO\Export\GeoSearchLayer\FromArcMap"
        If System.IO.Directory.Exists(s) = True Then
            txtFolder.Text = s
        End If

    End Sub
End Class
