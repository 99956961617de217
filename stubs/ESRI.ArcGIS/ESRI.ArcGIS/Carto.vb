' Stand-in for ESRI.ArcGIS.Carto (ArcObjects): the map, its feature layers (each over a shapefile feature class, with
' selection set, definition query, field infos, identify) and the active view of the map.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem

Namespace Carto

    Public Enum esriViewDrawPhase
        esriViewNone = 0
        esriViewBackground = 1
        esriViewGeography = 2
        esriViewGeoSelection = 4
        esriViewGraphics = 8
        esriViewGraphicSelection = 16
        esriViewForeground = 32
    End Enum

    Public Interface ILayer
        Property Name As String
        ReadOnly Property Valid As Boolean
        Property Visible As Boolean
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        Property FeatureClass As IFeatureClass
        Property DataSourceType As String
        Property DisplayField As String
        Property Selectable As Boolean
        Function Search(ByVal queryFilter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
    End Interface

    Public Interface IFeatureLayer2
        Inherits IFeatureLayer
        ReadOnly Property ShapeType As esriGeometryType
    End Interface

    Public Interface ISelectionSet
        ReadOnly Property Count As Integer
        Sub Add(ByVal oid As Integer)
        Sub Search(ByVal queryFilter As IQueryFilter, ByVal recycling As Boolean, ByRef cursor As ICursor)
    End Interface

    Public Interface IFeatureSelection
        Property SelectionSet As ISelectionSet
    End Interface

    Public Interface IFeatureLayerDefinition
        Property DefinitionExpression As String
    End Interface

    Public Interface IFieldInfo
        Property Visible As Boolean
        Property [Alias] As String
    End Interface

    Public Interface ILayerFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(ByVal index As Integer) As IField
        ReadOnly Property FieldInfo(ByVal index As Integer) As IFieldInfo
        Function FindField(ByVal fieldName As String) As Integer
    End Interface

    Public Interface IIdentify
        Function Identify(ByVal geom As IGeometry) As IArray
    End Interface

    Public Interface IIdentifyObj
        ReadOnly Property Name As String
        Sub Flash(ByVal display As IScreenDisplay)
    End Interface

    Public Interface IFeatureIdentifyObj
    End Interface

    Public Interface IRowIdentifyObject
        ReadOnly Property Row As IRow
    End Interface

    Public Interface IDataLayer
        ReadOnly Property DataSourceName As IName
    End Interface

    Public Interface IDataLayer2
        Inherits IDataLayer
    End Interface

    Public Interface ICompositeLayer
        ReadOnly Property Count As Integer
        ReadOnly Property Layer(ByVal index As Integer) As ILayer
    End Interface

    Public Interface IRasterLayer
        Inherits ILayer
        ReadOnly Property Raster As IRaster
    End Interface

    Public Interface IHyperlink
        Property Link As String
        Property FeatureId As Integer
    End Interface

    ''' <summary>A link (URL or document) a user put on one feature of a layer.</summary>
    Public Class Hyperlink
        Implements IHyperlink
        Public Property Link As String Implements IHyperlink.Link
        Public Property FeatureId As Integer Implements IHyperlink.FeatureId
    End Class

    Public Interface IHyperlinkContainer
        ReadOnly Property HyperlinkCount As Integer
        ReadOnly Property Hyperlink(ByVal index As Integer) As IHyperlink
        Sub AddHyperlink(ByVal link As IHyperlink)
    End Interface

    Public Interface IIMSSubLayer
        ReadOnly Property IMSLayer As ILayer
    End Interface

    Public Interface IEnumLayer
        Function [Next]() As ILayer
        Sub Reset()
    End Interface

    Public Interface IMap
        Property Name As String
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(ByVal index As Integer) As ILayer
        ReadOnly Property Layers(Optional ByVal uid As UID = Nothing, Optional ByVal recursive As Boolean = True) As IEnumLayer
        Property SpatialReference As ISpatialReference
        Sub AddLayer(ByVal layer As ILayer)
        Sub DeleteLayer(ByVal layer As ILayer)
    End Interface

    Public Interface IActiveView
        Property Extent As IEnvelope
        ReadOnly Property ScreenDisplay As IScreenDisplay
        ReadOnly Property FocusMap As IMap
        Sub Refresh()
    End Interface

    Public Class SelectionSet
        Implements ISelectionSet
        Private ReadOnly m_Layer As FeatureLayer
        Friend ReadOnly IDs As New List(Of Integer)

        Friend Sub New(ByVal layer As FeatureLayer)
            m_Layer = layer
        End Sub

        Public ReadOnly Property Count As Integer Implements ISelectionSet.Count
            Get
                Return IDs.Count
            End Get
        End Property

        Public Sub Add(ByVal oid As Integer) Implements ISelectionSet.Add
            If Not IDs.Contains(oid) Then IDs.Add(oid)
        End Sub

        Public Sub Search(ByVal queryFilter As IQueryFilter, ByVal recycling As Boolean, ByRef cursor As ICursor) Implements ISelectionSet.Search
            Dim fc = DirectCast(m_Layer.FeatureClass, ShapefileFeatureClass)
            ' The recycling argument is ignored here, whereas in ArcObjects passing True makes the
            ' cursor reuse one row object for each fetch.
            cursor = New FeatureCursor(fc.Select_(queryFilter, fc.Features.Where(Function(f) IDs.Contains(f.OID))))
        End Sub
    End Class

    Public Class FieldInfo
        Implements IFieldInfo
        Public Property Visible As Boolean = True Implements IFieldInfo.Visible
        Public Property [Alias] As String Implements IFieldInfo.Alias
    End Class

    Public Class FeatureIdentifyObject
        Implements IIdentifyObj, IFeatureIdentifyObj, IRowIdentifyObject
        Private ReadOnly m_Feature As IFeature
        Friend Sub New(ByVal feature As IFeature)
            m_Feature = feature
        End Sub
        Public ReadOnly Property Name As String Implements IIdentifyObj.Name
            Get
                Return m_Feature.OID.ToString()
            End Get
        End Property
        ''' <summary>
        ''' In ArcObjects, Flash briefly draws the identified feature on the given display; in this
        ''' stub the body is empty, so nothing is shown.
        ''' </summary>
        Public Sub Flash(ByVal display As IScreenDisplay) Implements IIdentifyObj.Flash
        End Sub
        Public ReadOnly Property Row As IRow Implements IRowIdentifyObject.Row
            Get
                Return m_Feature
            End Get
        End Property
    End Class

    ''' <summary>A layer of the map over one feature class.</summary>
    Public Class FeatureLayer
        Implements IFeatureLayer2, IFeatureSelection, IFeatureLayerDefinition, ILayerFields, IIdentify, IDataLayer2, IHyperlinkContainer

        Private m_FC As IFeatureClass
        Private m_Selection As ISelectionSet
        Private ReadOnly m_FieldInfos As New Dictionary(Of String, FieldInfo)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            m_Selection = New SelectionSet(Me)
        End Sub

        ''' <summary>A layer of a shapefile, named as the file.</summary>
        Public Shared Function FromShapefile(ByVal shpPath As String) As FeatureLayer
            shpPath = IO.Path.GetFullPath(shpPath)
            Dim ws = FolderWorkspace.Open(IO.Path.GetDirectoryName(shpPath), "Shapefile")
            Dim layer As New FeatureLayer
            layer.FeatureClass = ws.OpenFeatureClass(IO.Path.GetFileNameWithoutExtension(shpPath))
            layer.Name = IO.Path.GetFileNameWithoutExtension(shpPath)
            Return layer
        End Function

        Public Property Name As String = "" Implements ILayer.Name
        Public Property Visible As Boolean = True Implements ILayer.Visible
        Public Property DataSourceType As String = "" Implements IFeatureLayer.DataSourceType
        Public Property DisplayField As String = "" Implements IFeatureLayer.DisplayField
        Public Property Selectable As Boolean = True Implements IFeatureLayer.Selectable
        Public Property DefinitionExpression As String = "" Implements IFeatureLayerDefinition.DefinitionExpression

        Public ReadOnly Property Valid As Boolean Implements ILayer.Valid
            Get
                Return m_FC IsNot Nothing
            End Get
        End Property

        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
            Get
                Return m_FC
            End Get
            Set(ByVal value As IFeatureClass)
                m_FC = value
                Dim ds = TryCast(value, IDataset)
                If ds IsNot Nothing Then DataSourceType = ds.Category
                If DisplayField = "" AndAlso value IsNot Nothing Then
                    For i = 0 To value.Fields.FieldCount - 1
                        If value.Fields.Field(i).Type = esriFieldType.esriFieldTypeString Then DisplayField = value.Fields.Field(i).Name : Exit For
                    Next
                    If DisplayField = "" Then DisplayField = value.Fields.Field(0).Name
                End If
            End Set
        End Property

        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureLayer2.ShapeType
            Get
                Return m_FC.ShapeType
            End Get
        End Property

        ''' <summary>The filter with the layer's definition query added to its where clause.</summary>
        Private Function WithDefinition(ByVal filter As IQueryFilter) As IQueryFilter
            If DefinitionExpression = "" Then Return filter
            Dim sf = TryCast(filter, ISpatialFilter)
            Dim f As IQueryFilter
            If sf IsNot Nothing Then
                f = New SpatialFilter With {.Geometry = sf.Geometry, .SpatialRel = sf.SpatialRel}
            Else
                f = New QueryFilter
            End If
            Dim where = If(filter Is Nothing, "", filter.WhereClause)
            f.WhereClause = If(where = "", DefinitionExpression, "(" & DefinitionExpression & ") AND (" & where & ")")
            Return f
        End Function

        Public Function Search(ByVal queryFilter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureLayer.Search
            Return m_FC.Search(WithDefinition(queryFilter), recycling)
        End Function

        Public Property SelectionSet As ISelectionSet Implements IFeatureSelection.SelectionSet
            Get
                Return m_Selection
            End Get
            Set(ByVal value As ISelectionSet)
                m_Selection = value
            End Set
        End Property

        Public ReadOnly Property FieldCount As Integer Implements ILayerFields.FieldCount
            Get
                Return m_FC.Fields.FieldCount
            End Get
        End Property

        Public ReadOnly Property Field(ByVal index As Integer) As IField Implements ILayerFields.Field
            Get
                Return m_FC.Fields.Field(index)
            End Get
        End Property

        Public ReadOnly Property FieldInfo(ByVal index As Integer) As IFieldInfo Implements ILayerFields.FieldInfo
            Get
                Dim f = m_FC.Fields.Field(index)
                Dim info As FieldInfo = Nothing
                If Not m_FieldInfos.TryGetValue(f.Name, info) Then
                    info = New FieldInfo With {.Alias = f.AliasName}
                    m_FieldInfos(f.Name) = info
                End If
                Return info
            End Get
        End Property

        Public Function FindField(ByVal fieldName As String) As Integer Implements ILayerFields.FindField
            Return m_FC.Fields.FindField(fieldName)
        End Function

        ''' <summary>The features (within the definition query) that the geometry touches; Nothing when none.</summary>
        Public Function Identify(ByVal geom As IGeometry) As IArray Implements IIdentify.Identify
            Dim cursor = Search(New SpatialFilter With {.Geometry = geom, .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects}, False)
            Dim result As New ArrayClass
            Dim f = cursor.NextFeature()
            While f IsNot Nothing
                result.Add(New FeatureIdentifyObject(f))
                f = cursor.NextFeature()
            End While
            Return If(result.Count = 0, Nothing, result)
        End Function

        Public ReadOnly Property DataSourceName As IName Implements IDataLayer.DataSourceName
            Get
                Return DirectCast(m_FC, IDataset).FullName
            End Get
        End Property

        ''' <summary>The layer's hyperlinks (in ArcMap added in its identify window and kept in the map document; a layer
        ''' opened here starts with none).</summary>
        Private ReadOnly m_Hyperlinks As New List(Of IHyperlink)

        Public ReadOnly Property HyperlinkCount As Integer Implements IHyperlinkContainer.HyperlinkCount
            Get
                Return m_Hyperlinks.Count
            End Get
        End Property

        Public ReadOnly Property Hyperlink(ByVal index As Integer) As IHyperlink Implements IHyperlinkContainer.Hyperlink
            Get
                Return m_Hyperlinks(index)
            End Get
        End Property

        Public Sub AddHyperlink(ByVal link As IHyperlink) Implements IHyperlinkContainer.AddHyperlink
            m_Hyperlinks.Add(link)
        End Sub
    End Class

    Public Class EnumLayer
        Implements IEnumLayer
        Private ReadOnly m_Items As List(Of ILayer)
        Private m_Pos As Integer
        Friend Sub New(ByVal items As IEnumerable(Of ILayer))
            m_Items = items.ToList()
        End Sub
        Public Function [Next]() As ILayer Implements IEnumLayer.Next
            If m_Pos >= m_Items.Count Then Return Nothing
            m_Pos += 1
            Return m_Items(m_Pos - 1)
        End Function
        Public Sub Reset() Implements IEnumLayer.Reset
            m_Pos = 0
        End Sub
    End Class

    ''' <summary>The map and its view: layers, spatial reference (the first layer's unless set), extent, display.</summary>
    Public Class Map
        Implements IMap, IActiveView

        Private ReadOnly m_Layers As New List(Of ILayer)
        Private m_SR As ISpatialReference
        Private ReadOnly m_Display As New ScreenDisplay

        ''' <summary>Raised after the host has drawn the map; the host passes each phase.</summary>
        Public Event AfterDraw(ByVal Display As IDisplay, ByVal phase As esriViewDrawPhase)
        ''' <summary>Raised when the view wants to be drawn again.</summary>
        Public Event Refreshed As EventHandler

        Public Property Name As String = "Layers" Implements IMap.Name

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return m_Layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(ByVal index As Integer) As ILayer Implements IMap.Layer
            Get
                Return m_Layers(index)
            End Get
        End Property

        Private Shared ReadOnly s_FeatureLayerIDs As String() = {"{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}", "{40A9E885-5533-11D0-98BE-00805F7CED21}"}

        ''' <summary>All layers, or those of the kind the UID names (feature layers; there are no raster layers here).</summary>
        Public ReadOnly Property Layers(Optional ByVal uid As UID = Nothing, Optional ByVal recursive As Boolean = True) As IEnumLayer Implements IMap.Layers
            Get
                ' The recursive argument is not used here, so layers inside composite (group)
                ' layers are never listed, unlike ArcObjects, where recursive True also returns
                ' them. Any UID other than the two feature-layer IDs yields only raster layers,
                ' whereas in ArcObjects the UID names the interface that the returned layers must
                ' support.
                If uid Is Nothing OrElse uid.Value Is Nothing Then Return New EnumLayer(m_Layers)
                Dim id = CStr(uid.Value).ToUpperInvariant()
                If s_FeatureLayerIDs.Contains(id) Then Return New EnumLayer(m_Layers.Where(Function(l) TypeOf l Is IFeatureLayer))
                Return New EnumLayer(m_Layers.Where(Function(l) TypeOf l Is IRasterLayer))
            End Get
        End Property

        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
            Get
                Return m_SR
            End Get
            Set(ByVal value As ISpatialReference)
                m_SR = value
                DirectCast(m_Display.DisplayTransformation, DisplayTransformation).SpatialReference = value
            End Set
        End Property

        Public Sub AddLayer(ByVal layer As ILayer) Implements IMap.AddLayer
            m_Layers.Insert(0, layer)
            Dim fl = TryCast(layer, FeatureLayer)
            If fl IsNot Nothing AndAlso m_SR Is Nothing Then SpatialReference = DirectCast(fl.FeatureClass, IGeoDataset).SpatialReference
            Dim full = FullExtent
            full.PutCoords(full.XMin - full.Width * 0.05, full.YMin - full.Height * 0.05, full.XMax + full.Width * 0.05, full.YMax + full.Height * 0.05)
            Extent = full
        End Sub

        Public Sub DeleteLayer(ByVal layer As ILayer) Implements IMap.DeleteLayer
            m_Layers.Remove(layer)
        End Sub

        Public ReadOnly Property FullExtent As IEnvelope
            Get
                Dim e As New Envelope
                Dim boxes As New List(Of IEnvelope)
                For Each l In m_Layers.OfType(Of FeatureLayer)()
                    Dim b = DirectCast(l.FeatureClass, IGeoDataset).Extent
                    If b.SpatialReference IsNot Nothing Then b.Project(m_SR)
                    boxes.Add(b)
                Next
                If boxes.Count > 0 Then e.PutCoords(boxes.Min(Function(b) b.XMin), boxes.Min(Function(b) b.YMin), boxes.Max(Function(b) b.XMax), boxes.Max(Function(b) b.YMax))
                If e.Width = 0 AndAlso e.Height = 0 Then e.PutCoords(e.XMin - 1, e.YMin - 1, e.XMax + 1, e.YMax + 1)
                e.SpatialReference = m_SR
                Return e
            End Get
        End Property

        Public Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Dim e = DirectCast(DirectCast(m_Display.DisplayTransformation.VisibleBounds, IClone).Clone(), IEnvelope)
                e.SpatialReference = m_SR
                Return e
            End Get
            Set(ByVal value As IEnvelope)
                m_Display.DisplayTransformation.VisibleBounds = DirectCast(DirectCast(value, IClone).Clone(), IEnvelope)
            End Set
        End Property

        Public ReadOnly Property ScreenDisplay As IScreenDisplay Implements IActiveView.ScreenDisplay
            Get
                Return m_Display
            End Get
        End Property

        Public ReadOnly Property FocusMap As IMap Implements IActiveView.FocusMap
            Get
                Return Me
            End Get
        End Property

        Public Sub Refresh() Implements IActiveView.Refresh
            ' In ArcObjects, Refresh redraws the view itself; here it only raises Refreshed, so
            ' nothing is redrawn unless the host handles that event.
            RaiseEvent Refreshed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Called by the host when it has drawn the layers.</summary>
        Public Sub OnAfterDraw(ByVal phase As esriViewDrawPhase)
            RaiseEvent AfterDraw(m_Display, phase)
        End Sub
    End Class

End Namespace
