' Writes publishing options into ADO recordsets supplied by the caller and builds import-review
' tree nodes for select tools and map tips. Each Save method adds rows through AddNew, sets named
' fields, then calls Update. The recordset must already be open with those column names. Layer,
' tab, tool and map tip data come from m_Settings, from m_Import when an import is loaded, or from
' g_XGSettings. ValidXGLayer checks every candidate against m_Settings by name, and that check
' decides whether a tree node shows image 2 or image 3 and whether a row is written at all. Every
' Save method swallows its exceptions, so a failure stops writing silently and keeps the rows
' already saved.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.ADF
Imports XGGeoCodeLib5
Imports ESRI.ArcGIS.GISClient
Imports System.Data.OleDb
Imports ADODB
Imports IxtaVik.Shared5


Partial Friend Class frmXGPub41
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the publish path from txtPubPath and derives the companion gold path by cutting off
    ''' the last three characters and appending "gold.pmf". For example, "C:\pub\city.pmf" becomes
    ''' "C:\pub\city." and then "C:\pub\city.gold.pmf". A path shorter than three characters makes
    ''' Remove throw, and there is no handler here. argGold then picks which resource extraction
    ''' runs.
    ''' </summary>
    Private Sub ExtractGSSFile(ByVal argGold As Boolean)

        m_PMFFile = Me.txtPubPath.Text

        Dim pmfGold As String = ""

        pmfGold = m_PMFFile.Remove((m_PMFFile.Length - 3), 3)
        pmfGold = pmfGold & "gold.pmf"
        m_PMFFileGold = pmfGold

        If argGold = True Then
            ExtractMDBGoldResource()
        Else
            ExtractMDBResource()
        End If

    End Sub

    ''' <summary>
    ''' Handles progress events raised by m_XGObj. argPct must lie within pbar1's Minimum and
    ''' Maximum, because an out-of-range Value assignment throws.
    ''' </summary>
    Private Sub m_XGObj_ProgressPercent(ByVal argPct As Integer, ByVal argVisible As Boolean) Handles m_XGObj.ProgressPercent
        pbar1.Visible = argVisible
        pbar1.Value = argPct
    End Sub

    ''' <summary>
    ''' Writes one registration row covering fields 1 through 15 and leaves field 0 untouched. Every
    ''' field starts at 0. With j = i - 6, field 6 (j=0) and field 12 (j=6) are always 1. Field 14
    ''' (j=8) and field 15 (j=9) become 1 only when ActiveList(6) is 0.
    ''' </summary>
    Private Sub SaveRegistrations(ByVal argADO As ADODB.Recordset)
        Try
            Dim i As Integer
            Dim j As Integer
            argADO.AddNew()
            For i = 1 To 15
                argADO.Fields(i).Value = 0
                j = i - 6
                Select Case j
                    Case 0, 6
                        argADO.Fields(i).Value = 1
                    Case 8, 9
                        If g_XGRegister10.ActiveList(6) = 0 Then
                            argADO.Fields(i).Value = 1
                        End If
                End Select
            Next
            argADO.Update()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the focus map's coordinate system as one option/value row, holding its name and its
    ''' factory code as text. If reading the spatial reference throws after AddNew, the catch skips
    ''' Update and the new row is never committed.
    ''' </summary>
    Private Sub SaveProjection(ByVal argADO As ADODB.Recordset)
        Try
            argADO.AddNew()
            argADO.Fields("option").Value = m_MxDoc.FocusMap.SpatialReference.Name()
            argADO.Fields("value").Value = m_MxDoc.FocusMap.SpatialReference.FactoryCode.ToString()
            argADO.Update()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For each layer in m_Settings, writes eight rows keyed by the upper-cased layer name. Each
    ''' row holds one option name and its value. An exception on any layer ends the loop, so later
    ''' layers are not saved.
    ''' </summary>
    Private Sub SaveLayerSettings(ByVal argADO As ADODB.Recordset)
        Try
            Dim i As Integer
            Dim xgLayer As clsXGLayer
            i = 0
            For i = 0 To m_Settings.XGLayerCnt() - 1
                xgLayer = m_Settings.GetXGLayer(i)

                With xgLayer
                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "DEFAULTFIELD"
                    argADO.Fields("value").Value = .XGDefaultField()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "DATASOURCETYPE"
                    argADO.Fields("value").Value = .XGDataSourceType()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "DATASETNAME"
                    argADO.Fields("value").Value = .DataSetName()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "WORKSPACEPATHNAME"
                    argADO.Fields("value").Value = .WorkspacePath()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "SHAPETYPE"
                    argADO.Fields("value").Value = .XGShapeType()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "PHOTOPATH"
                    ' Writes "NONE" back into the layer object itself, not just into the row, so
                    ' the empty photo path stays replaced for any later reader of this layer.
                    If .XGPhotoPath = "" Then .XGPhotoPath = "NONE"
                    argADO.Fields("value").Value = .XGPhotoPath()
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "XGIMAGEMANAGER"
                    ' Like the photo path, an empty image link is replaced on the layer object and
                    ' saved as "NONE".
                    If .XGImageLink = "" Then .XGImageLink = "NONE"
                    argADO.Fields("value").Value = .XGImageLink
                    argADO.Update()

                    argADO.AddNew()
                    argADO.Fields("layer").Value = .XGLayerName.ToUpper()
                    argADO.Fields("option").Value = "ALLOWID"

                    ' Booleans are stored as the text "YES" or "NO" rather than as numbers.
                    If .AllowID = True Then
                        argADO.Fields("value").Value = "YES"
                    Else
                        argADO.Fields("value").Value = "NO"
                    End If

                    argADO.Update()
                End With
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes global options as option/value rows in a fixed order. Every Boolean flag becomes
    ''' "YES" or "NO". Path, extent and toolbar values are copied as they are. If any step throws,
    ''' the rows after it are skipped.
    ''' </summary>
    Private Sub SaveSettings(ByVal argADO As ADODB.Recordset)
        Try
            Dim sCreated As String = ""
            Dim sPublicd As String = ""
            With m_Settings
                argADO.AddNew()
                argADO.Fields("option").Value = "GEOCODE"

                If .GeoCode = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If

                argADO.Update()


                argADO.AddNew()
                argADO.Fields("option").Value = "GPS TRACKING"

                If .GPSTracking = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If

                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "PICTOMETRY"

                If .XGPictometry = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "WEBBROWSER"

                If .AllowWebBrowser = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "SDI SQL CRAFTER"

                If .SDISQLCrafter = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "SDI TRACER"

                If .SDITracer = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "ASIST DB"

                If .Asist = True Then
                    argADO.Fields("value").Value = "YES"
                Else
                    argADO.Fields("value").Value = "NO"
                End If
                argADO.Update()


                argADO.AddNew()
                argADO.Fields("option").Value = "GEOCODEPATH"
                argADO.Fields("value").Value = .GeoCodePath
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "FULLEXTENT"
                argADO.Fields("value").Value = .FullExtent
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "CUSTOMTOOLBAR"
                argADO.Fields("value").Value = .CustomToolbar
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "ZOOMCLOSE"
                ' This value comes from the form field m_ZoomClose, not from m_Settings.
                argADO.Fields("value").Value = m_ZoomClose
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "PROJECTION"
                argADO.Fields("value").Value = .XGProjection
                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "GeoCodeDbOrigPath"
                argADO.Fields("value").Value = m_GeoSearchPath
                argADO.Update()


                argADO.AddNew()
                argADO.Fields("option").Value = "Authentication"
                ' An empty authentication box is saved as "NONE", so a stored row never holds an
                ' empty value.
                If Me.txtAuth.Text = "" Then
                    argADO.Fields("value").Value = "NONE"
                Else
                    argADO.Fields("value").Value = txtAuth.Text
                End If

                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "CreationDate"
                ' Local time, formatted by the current culture, so the text layout depends on the
                ' machine's regional settings.
                argADO.Fields("value").Value = Date.Now.ToString()
                argADO.Update()


                argADO.AddNew()
                argADO.Fields("option").Value = "PMFPublishPath"
                argADO.Fields("value").Value = txtPubPath.Text

                argADO.Update()

                argADO.AddNew()
                argADO.Fields("option").Value = "ArcGISVersion"
                ' A constant 10 is written whatever the running environment is.
                argADO.Fields("value").Value = 10
                argADO.Update()
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "Select Tools" branch under the first node of treeImport and lists the imported tools
    ''' under it. A tool gets image 2 when its feature layer is "MOUSE" or when that layer exists in
    ''' m_Settings, and image 3 otherwise. If treeImport has no nodes, the exception is swallowed
    ''' and nothing is added.
    ''' </summary>
    Private Sub CheckSelectToolSettings()
        Try
            Dim i As Integer
            Dim selectTools As clsXGSelectTool
            Dim tool As TreeNode = Nothing
            Dim tools As TreeNode = Nothing
            Dim root As TreeNode = Nothing

            root = treeImport.Nodes(0)
            tools = root.Nodes.Add("Select Tools")
            tools.ImageIndex = 1
            tools.SelectedImageIndex = 1

            If m_Import Is Nothing = False Then
                With m_Import
                    ' The loop starts at index 2, so the first two tools in the list are never
                    ' shown. SaveSelectToolSettings skips the same two.
                    For i = 2 To .XGSelectToolsCnt() - 1
                        selectTools = .GetXGSelectTool(i)

                        If selectTools.XGFeatureLayer.ToUpper() = "MOUSE" Then
                            tool = tools.Nodes.Add(selectTools.XGToolName)
                            tool.ImageIndex = 2
                            tool.SelectedImageIndex = 2
                        Else
                            If ValidXGLayer(selectTools.XGFeatureLayer()) = True Then
                                tool = tools.Nodes.Add(selectTools.XGToolName)
                                tool.ImageIndex = 2
                                tool.SelectedImageIndex = 2
                            Else
                                tool = tools.Nodes.Add(selectTools.XGToolName)
                                tool.ImageIndex = 3
                                tool.SelectedImageIndex = 3
                            End If
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one row per imported select tool, using the same filter as CheckSelectToolSettings.
    ''' Tools bound to "MOUSE" or to a layer found in m_Settings are saved. Tools bound to any other
    ''' layer are dropped instead of being marked.
    ''' </summary>
    Private Sub SaveSelectToolSettings(ByVal argADO As ADODB.Recordset)
        Try
            Dim i As Integer
            Dim selectTools As clsXGSelectTool
            Dim j As Integer
            If m_Import Is Nothing = False Then
                With m_Import
                    For i = 2 To .XGSelectToolsCnt() - 1
                        selectTools = .GetXGSelectTool(i)

                        If selectTools.XGFeatureLayer.ToUpper() = "MOUSE" Then
                            argADO.AddNew()
                            argADO.Fields("toolname").Value = selectTools.XGToolName()
                            argADO.Fields("buffer").Value = selectTools.XGBuffer()
                            argADO.Fields("method").Value = selectTools.XGMethod()
                            argADO.Fields("featurelayer").Value = selectTools.XGFeatureLayer()

                            If selectTools.XGReturnLayers Is Nothing = False Then
                                For j = 0 To selectTools.XGReturnLayers().Length - 1
                                    ' Return layers fill the numbered columns returnlayer1,
                                    ' returnlayer2 and so on, since Format(j + 1, "") turns index
                                    ' 0 into "1". If a tool has more return layers than the table
                                    ' has such columns, Fields throws. The catch then ends the
                                    ' whole save and leaves the pending row without Update.
                                    argADO.Fields("returnlayer" + Format(j + 1, "")).Value = selectTools.XGReturnLayers(j)
                                Next
                            End If
                            argADO.Update()
                        Else
                            If Me.ValidXGLayer(selectTools.XGFeatureLayer()) = True Then
                                argADO.AddNew()
                                argADO.Fields("toolname").Value = selectTools.XGToolName()
                                argADO.Fields("buffer").Value = selectTools.XGBuffer()
                                argADO.Fields("method").Value = selectTools.XGMethod()
                                argADO.Fields("featurelayer").Value = selectTools.XGFeatureLayer()

                                If selectTools.XGReturnLayers Is Nothing = False Then
                                    For j = 0 To selectTools.XGReturnLayers().Length - 1
                                        argADO.Fields("returnlayer" + Format(j + 1, "")).Value = selectTools.XGReturnLayers(j)
                                    Next
                                End If
                                argADO.Update()
                            End If
                        End If

                    Next
                End With
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one row per tab of every layer. Layers come from the import when one is loaded and
    ''' otherwise from g_XGSettings. A layer is written only if a layer with the same name also
    ''' exists in m_Settings. Unlike SaveLayerSettings, the layer name is stored without
    ''' upper-casing.
    ''' </summary>
    Private Sub SaveTabSettings(ByVal argADO As ADODB.Recordset)
        Try
            Dim i, j As Integer
            Dim xgLayer As clsXGLayer
            Dim xgTab As clsXGLayerTab
            Dim settings As clsXGSettings

            If m_Import Is Nothing = False Then
                settings = m_Import
            Else
                settings = g_XGSettings
            End If
            If settings Is Nothing = False Then
                With settings
                    For i = 0 To .XGLayerCnt() - 1
                        xgLayer = .GetXGLayer(i)

                        If xgLayer Is Nothing = False Then

                            If Me.ValidXGLayer(xgLayer.XGLayerName()) = True Then
                                For j = 0 To xgLayer.TabCnt() - 1
                                    xgTab = xgLayer.GetLayerTab(j)

                                    argADO.AddNew()
                                    argADO.Fields("layer").Value = xgLayer.XGLayerName()
                                    argADO.Fields("button").Value = xgTab.TabName()
                                    argADO.Fields("b_order").Value = xgTab.TabOrder()
                                    argADO.Fields("rel_database").Value = xgTab.TabConnection()
                                    argADO.Fields("rel_table").Value = xgTab.TabTable()
                                    argADO.Fields("rel_field").Value = xgTab.TabTableField()
                                    argADO.Fields("shp_field").Value = xgTab.TabShpField()
                                    argADO.Fields("update").Value = xgTab.TabUpdate()
                                    argADO.Fields("image_path").Value = xgTab.TabImagePath()
                                    argADO.Fields("defaultfield").Value = xgTab.TabDefaultField()
                                    argADO.Update()
                                Next
                            End If

                        End If
                    Next
                End With
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when m_Settings holds a layer with this name. If the lookup throws, the layer
    ''' is treated as missing and the function returns False.
    ''' </summary>
    Private Function ValidXGLayer(ByVal argLayerName As String) As Boolean
        Try
            Dim xgLayer As clsXGLayer

            xgLayer = m_Settings.GetXGLayerbyName(argLayerName)

            If xgLayer Is Nothing = True Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a "Maptips" branch under the first tree node. Each imported map tip is a "|"-separated
    ''' string: part 0 becomes the node text and part 1 is the layer name checked against
    ''' m_Settings. For example, "Owner tip|PARCELS" adds the node "Owner tip" with image 2 if
    ''' PARCELS exists, and image 3 otherwise.
    ''' </summary>
    Private Sub CheckMapTipSettings()
        Try
            Dim i As Integer
            Dim tip As String
            Dim parts As String()
            Dim tmp As TreeNode = Nothing
            Dim mt As TreeNode = Nothing
            Dim top As TreeNode = Nothing

            top = treeImport.Nodes(0)
            mt = top.Nodes.Add("Maptips")
            mt.ImageIndex = 1
            mt.SelectedImageIndex = 1

            If m_Import Is Nothing = False Then
                For i = 0 To m_Import.XGMaptipsCnt() - 1
                    tip = m_Import.GetXGMaptipbyIndex(i)
                    ' A tip with no "|" has no parts(1), so indexing it throws. The catch then
                    ' stops the loop, and the tips after it get no node.
                    parts = tip.Split("|"c)
                    If ValidXGLayer(parts(1)) = True Then
                        tmp = mt.Nodes.Add(parts(0))
                        tmp.ImageIndex = 2
                        tmp.SelectedImageIndex = 2
                    Else
                        tmp = mt.Nodes.Add(parts(0))
                        tmp.ImageIndex = 3
                        tmp.SelectedImageIndex = 3
                    End If

                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves each imported map tip whose layer exists in m_Settings as a MAPTIP option row. The
    ''' value is the whole original "|"-separated string, not just its label. Tips on unknown layers
    ''' are skipped, and a tip without "|" throws and ends the loop.
    ''' </summary>
    Private Sub SaveMapTipSettings(ByVal argADO As ADODB.Recordset)
        Try
            Dim i As Integer
            Dim tip As String
            Dim parts As String()
            If m_Import Is Nothing = False Then
                For i = 0 To m_Import.XGMaptipsCnt() - 1
                    tip = m_Import.GetXGMaptipbyIndex(i)
                    parts = tip.Split("|"c)
                    If ValidXGLayer(parts(1)) = True Then
                        argADO.AddNew()
                        argADO.Fields("option").Value = "MAPTIP"
                        argADO.Fields("value").Value = tip
                        argADO.Update()
                    End If

                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
