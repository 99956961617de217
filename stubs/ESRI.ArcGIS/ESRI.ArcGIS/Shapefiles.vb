' Stand-in for the shapefile and geodatabase data sources of ArcObjects (ESRI.ArcGIS.Geodatabase workspaces,
' ESRI.ArcGIS.DataSourcesFile, ESRI.ArcGIS.DataSourcesGDB). A workspace is a folder of shapefiles; a personal (.mdb)
' or file (.gdb) geodatabase is here such a folder too. Shapefiles are read and written with
' NetTopologySuite.IO.Esri.Shapefile; edits reach the files on Store or at the end of an edit session.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports NetTopologySuite.IO.Esri
Imports EsriShape = NetTopologySuite.IO.Esri.ShapeType
Imports NetTopologySuite.IO.Esri.Dbf.Fields

Namespace Geodatabase

    Public Class Feature
        Implements IFeature

        Friend ReadOnly Owner As ShapefileFeatureClass
        Friend Values As Object()
        Private m_OID As Integer

        Friend Sub New(ByVal owner As ShapefileFeatureClass, ByVal oid As Integer)
            Me.Owner = owner
            m_OID = oid
            ReDim Values(owner.FieldList.FieldCount - 1)
            For i = 0 To Values.Length - 1
                Values(i) = DBNull.Value
            Next
        End Sub

        Public ReadOnly Property OID As Integer Implements IRow.OID
            Get
                Return m_OID
            End Get
        End Property

        Public Property Value(ByVal index As Integer) As Object Implements IRow.Value
            Get
                Select Case Owner.FieldList.Field(index).Type
                    Case esriFieldType.esriFieldTypeOID
                        Return m_OID
                    Case esriFieldType.esriFieldTypeGeometry
                        Return Shape
                End Select
                Return Values(index)
            End Get
            Set(ByVal value As Object)
                Select Case Owner.FieldList.Field(index).Type
                    Case esriFieldType.esriFieldTypeOID
                    Case esriFieldType.esriFieldTypeGeometry
                        Shape = DirectCast(value, IGeometry)
                    Case Else
                        Values(index) = If(value, DBNull.Value)
                End Select
            End Set
        End Property

        Public ReadOnly Property Fields As IFields Implements IRow.Fields
            Get
                Return Owner.FieldList
            End Get
        End Property

        Public ReadOnly Property [Class] As IObjectClass Implements IObject.Class
            Get
                Return Owner
            End Get
        End Property

        Private m_Shape As IGeometry

        ''' <summary>The feature's shape, in the feature class's spatial reference.</summary>
        Public Property Shape As IGeometry Implements IFeature.Shape
            Get
                Return m_Shape
            End Get
            Set(ByVal value As IGeometry)
                If value IsNot Nothing Then
                    value = DirectCast(DirectCast(value, IClone).Clone(), IGeometry)
                    If value.SpatialReference Is Nothing Then value.SpatialReference = Owner.SpatialReference Else value.Project(Owner.SpatialReference)
                End If
                m_Shape = value
            End Set
        End Property

        Public Sub Store() Implements IRow.Store
            Owner.StoreFeature(Me)
        End Sub

        ''' <summary>A fetch of the feature: its own values and its own copy of the shape, as each fetch is in ArcMap.</summary>
        Friend Function Copy() As Feature
            Dim c = DirectCast(MemberwiseClone(), Feature)
            c.Values = DirectCast(Values.Clone(), Object())
            If m_Shape IsNot Nothing Then c.m_Shape = DirectCast(DirectCast(m_Shape, IClone).Clone(), IGeometry)
            Return c
        End Function

    End Class

    Public Class FeatureCursor
        Implements IFeatureCursor, ICursor
        Private ReadOnly m_Items As List(Of Feature)
        Private m_Pos As Integer

        Friend Sub New(ByVal items As List(Of Feature))
            m_Items = items
        End Sub

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            If m_Pos >= m_Items.Count Then Return Nothing
            m_Pos += 1
            Return m_Items(m_Pos - 1).Copy()
        End Function

        Public Function NextRow() As IRow Implements ICursor.NextRow
            Return NextFeature()
        End Function

        Public Sub UpdateFeature(ByVal feature As IFeature) Implements IFeatureCursor.UpdateFeature
            feature.Store()
        End Sub

    End Class

    ''' <summary>A feature class that is one shapefile (.shp, .shx, .dbf, .prj).</summary>
    Public Class ShapefileFeatureClass
        Implements IFeatureClass, IDataset, IGeoDataset, ISubtypes

        Friend ReadOnly ShpPath As String
        Friend ReadOnly Owner As FolderWorkspace
        Friend FieldList As New Fields
        Friend Features As New List(Of Feature)
        Private m_ShapeType As esriGeometryType
        Private m_SR As ISpatialReference
        Private m_NextOID As Integer
        Friend Dirty As Boolean

        Friend Sub New(ByVal owner As FolderWorkspace, ByVal shpPath As String)
            Me.Owner = owner
            Me.ShpPath = shpPath
            Load()
        End Sub

        Friend Sub New(ByVal owner As FolderWorkspace, ByVal shpPath As String, ByVal fields As IFields, ByVal shapeFieldName As String)
            Me.Owner = owner
            Me.ShpPath = shpPath
            FieldList.AddField(New Field With {.Name = "FID", .Type = esriFieldType.esriFieldTypeOID, .Editable = False, .IsNullable = False})
            For i = 0 To fields.FieldCount - 1
                Dim f = fields.Field(i)
                Select Case f.Type
                    Case esriFieldType.esriFieldTypeOID
                    Case esriFieldType.esriFieldTypeGeometry
                        m_ShapeType = f.GeometryDef.GeometryType
                        m_SR = f.GeometryDef.SpatialReference
                        FieldList.AddField(ShapeField())
                    Case Else
                        FieldList.AddField(DirectCast(DirectCast(f, IClone).Clone(), IField))
                End Select
            Next
            Save()
        End Sub

        Private Function ShapeField() As Field
            Dim gd As New GeometryDef
            DirectCast(gd, IGeometryDefEdit).GeometryType = m_ShapeType
            gd.SpatialReference = m_SR
            Return New Field With {.Name = "Shape", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = gd, .IsNullable = False}
        End Function

        Private Shared Function ToEsriType(ByVal t As NetTopologySuite.IO.Esri.ShapeType) As esriGeometryType
            Select Case t
                Case NetTopologySuite.IO.Esri.ShapeType.Point, EsriShape.PointM, EsriShape.PointZM
                    Return esriGeometryType.esriGeometryPoint
                Case NetTopologySuite.IO.Esri.ShapeType.MultiPoint, EsriShape.MultiPointM, EsriShape.MultiPointZM
                    Return esriGeometryType.esriGeometryMultipoint
                Case NetTopologySuite.IO.Esri.ShapeType.PolyLine, EsriShape.PolyLineM, EsriShape.PolyLineZM
                    Return esriGeometryType.esriGeometryPolyline
                Case NetTopologySuite.IO.Esri.ShapeType.Polygon, EsriShape.PolygonM, EsriShape.PolygonZM
                    Return esriGeometryType.esriGeometryPolygon
            End Select
            Return esriGeometryType.esriGeometryNull
        End Function

        Private Shared Function ToShapeType(ByVal t As esriGeometryType) As NetTopologySuite.IO.Esri.ShapeType
            Select Case t
                Case esriGeometryType.esriGeometryPoint
                    Return NetTopologySuite.IO.Esri.ShapeType.Point
                Case esriGeometryType.esriGeometryMultipoint
                    Return NetTopologySuite.IO.Esri.ShapeType.MultiPoint
                Case esriGeometryType.esriGeometryPolygon
                    Return NetTopologySuite.IO.Esri.ShapeType.Polygon
            End Select
            Return NetTopologySuite.IO.Esri.ShapeType.PolyLine
        End Function

        Friend Sub Load()
            FieldList = New Fields
            Features = New List(Of Feature)
            FieldList.AddField(New Field With {.Name = "FID", .Type = esriFieldType.esriFieldTypeOID, .Editable = False, .IsNullable = False})
            Using reader = Shapefile.OpenRead(ShpPath)
                m_ShapeType = ToEsriType(reader.ShapeType)
                Dim prj = IO.Path.ChangeExtension(ShpPath, ".prj")
                m_SR = SpatialReferences.FromWkt(If(IO.File.Exists(prj), IO.File.ReadAllText(prj), ""))
                FieldList.AddField(ShapeField())
                For Each df As DbfField In reader.Fields
                    Dim f As New Field With {.Name = df.Name, .Length = df.Length, .Scale = df.NumericScale}
                    Select Case True
                        Case TypeOf df Is DbfCharacterField
                            f.Type = esriFieldType.esriFieldTypeString
                        Case TypeOf df Is DbfNumericInt32Field
                            f.Type = esriFieldType.esriFieldTypeInteger
                        Case TypeOf df Is DbfDateField
                            f.Type = esriFieldType.esriFieldTypeDate
                        Case TypeOf df Is DbfLogicalField
                            f.Type = esriFieldType.esriFieldTypeSmallInteger
                        Case Else
                            f.Type = esriFieldType.esriFieldTypeDouble
                    End Select
                    FieldList.AddField(f)
                Next
                Dim oid = 0
                While reader.Read()
                    Dim feat As New Feature(Me, oid)
                    If reader.Geometry IsNot Nothing AndAlso Not reader.Geometry.IsEmpty Then
                        Dim g = NtsConvert.FromNts(reader.Geometry, m_SR)
                        feat.Shape = g
                    End If
                    For i = 0 To reader.Fields.Count - 1
                        Dim v = reader.Fields(i).Value
                        If TypeOf v Is Boolean Then v = If(CBool(v), 1S, 0S)
                        feat.Values(i + 2) = If(v, DBNull.Value)
                    Next
                    Features.Add(feat)
                    oid += 1
                End While
                m_NextOID = oid
            End Using
            Dirty = False
        End Sub

        ''' <summary>Writes the whole class back to its shapefile (and .prj).</summary>
        Friend Sub Save()
            Dim dbfFields As New List(Of DbfField)
            Dim index As New List(Of Integer)
            For i = 0 To FieldList.FieldCount - 1
                Dim f = FieldList.Field(i)
                Dim df As DbfField = Nothing
                Select Case f.Type
                    Case esriFieldType.esriFieldTypeString, esriFieldType.esriFieldTypeGUID, esriFieldType.esriFieldTypeGlobalID
                        df = New DbfCharacterField(f.Name, If(f.Length > 0, Math.Min(f.Length, 254), 50))
                    Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger
                        df = New DbfNumericInt32Field(f.Name)
                    Case esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble
                        df = New DbfNumericDoubleField(f.Name)
                    Case esriFieldType.esriFieldTypeDate
                        df = New DbfDateField(f.Name)
                End Select
                If df IsNot Nothing Then
                    dbfFields.Add(df)
                    index.Add(i)
                End If
            Next
            Dim options As New Shapefiles.Writers.ShapefileWriterOptions(ToShapeType(m_ShapeType), dbfFields.ToArray())
            Dim wkt = SpatialReferences.ToWkt(m_SR)
            If wkt <> "" Then options.Projection = wkt
            Using writer = Shapefile.OpenWrite(ShpPath, options)
                For Each feat In Features
                    ' Features with no shape are not written here, so they are gone once the file
                    ' is read back. ArcObjects keeps such rows in a shapefile with a null shape.
                    If feat.Shape Is Nothing Then Continue For
                    writer.Geometry = NtsConvert.ToNts(feat.Shape)
                    For k = 0 To dbfFields.Count - 1
                        Dim v = feat.Values(index(k))
                        Dim df = writer.Fields(k)
                        If v Is Nothing OrElse IsDBNull(v) OrElse (TypeOf v Is String AndAlso CStr(v) = "" AndAlso Not TypeOf df Is DbfCharacterField) Then
                            df.Value = Nothing
                        ElseIf TypeOf df Is DbfCharacterField Then
                            df.Value = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                        ElseIf TypeOf df Is DbfNumericInt32Field Then
                            df.Value = Convert.ToInt32(v, Globalization.CultureInfo.InvariantCulture)
                        ElseIf TypeOf df Is DbfNumericDoubleField Then
                            df.Value = Convert.ToDouble(v, Globalization.CultureInfo.InvariantCulture)
                        Else
                            df.Value = Convert.ToDateTime(v, Globalization.CultureInfo.InvariantCulture)
                        End If
                    Next
                    writer.Write()
                Next
            End Using
            Dirty = False
        End Sub

        Friend Sub StoreFeature(ByVal feat As Feature)
            Dim i = Features.FindIndex(Function(f) f.OID = feat.OID)
            If i < 0 Then Features.Add(feat) Else Features(i) = feat
            Dirty = True
            If Not Owner.Editing Then Save()
        End Sub

        Friend ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
            Get
                Return m_SR
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
            Get
                Dim e As New Envelope
                Dim shapes = Features.Where(Function(f) f.Shape IsNot Nothing).Select(Function(f) f.Shape.Envelope).ToList()
                If shapes.Count > 0 Then e.PutCoords(shapes.Min(Function(s) s.XMin), shapes.Min(Function(s) s.YMin), shapes.Max(Function(s) s.XMax), shapes.Max(Function(s) s.YMax))
                e.SpatialReference = m_SR
                Return e
            End Get
        End Property

        Public ReadOnly Property Fields As IFields Implements IClass.Fields
            Get
                Return FieldList
            End Get
        End Property

        Public Function FindField(ByVal name As String) As Integer Implements IClass.FindField
            Return FieldList.FindField(name)
        End Function

        ''' <summary>Adds a column to the table (and to the file at once).</summary>
        Public Sub AddField(ByVal field As IField) Implements IClass.AddField
            If FieldList.FindField(field.Name) >= 0 Then Throw New ArgumentException("Field already exists: " & field.Name)
            FieldList.AddField(DirectCast(DirectCast(field, IClone).Clone(), IField))
            For Each feat In Features
                ReDim Preserve feat.Values(FieldList.FieldCount - 1)
                feat.Values(FieldList.FieldCount - 1) = If(field.DefaultValue, DBNull.Value)
            Next
            Save()
        End Sub

        Public ReadOnly Property AliasName As String Implements IObjectClass.AliasName
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
            Get
                Return m_ShapeType
            End Get
        End Property

        Public ReadOnly Property FeatureType As esriFeatureType Implements IFeatureClass.FeatureType
            Get
                Return esriFeatureType.esriFTSimple
            End Get
        End Property

        ''' <summary>The features that pass the filter's where clause (SQL as ArcMap sends it) and spatial relation.</summary>
        Friend Function Select_(ByVal filter As IQueryFilter, Optional ByVal within As IEnumerable(Of Feature) = Nothing) As List(Of Feature)
            Dim items = If(within, Features).ToList()
            If filter Is Nothing Then Return items
            If Not String.IsNullOrWhiteSpace(filter.WhereClause) Then
                Dim table As New DataTable With {.Locale = Globalization.CultureInfo.InvariantCulture}
                For i = 0 To FieldList.FieldCount - 1
                    Dim f = FieldList.Field(i)
                    Dim t As Type = GetType(String)
                    Select Case f.Type
                        Case esriFieldType.esriFieldTypeGeometry
                            Continue For
                        Case esriFieldType.esriFieldTypeOID, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeSmallInteger
                            t = GetType(Integer)
                        Case esriFieldType.esriFieldTypeDouble, esriFieldType.esriFieldTypeSingle
                            t = GetType(Double)
                        Case esriFieldType.esriFieldTypeDate
                            t = GetType(Date)
                    End Select
                    table.Columns.Add(f.Name, t)
                Next
                table.Columns.Add("__index", GetType(Integer))
                For k = 0 To items.Count - 1
                    Dim row = table.NewRow()
                    For Each c As DataColumn In table.Columns
                        If c.ColumnName = "__index" Then
                            row(c) = k
                        Else
                            Dim v = items(k).Value(FieldList.FindField(c.ColumnName))
                            row(c) = If(v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "" AndAlso c.DataType IsNot GetType(String)), DBNull.Value, v)
                        End If
                    Next
                    table.Rows.Add(row)
                Next
                ' This stub evaluates the where clause with DataTable.Select, after turning
                ' double-quoted field names into bracketed ones. So only what that expression
                ' syntax accepts will work. ArcObjects passes the clause to the data source's own
                ' SQL.
                Dim where = Text.RegularExpressions.Regex.Replace(filter.WhereClause, """([^""]+)""", "[$1]")
                items = table.Select(where).Select(Function(r) items(CInt(r("__index")))).ToList()
            End If
            Dim sf = TryCast(filter, ISpatialFilter)
            If sf IsNot Nothing AndAlso sf.Geometry IsNot Nothing Then
                Dim g = DirectCast(DirectCast(sf.Geometry, IClone).Clone(), IGeometry)
                If g.SpatialReference IsNot Nothing Then g.Project(m_SR)
                Dim ng = NtsConvert.ToNts(g)
                items = items.Where(Function(f)
                                        If f.Shape Is Nothing Then Return False
                                        Dim s = NtsConvert.ToNts(f.Shape)
                                        Select Case sf.SpatialRel
                                            Case esriSpatialRelEnum.esriSpatialRelTouches
                                                Return s.Touches(ng)
                                            Case esriSpatialRelEnum.esriSpatialRelEnvelopeIntersects
                                                Return s.EnvelopeInternal.Intersects(ng.EnvelopeInternal)
                                            Case esriSpatialRelEnum.esriSpatialRelWithin
                                                Return s.Within(ng)
                                            Case esriSpatialRelEnum.esriSpatialRelContains
                                                Return s.Contains(ng)
                                            ' Only touches, envelope-intersects, within and
                                            ' contains get their own test here. Every other
                                            ' relation, such as crosses or overlaps, is treated as
                                            ' a plain intersect. ArcObjects evaluates each
                                            ' relation by its own rule.
                                            Case Else
                                                Return s.Intersects(ng)
                                        End Select
                                    End Function).ToList()
            End If
            Return items
        End Function

        Public Function FeatureCount(ByVal filter As IQueryFilter) As Integer Implements IFeatureClass.FeatureCount
            Return Select_(filter).Count
        End Function

        ''' <summary>
        ''' The recycling argument is ignored, and each NextFeature hands out a fresh copy. In
        ''' ArcObjects a recycling cursor reuses one row object for every fetch, so a feature kept
        ''' past the next call changes there but not here.
        ''' </summary>
        Public Function Search(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New FeatureCursor(Select_(filter))
        End Function

        Public Function Update(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Update
            Return New FeatureCursor(Select_(filter))
        End Function

        Public Function CreateFeature() As IFeature Implements IFeatureClass.CreateFeature
            m_NextOID = Math.Max(m_NextOID, Features.Count)
            m_NextOID += 1
            Return New Feature(Me, m_NextOID - 1)
        End Function

        Public ReadOnly Property Name As String Implements IDataset.Name
            Get
                Return IO.Path.GetFileNameWithoutExtension(ShpPath)
            End Get
        End Property

        Public ReadOnly Property Category As String Implements IDataset.Category
            Get
                Return Owner.Kind & " Feature Class"
            End Get
        End Property

        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return Owner
            End Get
        End Property

        Public ReadOnly Property FullName As IName Implements IDataset.FullName
            Get
                Return New FeatureClassName(Owner, Name)
            End Get
        End Property

        Public ReadOnly Property HasSubtype As Boolean Implements ISubtypes.HasSubtype
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property SubtypeFieldName As String Implements ISubtypes.SubtypeFieldName
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property SubtypeName(ByVal subtypeCode As Integer) As String Implements ISubtypes.SubtypeName
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Class WorkspaceName
        Implements IWorkspaceName, IName
        Friend ReadOnly Workspace As FolderWorkspace
        Friend Sub New(ByVal ws As FolderWorkspace)
            Workspace = ws
        End Sub
        Public ReadOnly Property PathName As String Implements IWorkspaceName.PathName
            Get
                Return Workspace.PathName
            End Get
        End Property
        Public Function Open() As Object Implements IName.Open
            Return Workspace
        End Function
    End Class

    Public Class FeatureClassName
        Implements IFeatureClassName, IName
        Private ReadOnly m_WS As FolderWorkspace, m_Name As String
        Friend Sub New(ByVal ws As FolderWorkspace, ByVal name As String)
            m_WS = ws
            m_Name = name
        End Sub
        Public ReadOnly Property Name As String Implements IDatasetName.Name
            Get
                Return m_Name
            End Get
        End Property
        Public ReadOnly Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName
            Get
                Return New WorkspaceName(m_WS)
            End Get
        End Property
        Public Function Open() As Object Implements IName.Open
            Return m_WS.OpenFeatureClass(m_Name)
        End Function
    End Class

    ''' <summary>A folder of shapefiles (Kind "Shapefile"); a .mdb or .gdb geodatabase is such a folder here too.</summary>
    Public Class FolderWorkspace
        Implements IWorkspace2, IFeatureWorkspace, IWorkspaceEdit, IDataset

        Private Shared ReadOnly s_Open As New Dictionary(Of String, FolderWorkspace)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_Path As String
        Friend ReadOnly Kind As String
        Private ReadOnly m_Classes As New Dictionary(Of String, ShapefileFeatureClass)(StringComparer.OrdinalIgnoreCase)
        Friend Editing As Boolean

        Private Sub New(ByVal path As String, ByVal kind As String)
            m_Path = path
            Me.Kind = kind
        End Sub

        ''' <summary>The one workspace object of a folder (so every layer of a file shares its feature class).</summary>
        Public Shared Function Open(ByVal path As String, ByVal kind As String) As FolderWorkspace
            path = IO.Path.GetFullPath(path).TrimEnd(IO.Path.DirectorySeparatorChar)
            If Not IO.Directory.Exists(path) Then Throw New IO.DirectoryNotFoundException(path)
            Dim ws As FolderWorkspace = Nothing
            If Not s_Open.TryGetValue(path, ws) Then
                ws = New FolderWorkspace(path, kind)
                s_Open(path) = ws
            End If
            Return ws
        End Function

        Public ReadOnly Property PathName As String Implements IWorkspace.PathName
            Get
                Return m_Path
            End Get
        End Property

        ''' <summary>
        ''' The dataset type is ignored and only a .shp file of that name is looked for. ArcObjects
        ''' checks for a dataset of the given type.
        ''' </summary>
        Public ReadOnly Property NameExists(ByVal type As esriDatasetType, ByVal name As String) As Boolean Implements IWorkspace2.NameExists
            Get
                Return IO.File.Exists(IO.Path.Combine(m_Path, name & ".shp"))
            End Get
        End Property

        Public Function OpenFeatureClass(ByVal name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            If name.EndsWith(".shp", StringComparison.OrdinalIgnoreCase) Then name = name.Substring(0, name.Length - 4)
            Dim fc As ShapefileFeatureClass = Nothing
            If Not m_Classes.TryGetValue(name, fc) Then
                Dim p = IO.Path.Combine(m_Path, name & ".shp")
                If Not IO.File.Exists(p) Then Throw New IO.FileNotFoundException("No such feature class", p)
                fc = New ShapefileFeatureClass(Me, p)
                m_Classes(name) = fc
            End If
            Return fc
        End Function

        Public Function CreateFeatureClass(ByVal name As String, ByVal fields As IFields, ByVal CLSID As UID, ByVal EXTCLSID As UID, ByVal featureType As esriFeatureType, ByVal shapeFieldName As String, ByVal configKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
            Dim fc As New ShapefileFeatureClass(Me, IO.Path.Combine(m_Path, name & ".shp"), fields, shapeFieldName)
            m_Classes(name) = fc
            Return fc
        End Function

        ''' <summary>
        ''' Only sets the flag that defers writing to StopEditing. withUndoRedo is ignored, so no
        ''' edit can be undone, unlike an ArcObjects edit session started with undo/redo.
        ''' </summary>
        Public Sub StartEditing(ByVal withUndoRedo As Boolean) Implements IWorkspaceEdit.StartEditing
            Editing = True
        End Sub

        ''' <summary>
        ''' This call and StopEditOperation do nothing in this stub. In ArcObjects they bracket a
        ''' group of edits as one operation that can be undone or aborted.
        ''' </summary>
        Public Sub StartEditOperation() Implements IWorkspaceEdit.StartEditOperation
        End Sub

        Public Sub StopEditOperation() Implements IWorkspaceEdit.StopEditOperation
        End Sub

        ''' <summary>Saves the edited classes to their files, or reads them back from the files.</summary>
        Public Sub StopEditing(ByVal saveEdits As Boolean) Implements IWorkspaceEdit.StopEditing
            Editing = False
            For Each fc In m_Classes.Values
                If fc.Dirty Then
                    If saveEdits Then fc.Save() Else fc.Load()
                End If
            Next
        End Sub

        Public ReadOnly Property Name As String Implements IDataset.Name
            Get
                Return IO.Path.GetFileName(m_Path)
            End Get
        End Property

        Public ReadOnly Property Category As String Implements IDataset.Category
            Get
                Return Kind
            End Get
        End Property

        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property FullName As IName Implements IDataset.FullName
            Get
                Return New WorkspaceName(Me)
            End Get
        End Property
    End Class

    ''' <summary>What the three workspace factories share: open a folder, create one.</summary>
    Public MustInherit Class FolderWorkspaceFactory
        Implements IWorkspaceFactory
        Protected MustOverride ReadOnly Property Kind As String
        Protected Overridable ReadOnly Property Extension As String
            Get
                Return ""
            End Get
        End Property

        Public Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Return FolderWorkspace.Open(fileName, Kind)
        End Function

        Public Function Create(ByVal parentDirectory As String, ByVal name As String, ByVal connectionProperties As IPropertySet, ByVal hWnd As Integer) As IWorkspaceName Implements IWorkspaceFactory.Create
            If Extension <> "" AndAlso Not name.EndsWith(Extension, StringComparison.OrdinalIgnoreCase) Then name &= Extension
            Dim p = IO.Path.Combine(parentDirectory, name)
            IO.Directory.CreateDirectory(p)
            Return New WorkspaceName(FolderWorkspace.Open(p, Kind))
        End Function
    End Class

End Namespace

Namespace DataSourcesFile
    Public Class ShapefileWorkspaceFactory
        Inherits Geodatabase.FolderWorkspaceFactory
        Protected Overrides ReadOnly Property Kind As String
            Get
                Return "Shapefile"
            End Get
        End Property
    End Class
End Namespace

Namespace DataSourcesGDB
    Public Class AccessWorkspaceFactory
        Inherits Geodatabase.FolderWorkspaceFactory
        Protected Overrides ReadOnly Property Kind As String
            Get
                Return "Personal Geodatabase"
            End Get
        End Property
        Protected Overrides ReadOnly Property Extension As String
            Get
                Return ".mdb"
            End Get
        End Property
    End Class

    Public Class FileGDBWorkspaceFactory
        Inherits Geodatabase.FolderWorkspaceFactory
        Protected Overrides ReadOnly Property Kind As String
            Get
                Return "File Geodatabase"
            End Get
        End Property
        Protected Overrides ReadOnly Property Extension As String
            Get
                Return ".gdb"
            End Get
        End Property
    End Class
End Namespace
