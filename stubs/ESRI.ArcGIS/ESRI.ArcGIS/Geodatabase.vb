' Stand-in for ESRI.ArcGIS.Geodatabase (ArcObjects): fields, filters, cursors, features and feature classes. A feature
' class is a real shapefile (read and written through NetTopologySuite.IO.Esri.Shapefile, Shapefiles.vb); where clauses
' are evaluated by System.Data's expression engine, spatial filters by NetTopologySuite.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem

Namespace Geodatabase

    Public Enum esriFieldType
        esriFieldTypeSmallInteger = 0
        esriFieldTypeInteger = 1
        esriFieldTypeSingle = 2
        esriFieldTypeDouble = 3
        esriFieldTypeString = 4
        esriFieldTypeDate = 5
        esriFieldTypeOID = 6
        esriFieldTypeGeometry = 7
        esriFieldTypeBlob = 8
        esriFieldTypeRaster = 9
        esriFieldTypeGUID = 10
        esriFieldTypeGlobalID = 11
    End Enum

    Public Enum esriSpatialRelEnum
        esriSpatialRelUndefined = 0
        esriSpatialRelIntersects = 1
        esriSpatialRelEnvelopeIntersects = 2
        esriSpatialRelTouches = 4
        esriSpatialRelWithin = 7
        esriSpatialRelContains = 8
    End Enum

    Public Enum esriDomainType
        esriDTRange = 1
        esriDTCodedValue = 2
        esriDTString = 3
    End Enum

    Public Enum esriFieldNameErrorType
        esriNoFieldError = 0
        esriSQLReservedWord = 1
        esriDuplicatedFieldName = 2
        esriInvalidCharacter = 3
        esriInvalidFieldNameLength = 4
    End Enum

    Public Enum esriFeatureType
        esriFTSimple = 1
    End Enum

    Public Enum esriDatasetType
        esriDTFeatureDataset = 4
        esriDTFeatureClass = 5
    End Enum

    Public Interface IDomain
        ReadOnly Property Type As esriDomainType
        ReadOnly Property Name As String
    End Interface

    Public Interface ICodedValueDomain
        ReadOnly Property CodeCount As Integer
        ReadOnly Property Name(ByVal index As Integer) As String
        ReadOnly Property Value(ByVal index As Integer) As Object
    End Interface

    Public Interface IGeometryDef
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property HasZ As Boolean
        ReadOnly Property HasM As Boolean
        ReadOnly Property SpatialReference As ISpatialReference
    End Interface

    Public Interface IGeometryDefEdit
        Property GeometryType As esriGeometryType
        Property HasZ As Boolean
        Property HasM As Boolean
        Property SpatialReference As ISpatialReference
        Property GridCount As Integer
        Property GridSize(ByVal index As Integer) As Double
        Property AvgNumPoints As Integer
    End Interface

    Public Class GeometryDef
        Implements IGeometryDef, IGeometryDefEdit
        Private ReadOnly m_Grids As New List(Of Double)
        Public Property GeometryType As esriGeometryType Implements IGeometryDef.GeometryType, IGeometryDefEdit.GeometryType
        Public Property HasZ As Boolean Implements IGeometryDef.HasZ, IGeometryDefEdit.HasZ
        Public Property HasM As Boolean Implements IGeometryDef.HasM, IGeometryDefEdit.HasM
        Public Property SpatialReference As ISpatialReference Implements IGeometryDef.SpatialReference, IGeometryDefEdit.SpatialReference
        Public Property AvgNumPoints As Integer Implements IGeometryDefEdit.AvgNumPoints

        Public Property GridCount As Integer Implements IGeometryDefEdit.GridCount
            Get
                Return m_Grids.Count
            End Get
            Set(ByVal value As Integer)
                While m_Grids.Count < value
                    m_Grids.Add(0)
                End While
                While m_Grids.Count > value
                    m_Grids.RemoveAt(m_Grids.Count - 1)
                End While
            End Set
        End Property

        Public Property GridSize(ByVal index As Integer) As Double Implements IGeometryDefEdit.GridSize
            Get
                Return m_Grids(index)
            End Get
            Set(ByVal value As Double)
                m_Grids(index) = value
            End Set
        End Property
    End Class

    Public Interface IField
        ReadOnly Property Name As String
        ReadOnly Property AliasName As String
        ReadOnly Property Type As esriFieldType
        ReadOnly Property Length As Integer
        ReadOnly Property Precision As Integer
        ReadOnly Property Scale As Integer
        ReadOnly Property IsNullable As Boolean
        ReadOnly Property Editable As Boolean
        ReadOnly Property Domain As IDomain
        ReadOnly Property GeometryDef As IGeometryDef
        ReadOnly Property DefaultValue As Object
    End Interface

    Public Interface IFieldEdit
        Property Name As String
        Property AliasName As String
        Property Type As esriFieldType
        Property Length As Integer
        Property Precision As Integer
        Property Scale As Integer
        Property IsNullable As Boolean
        Property Required As Boolean
        Property Editable As Boolean
        Property DefaultValue As Object
        Property GeometryDef As IGeometryDef
    End Interface

    Public Class Field
        Implements IField, IFieldEdit, IClone
        Private m_Name As String = "", m_Alias As String = ""
        Public Property Type As esriFieldType Implements IField.Type, IFieldEdit.Type
        Public Property Length As Integer Implements IField.Length, IFieldEdit.Length
        Public Property Precision As Integer Implements IField.Precision, IFieldEdit.Precision
        Public Property Scale As Integer Implements IField.Scale, IFieldEdit.Scale
        Public Property IsNullable As Boolean = True Implements IField.IsNullable, IFieldEdit.IsNullable
        Public Property Required As Boolean Implements IFieldEdit.Required
        Public Property Editable As Boolean = True Implements IField.Editable, IFieldEdit.Editable
        Public Property DefaultValue As Object Implements IField.DefaultValue, IFieldEdit.DefaultValue
        Public Property GeometryDef As IGeometryDef Implements IField.GeometryDef, IFieldEdit.GeometryDef

        Public Property Name As String Implements IField.Name, IFieldEdit.Name
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                If m_Alias = "" OrElse m_Alias = m_Name Then m_Alias = value
                m_Name = value
            End Set
        End Property

        Public Property AliasName As String Implements IField.AliasName, IFieldEdit.AliasName
            Get
                Return m_Alias
            End Get
            Set(ByVal value As String)
                m_Alias = value
            End Set
        End Property

        ''' <summary>Shapefile fields have no domains.</summary>
        Public ReadOnly Property Domain As IDomain Implements IField.Domain
            Get
                Return Nothing
            End Get
        End Property

        Public Function Clone() As Object Implements IClone.Clone
            Return MemberwiseClone()
        End Function
    End Class

    Public Interface IFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(ByVal index As Integer) As IField
        Function FindField(ByVal name As String) As Integer
        Function FindFieldByAliasName(ByVal name As String) As Integer
    End Interface

    Public Interface IFieldsEdit
        Property FieldCount As Integer
        Property Field(ByVal index As Integer) As IField
        Sub AddField(ByVal field As IField)
    End Interface

    Public Class Fields
        Implements IFields, IFieldsEdit, IClone
        Friend ReadOnly Items As New List(Of IField)

        Public Property FieldCount As Integer Implements IFields.FieldCount, IFieldsEdit.FieldCount
            Get
                Return Items.Count
            End Get
            Set(ByVal value As Integer)
                While Items.Count < value
                    Items.Add(Nothing)
                End While
                While Items.Count > value
                    Items.RemoveAt(Items.Count - 1)
                End While
            End Set
        End Property

        Public Property Field(ByVal index As Integer) As IField Implements IFields.Field, IFieldsEdit.Field
            Get
                Return Items(index)
            End Get
            Set(ByVal value As IField)
                Items(index) = value
            End Set
        End Property

        Public Sub AddField(ByVal field As IField) Implements IFieldsEdit.AddField
            Items.Add(field)
        End Sub

        Public Function FindField(ByVal name As String) As Integer Implements IFields.FindField
            Return Items.FindIndex(Function(f) f IsNot Nothing AndAlso String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function FindFieldByAliasName(ByVal name As String) As Integer Implements IFields.FindFieldByAliasName
            Return Items.FindIndex(Function(f) f IsNot Nothing AndAlso String.Equals(f.AliasName, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Clone() As Object Implements IClone.Clone
            Dim c As New Fields
            c.Items.AddRange(Items.Select(Function(f) DirectCast(DirectCast(f, IClone).Clone(), IField)))
            Return c
        End Function
    End Class

    Public Interface IQueryFilter
        Property WhereClause As String
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property SpatialRel As esriSpatialRelEnum
    End Interface

    Public Class QueryFilter
        Implements IQueryFilter
        Public Property WhereClause As String = "" Implements IQueryFilter.WhereClause
    End Class

    Public Class QueryFilterClass
        Inherits QueryFilter
    End Class

    Public Class SpatialFilter
        Inherits QueryFilter
        Implements ISpatialFilter
        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
        Public Property SpatialRel As esriSpatialRelEnum = esriSpatialRelEnum.esriSpatialRelIntersects Implements ISpatialFilter.SpatialRel
    End Class

    Public Class SpatialFilterClass
        Inherits SpatialFilter
    End Class

    Public Interface IRow
        Property Value(ByVal index As Integer) As Object
        ReadOnly Property Fields As IFields
        ReadOnly Property OID As Integer
        Sub Store()
    End Interface

    Public Interface IClass
        ReadOnly Property Fields As IFields
        Function FindField(ByVal name As String) As Integer
        Sub AddField(ByVal field As IField)
    End Interface

    Public Interface IObjectClass
        Inherits IClass
        ReadOnly Property AliasName As String
    End Interface

    Public Interface IObject
        Inherits IRow
        ReadOnly Property [Class] As IObjectClass
    End Interface

    Public Interface IFeature
        Inherits IObject
        Property Shape As IGeometry
    End Interface

    Public Interface ICursor
        Function NextRow() As IRow
    End Interface

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
        Sub UpdateFeature(ByVal feature As IFeature)
    End Interface

    Public Interface IFeatureClass
        Inherits IObjectClass
        ReadOnly Property ShapeType As esriGeometryType
        ReadOnly Property FeatureType As esriFeatureType
        Function FeatureCount(ByVal filter As IQueryFilter) As Integer
        Function Search(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
        Function Update(ByVal filter As IQueryFilter, ByVal recycling As Boolean) As IFeatureCursor
        Function CreateFeature() As IFeature
    End Interface

    Public Interface ISubtypes
        ReadOnly Property HasSubtype As Boolean
        ReadOnly Property SubtypeFieldName As String
        ReadOnly Property SubtypeName(ByVal subtypeCode As Integer) As String
    End Interface

    Public Interface IName
        Function Open() As Object
    End Interface

    Public Interface IWorkspaceName
        ReadOnly Property PathName As String
    End Interface

    Public Interface IDatasetName
        ReadOnly Property Name As String
        ReadOnly Property WorkspaceName As IWorkspaceName
    End Interface

    Public Interface IFeatureClassName
        Inherits IDatasetName
    End Interface

    Public Interface IDataset
        ReadOnly Property Name As String
        ReadOnly Property Category As String
        ReadOnly Property Workspace As IWorkspace
        ReadOnly Property FullName As IName
    End Interface

    Public Interface IGeoDataset
        ReadOnly Property SpatialReference As ISpatialReference
        ReadOnly Property Extent As IEnvelope
    End Interface

    Public Interface IWorkspace
        ReadOnly Property PathName As String
    End Interface

    Public Interface IWorkspace2
        Inherits IWorkspace
        ReadOnly Property NameExists(ByVal type As esriDatasetType, ByVal name As String) As Boolean
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(ByVal name As String) As IFeatureClass
        Function CreateFeatureClass(ByVal name As String, ByVal fields As IFields, ByVal CLSID As UID, ByVal EXTCLSID As UID, ByVal featureType As esriFeatureType, ByVal shapeFieldName As String, ByVal configKeyword As String) As IFeatureClass
    End Interface

    Public Interface IFeatureDataset
        Function CreateFeatureClass(ByVal name As String, ByVal fields As IFields, ByVal CLSID As UID, ByVal EXTCLSID As UID, ByVal featureType As esriFeatureType, ByVal shapeFieldName As String, ByVal configKeyword As String) As IFeatureClass
    End Interface

    Public Interface IWorkspaceEdit
        Sub StartEditing(ByVal withUndoRedo As Boolean)
        Sub StartEditOperation()
        Sub StopEditOperation()
        Sub StopEditing(ByVal saveEdits As Boolean)
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace
        Function Create(ByVal parentDirectory As String, ByVal name As String, ByVal connectionProperties As IPropertySet, ByVal hWnd As Integer) As IWorkspaceName
    End Interface

    Public Interface IObjectClassDescription
        ReadOnly Property RequiredFields As IFields
    End Interface

    ''' <summary>The fields every feature class needs: its object ID and its shape.</summary>
    Public Class FeatureClassDescription
        Implements IObjectClassDescription
        Public ReadOnly Property RequiredFields As IFields Implements IObjectClassDescription.RequiredFields
            Get
                Dim f As New Fields
                f.AddField(New Field With {.Name = "OBJECTID", .Type = esriFieldType.esriFieldTypeOID, .Editable = False, .IsNullable = False})
                Dim gd As New GeometryDef
                DirectCast(gd, IGeometryDefEdit).GeometryType = esriGeometryType.esriGeometryPolygon
                gd.SpatialReference = New UnknownCoordinateSystem()
                f.AddField(New Field With {.Name = "Shape", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = gd})
                Return f
            End Get
        End Property
    End Class

    Public Interface IFieldError
        ReadOnly Property FieldError As esriFieldNameErrorType
        ReadOnly Property FieldIndex As Integer
    End Interface

    Public Interface IEnumFieldError
        Function [Next]() As IFieldError
        Sub Reset()
    End Interface

    Public Interface IFieldChecker
        Property InputWorkspace As IWorkspace
        Property ValidateWorkspace As IWorkspace
        Sub Validate(ByVal fields As IFields, ByRef [error] As IEnumFieldError, ByRef fixedFields As IFields)
    End Interface

    ''' <summary>Checks field names against what a dBASE table (shapefile) takes: 10 characters, letters, digits and
    ''' underscores, no duplicates; gives fixed copies of the fields and the errors found.</summary>
    Public Class FieldChecker
        Implements IFieldChecker

        Private Class FieldErrorItem
            Implements IFieldError
            Public Property FieldError As esriFieldNameErrorType Implements IFieldError.FieldError
            Public Property FieldIndex As Integer Implements IFieldError.FieldIndex
        End Class

        Private Class FieldErrors
            Implements IEnumFieldError
            Friend Items As New List(Of IFieldError)
            Private m_Pos As Integer
            Public Function [Next]() As IFieldError Implements IEnumFieldError.Next
                If m_Pos >= Items.Count Then Return Nothing
                m_Pos += 1
                Return Items(m_Pos - 1)
            End Function
            Public Sub Reset() Implements IEnumFieldError.Reset
                m_Pos = 0
            End Sub
        End Class

        ''' <summary>
        ''' InputWorkspace and ValidateWorkspace are stored but never read, so Validate always
        ''' applies the fixed shapefile rules and short reserved-word list below. In ArcObjects, the
        ''' field checker takes its naming rules, reserved words included, from the
        ''' ValidateWorkspace.
        ''' </summary>
        Public Property InputWorkspace As IWorkspace Implements IFieldChecker.InputWorkspace
        Public Property ValidateWorkspace As IWorkspace Implements IFieldChecker.ValidateWorkspace

        Private Shared ReadOnly s_Reserved As String() = {"SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "ORDER", "BY", "GROUP", "TABLE", "DATE", "VALUES", "INSERT", "UPDATE", "DELETE"}

        Public Sub Validate(ByVal fields As IFields, ByRef [error] As IEnumFieldError, ByRef fixedFields As IFields) Implements IFieldChecker.Validate
            Dim errs As New FieldErrors
            Dim fixedList As New Fields
            Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To fields.FieldCount - 1
                Dim f = DirectCast(DirectCast(fields.Field(i), IClone).Clone(), Field)
                Dim name = f.Name
                Dim kind = esriFieldNameErrorType.esriNoFieldError
                If Text.RegularExpressions.Regex.IsMatch(name, "[^A-Za-z0-9_]") OrElse (name <> "" AndAlso Char.IsDigit(name(0))) Then
                    kind = esriFieldNameErrorType.esriInvalidCharacter
                    name = Text.RegularExpressions.Regex.Replace(name, "[^A-Za-z0-9_]", "_")
                    If Char.IsDigit(name(0)) Then name = "F" & name
                End If
                If s_Reserved.Contains(name.ToUpperInvariant()) Then
                    kind = esriFieldNameErrorType.esriSQLReservedWord
                    name &= "_"
                End If
                If name.Length > 10 AndAlso f.Type <> esriFieldType.esriFieldTypeGeometry AndAlso f.Type <> esriFieldType.esriFieldTypeOID Then
                    kind = esriFieldNameErrorType.esriInvalidFieldNameLength
                    name = name.Substring(0, 10)
                End If
                Dim n = 1
                Dim baseName = name
                While used.Contains(name)
                    kind = esriFieldNameErrorType.esriDuplicatedFieldName
                    Dim suffix = "_" & n
                    name = If(baseName.Length + suffix.Length > 10, baseName.Substring(0, 10 - suffix.Length), baseName) & suffix
                    n += 1
                End While
                used.Add(name)
                If kind <> esriFieldNameErrorType.esriNoFieldError Then errs.Items.Add(New FieldErrorItem With {.FieldError = kind, .FieldIndex = i})
                f.Name = name
                fixedList.AddField(f)
            Next
            [error] = If(errs.Items.Count = 0, Nothing, errs)
            fixedFields = fixedList
        End Sub
    End Class

    Public Interface IDataStatistics
        Property Field As String
        WriteOnly Property Cursor As ICursor
        ReadOnly Property Statistics As IStatisticsResults
    End Interface

    ''' <summary>Statistics of one numeric field over the rows of a cursor.</summary>
    Public Class DataStatisticsClass
        Implements IDataStatistics
        Private m_Cursor As ICursor
        Public Property Field As String Implements IDataStatistics.Field
        Public WriteOnly Property Cursor As ICursor Implements IDataStatistics.Cursor
            Set(ByVal value As ICursor)
                m_Cursor = value
            End Set
        End Property
        Public ReadOnly Property Statistics As IStatisticsResults Implements IDataStatistics.Statistics
            Get
                Dim values As New List(Of Double)
                Dim r = m_Cursor.NextRow()
                While r IsNot Nothing
                    Dim v = r.Value(r.Fields.FindField(Field))
                    Dim d As Double
                    If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Double.TryParse(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then values.Add(d)
                    r = m_Cursor.NextRow()
                End While
                Return New StatisticsResults(values)
            End Get
        End Property
    End Class

    Public Interface IRaster
    End Interface

End Namespace
