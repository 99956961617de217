' Wraps the ArcGIS map calls used by the tool, all built on a lookup that finds a map layer whose
' name matches the XG layer's name. The field index, field statistics and update cursor helpers
' each repeat that lookup, and UpdateMUIDbyLayer combines them to number features that lack a
' positive muid. The class also fills a TreeView of media links from an Access view, then marks
' entries whose files cannot be found, reporting progress through UpdateProgressbar. FillToolView
' must run first because FlagMissingMediaFiles reads the child nodes it creates.
' GetILayerfromXgLayer reads the m_HookHelper field directly, so the hook must be assigned, or the
' property read once, before any layer lookup.
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports dotNetDataConnection5
Imports ADODB
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports IxtaVik.Shared5


Public Class clsXGMapTools

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++   Class to encapsulate any generic GIS calls.
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '++++ Properties

    Dim m_HookHelper As ESRI.ArcGIS.Controls.IHookHelper
    ''' <summary>
    ''' Carries a percentage while the tree is filled or checked; FillToolView sends 0 when it
    ''' finishes or fails.
    ''' </summary>
    Friend Event UpdateProgressbar(ByVal argPct As Integer)


    ''' <summary>
    ''' Creates a HookHelperClass the first time it is read with nothing assigned; the setter
    ''' replaces whatever is held.
    ''' </summary>
    Friend Property HookHelper() As ESRI.ArcGIS.Controls.IHookHelper
        Get
            If m_HookHelper Is Nothing Then
                m_HookHelper = New ESRI.ArcGIS.Controls.HookHelperClass
            End If

            Return m_HookHelper
        End Get
        Set(ByVal value As ESRI.ArcGIS.Controls.IHookHelper)
            m_HookHelper = value
        End Set
    End Property

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '= FUNCTION:    Update MUID's for all features in the selected layer.
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Friend Sub UpdateMUIDbyLayer(ByVal argStartMuid As Integer, ByVal argXGLayer As clsXGLayer)
        Dim lngCounter As Integer
        Dim lngUpdated As Integer
        Dim blnUseStartMuid As Boolean

        ' A start value of zero or less is ignored and numbering continues from the field maximum.
        If argStartMuid > 0 Then
            blnUseStartMuid = True
        End If

        Dim pFlayer As IFeatureLayer
        pFlayer = CType(GetILayerfromXgLayer(argXGLayer), IFeatureLayer)

        Dim lngMUIDField As Integer

        lngMUIDField = FieldExists(argXGLayer, "muid")

        If lngMUIDField = -1 Then
            MsgBox("Cannot find MUID field.", MsgBoxStyle.Information, "GeoSync XG Pro")
            Exit Sub
        End If

        Dim statsResults As ESRI.ArcGIS.esriSystem.IStatisticsResults
        statsResults = GetFieldStatistics(argXGLayer, "muid")

        ' Any positive muid already present overrides the start value. Example: maximum 120 with
        ' start 500 gives 121; maximum 0 with start 500 gives 500; maximum 0 with start 0 gives 1.
        If statsResults.Maximum > 0 Then
            blnUseStartMuid = False
        End If

        Dim lngFID As Integer
        If blnUseStartMuid Then
            lngFID = argStartMuid
        Else
            lngFID = CInt(statsResults.Maximum + 1)

        End If

        Dim numFeatures As Integer

        numFeatures = pFlayer.FeatureClass.FeatureCount(Nothing)

        Dim pFC As IFeatureCursor
        Dim pFeat As IFeature
        pFC = GetFeatureCursorfromXGLayer(argXGLayer)
        pFeat = pFC.NextFeature
        ' A null or non-positive muid receives the next number and is written back through the
        ' update cursor; positive values are left alone. Every feature visited is counted, so 10
        ' features with 3 nulls report "3 of 10".
        Do Until pFeat Is Nothing
            If IsDBNull(pFeat.Value(lngMUIDField)) = False Then
                If pFeat.Value(lngMUIDField) > 0 Then
                Else
                    pFeat.Value(lngMUIDField) = lngFID
                    pFC.UpdateFeature(pFeat)
                    lngFID = lngFID + 1
                    lngUpdated = lngUpdated + 1
                End If
            Else
                pFeat.Value(lngMUIDField) = lngFID
                pFC.UpdateFeature(pFeat)
                lngFID = lngFID + 1
                lngUpdated = lngUpdated + 1
            End If

            lngCounter = lngCounter + 1
            pFeat = pFC.NextFeature
        Loop

        MsgBox("Features Updated: " & lngUpdated.ToString & " of " & lngCounter.ToString, MsgBoxStyle.Information, "GeoSync XG Pro")
    End Sub

    ''' <summary>
    ''' Layers(Nothing, True) enumerates every layer in the focus map, including layers inside group
    ''' layers, and the first case-insensitive name match wins. It returns Nothing when there is no
    ''' match, and callers cast the result straight to IFeatureLayer.
    ''' </summary>
    Friend Function GetILayerfromXgLayer(ByVal argXGLayer As clsXGLayer) As ILayer

        Dim pMap As ESRI.ArcGIS.Carto.IMap
        Dim pEnumLayer As IEnumLayer
        Dim pLayer As ILayer
        pEnumLayer = m_HookHelper.FocusMap.Layers(Nothing, True)

        pLayer = pEnumLayer.Next
        Do Until pLayer Is Nothing
            If pLayer.Name.ToUpper = argXGLayer.XGLayerName.ToUpper Then
                Return pLayer
            End If
            pLayer = pEnumLayer.Next
        Loop
        Return Nothing
    End Function
    ''' <summary>
    ''' Opens an update cursor over the whole feature class with recycling on, so NextFeature reuses
    ''' one feature object and a reference kept across calls will change.
    ''' </summary>
    Friend Function GetFeatureCursorfromILayer(ByVal argILayer As ILayer) As IFeatureCursor

        Dim pFC As IFeatureCursor
        Dim pFLayer As IFeatureLayer

        Dim pQF As ESRI.ArcGIS.Geodatabase.IQueryFilter
        pQF = New ESRI.ArcGIS.Geodatabase.QueryFilterClass
        pFLayer = CType(argILayer, IFeatureLayer)
        pFC = pFLayer.FeatureClass.Update(Nothing, True)

        Return pFC
    End Function
    ''' <summary>
    ''' Same update cursor as GetFeatureCursorfromILayer, but the layer is first resolved by name.
    ''' </summary>
    Friend Function GetFeatureCursorfromXGLayer(ByVal argXgLayer As clsXGLayer) As IFeatureCursor

        Dim pFC As IFeatureCursor
        Dim pFLayer As IFeatureLayer

        Dim pQF As ESRI.ArcGIS.Geodatabase.IQueryFilter
        pQF = New ESRI.ArcGIS.Geodatabase.QueryFilterClass
        pFLayer = CType(GetILayerfromXgLayer(argXgLayer), IFeatureLayer)
        pFC = pFLayer.FeatureClass.Update(Nothing, True)


        Return pFC
    End Function
    ''' <summary>
    ''' Feeds a non-recycling search cursor over all features into DataStatistics for the one field;
    ''' reading Statistics consumes that cursor.
    ''' </summary>
    Friend Function GetFieldStatistics(ByVal argXGLayer As clsXGLayer, ByVal argField As String) As ESRI.ArcGIS.esriSystem.IStatisticsResults

        Dim pFLayer As IFeatureLayer
        pFLayer = CType(GetILayerfromXgLayer(argXGLayer), IFeatureLayer)
        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = Nothing
        Dim pDataSta As IDataStatistics
        Dim pStatRes As ESRI.ArcGIS.esriSystem.IStatisticsResults = Nothing
        pDataSta = Nothing

        'Get the cursor from the layer
        pCursor = CType(pFLayer.Search(Nothing, False), ESRI.ArcGIS.Geodatabase.ICursor)
        'Create new datastistics object
        pDataSta = New DataStatisticsClass()
        'Configure datastatistics class properties
        pDataSta.Field = argField
        pDataSta.Cursor = pCursor
        'Get the statistics results
        pStatRes = pDataSta.Statistics
        Return pStatRes
    End Function
    ''' <summary>
    ''' Gives the field index, or -1 when FindField finds no such field; UpdateMUIDbyLayer stops on
    ''' -1.
    ''' </summary>
    Friend Function FieldExists(ByVal argXgLayer As clsXGLayer, ByVal argField As String) As Integer
        Dim pFLayer As IFeatureLayer

        pFLayer = CType(GetILayerfromXgLayer(argXgLayer), IFeatureLayer)
        Return pFLayer.FeatureClass.FindField(argField)
    End Function

    ''' <summary>
    ''' Scans the children of every node named LinkedFiles or Library. A LinkedFiles entry stores
    ''' its full path in its first child. A Library path is CheckforSlash(argMediaPath), then the
    ''' second child (category path), then the first child (file name), the order FillToolView adds
    ''' them. Existing files turn white or light gray, and missing ones red.
    ''' </summary>
    Friend Sub FlagMissingMediaFiles(ByVal argTree As TreeView, ByVal argMediaPath As String)

        Try
            Dim lngChildCount As Integer = 1
            Dim lngCount As Integer = 0
            Dim Aitem As TreeNode
            Dim strCheckpath As String

            Dim nodes() As TreeNode
            Dim node As TreeNode

            nodes = argTree.Nodes.Find("LinkedFiles", True)
            For Each node In nodes
                Dim AParentNode As TreeNode = node
                lngChildCount = AParentNode.Nodes.Count
                For Each Aitem In AParentNode.Nodes
                    lngCount = lngCount + 1
                    ' The percentage is the running count divided by the child count of the
                    ' current parent node.
                    RaiseEvent UpdateProgressbar(CInt(lngCount / lngChildCount * 100))
                    strCheckpath = Aitem.Nodes(0).Text
                    If File.Exists(strCheckpath) = True Then
                        Aitem.BackColor = Color.White
                    Else
                        Aitem.BackColor = Color.Red

                    End If
                Next

            Next


            nodes = argTree.Nodes.Find("Library", True)
            For Each node In nodes
                Dim AParentNode As TreeNode = node
                lngChildCount = AParentNode.Nodes.Count
                For Each Aitem In AParentNode.Nodes
                    lngCount = lngCount + 1
                    RaiseEvent UpdateProgressbar(CInt(lngCount / lngChildCount * 100))
                    strCheckpath = CheckforSlash(argMediaPath) & Aitem.Nodes(1).Text & Aitem.Nodes(0).Text
                    If File.Exists(strCheckpath) = True Then
                        Aitem.BackColor = Color.LightGray
                    Else
                        Aitem.BackColor = Color.Red
                    End If
                Next

            Next



        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reads vwwslinks from the Access database at argPath, ordered by cat_type and filename. Each
    ''' row becomes a node under the tree node keyed by its category_guid, placed in that node's
    ''' LinkedFiles, URLs or Library child according to cat_type. Rows whose category node is
    ''' absent, or whose type is none of these, are skipped. Node names are set to mediaguid.
    ''' </summary>
    Friend Sub FillToolView(ByVal argTree As TreeView, ByVal argPath As String)
        Try
            Dim test As String = ""
            Dim strCategory As String = ""
            Dim ARecordLinkedFiles As ADODB.Recordset
            Dim ATreeNode As TreeNode
            Dim AParentNode As TreeNode
            Dim AConn As clsGsConn5
            AConn = New clsGsConn5
            Dim strImageName As String = ""
            Dim strFile As String = ""
            Dim lngChildCount As Integer = 1
            Dim lngCount As Integer = 0
            AConn.Password = "<database-password>"
            If AConn.ConnectADO_Access(argPath) = True Then
                ARecordLinkedFiles = AConn.GetRecordset("select * from vwwslinks order by cat_type, filename")
                If ARecordLinkedFiles Is Nothing = False Then
                    If ARecordLinkedFiles.EOF = False Then
                        ' The denominator is the record count plus one. Example: 4 records give 5,
                        ' so progress reads 20, 40, 60, 80.
                        lngChildCount = AConn.CountRecords(ARecordLinkedFiles) + 1
                    End If
                    Do Until ARecordLinkedFiles.EOF = True
                        lngCount = lngCount + 1
                        RaiseEvent UpdateProgressbar(CInt(lngCount / lngChildCount * 100))
                        AParentNode = argTree.Nodes.Item(ARecordLinkedFiles.Fields("category_guid").Value)
                        If ARecordLinkedFiles.Fields("cat_Type").Value = "_LINKEDFILE" Then
                            If AParentNode Is Nothing = False Then
                                ' The category node's first child text is prefixed to the file
                                ' name to build the full path that FlagMissingMediaFiles later
                                ' tests with File.Exists.
                                strCategory = AParentNode.Nodes.Item(0).Text
                                AParentNode = AParentNode.Nodes.Item("LinkedFiles")
                                ATreeNode = CType(AParentNode.Nodes.Add(ARecordLinkedFiles.Fields("displayname").Value), TreeNode)
                                ATreeNode.Name = ARecordLinkedFiles.Fields("mediaguid").Value

                                strFile = strCategory & ARecordLinkedFiles.Fields("filename").Value
                                ATreeNode.Nodes.Add(strFile)
                                ' The path must stay at child index 0, because
                                ' FlagMissingMediaFiles reads index 0; gislinkid sits at index 1.
                                ATreeNode.Nodes.Add(ARecordLinkedFiles.Fields("gislinkid").Value)
                            End If
                        Else
                            If ARecordLinkedFiles.Fields("cat_type").Value = "_URL" AndAlso AParentNode Is Nothing = False Then


                                AParentNode = AParentNode.Nodes.Item("URLs")
                                ATreeNode = CType(AParentNode.Nodes.Add(ARecordLinkedFiles.Fields("displayname").Value), TreeNode)
                                ATreeNode.Name = ARecordLinkedFiles.Fields("mediaguid").Value
                                ATreeNode.Nodes.Add(ARecordLinkedFiles.Fields("filename").Value)
                            Else
                                If ARecordLinkedFiles.Fields("cat_type").Value = "_LIBRARY" AndAlso AParentNode Is Nothing = False Then

                                    AParentNode = AParentNode.Nodes.Item("Library")
                                    ATreeNode = CType(AParentNode.Nodes.Add(ARecordLinkedFiles.Fields("displayname").Value), TreeNode)
                                    ATreeNode.Name = ARecordLinkedFiles.Fields("mediaguid").Value
                                    ATreeNode.Nodes.Add(ARecordLinkedFiles.Fields("filename").Value)
                                    ' Index 0 holds the file name and index 1 the category path;
                                    ' FlagMissingMediaFiles joins them in reverse order after the
                                    ' media path.
                                    ATreeNode.Nodes.Add(ARecordLinkedFiles.Fields("category_path").Value)
                                End If
                            End If
                        End If
                        ARecordLinkedFiles.MoveNext()
                    Loop
                End If
                AConn.CloseConnection()
            End If
            ' Progress is reset on success and failure alike; a failure shows a message instead of
            ' propagating, and nodes already added stay in the tree.
            RaiseEvent UpdateProgressbar(0)
        Catch ex As Exception
            RaiseEvent UpdateProgressbar(0)
            MsgBox("The media list was not fully loaded: " & ex.Message, MsgBoxStyle.Information, "GeoSync XG Pro")
        End Try

    End Sub
End Class
