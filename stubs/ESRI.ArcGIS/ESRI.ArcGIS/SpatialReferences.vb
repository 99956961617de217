' Stand-in for the spatial references of ESRI.ArcGIS.Geometry (ArcObjects): a reference is the ESRI WKT of a .prj file;
' projecting between two of them hands on to ProjNET.
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Namespace Geometry

    Public Enum esriSRGeoCSType
        esriSRGeoCS_NAD1983 = 4269
        esriSRGeoCS_WGS1984 = 4326
    End Enum

    Public Enum esriTransformDirection
        esriTransformForward = 0
        esriTransformReverse = 1
    End Enum

    Public Interface ISpatialReference
        ReadOnly Property Name As String
        ReadOnly Property FactoryCode As Integer
    End Interface

    Public Interface IGeographicCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IProjectedCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IUnknownCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface ISpatialReferenceResolution
        Sub SetDefaultXYResolution()
        Sub SetDefaultZResolution()
        Sub SetDefaultMResolution()
    End Interface

    Public Interface IGeoTransformation
        Inherits ISpatialReference
    End Interface

    Public Interface IGeoTransformationOperationSet
        Sub [Set](ByVal direction As esriTransformDirection, ByVal transformation As IGeoTransformation)
    End Interface

    Public Interface ISpatialReferenceFactory
        Function CreateGeographicCoordinateSystem(ByVal gcsType As Integer) As IGeographicCoordinateSystem
        Function CreateESRISpatialReferenceFromPRJFile(ByVal prjFile As String) As ISpatialReference
    End Interface

    Public Interface ISpatialReferenceFactory2
        Inherits ISpatialReferenceFactory
        ReadOnly Property GeoTransformationDefaults As IGeoTransformationOperationSet
        Function CreateGeoTransformation(ByVal gtType As Integer) As ISpatialReference
    End Interface

    ''' <summary>A coordinate system given by its WKT (as a .prj file holds it); "Unknown" when there is none.</summary>
    Public Class SpatialReference
        Implements ISpatialReference, ISpatialReferenceResolution, esriSystem.IClone

        Private ReadOnly m_Name As String
        Private ReadOnly m_Code As Integer
        Friend ReadOnly Wkt As String
        Private m_CS As CoordinateSystem

        Friend Sub New(ByVal name As String, ByVal code As Integer, ByVal wkt As String)
            m_Name = name
            m_Code = code
            Me.Wkt = wkt
        End Sub

        Public ReadOnly Property Name As String Implements ISpatialReference.Name
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property FactoryCode As Integer Implements ISpatialReference.FactoryCode
            Get
                Return m_Code
            End Get
        End Property

        Friend ReadOnly Property CoordinateSystem As CoordinateSystem
            Get
                If m_CS Is Nothing AndAlso Wkt <> "" Then m_CS = TryCast(New CoordinateSystemFactory().CreateFromWkt(Wkt), CoordinateSystem)
                Return m_CS
            End Get
        End Property

        ''' <summary>
        ''' Empty, as are the Z and M setters below: no resolution is kept here, whereas ArcObjects
        ''' sets the reference's default resolution.
        ''' </summary>
        Public Sub SetDefaultXYResolution() Implements ISpatialReferenceResolution.SetDefaultXYResolution
        End Sub

        Public Sub SetDefaultZResolution() Implements ISpatialReferenceResolution.SetDefaultZResolution
        End Sub

        Public Sub SetDefaultMResolution() Implements ISpatialReferenceResolution.SetDefaultMResolution
        End Sub

        ''' <summary>
        ''' Rebuilds the reference from its WKT. A GeoTransformation, whose WKT is empty, therefore
        ''' clones to an UnknownCoordinateSystem named "Unknown" with code 0, unlike ArcObjects,
        ''' where a clone is of the same class as the object cloned.
        ''' </summary>
        Public Function Clone() As Object Implements esriSystem.IClone.Clone
            Return SpatialReferences.FromWkt(Wkt)
        End Function
    End Class

    Public Class GeographicCoordinateSystem
        Inherits SpatialReference
        Implements IGeographicCoordinateSystem
        Friend Sub New(ByVal name As String, ByVal code As Integer, ByVal wkt As String)
            MyBase.New(name, code, wkt)
        End Sub
    End Class

    Public Class ProjectedCoordinateSystem
        Inherits SpatialReference
        Implements IProjectedCoordinateSystem
        Friend Sub New(ByVal name As String, ByVal code As Integer, ByVal wkt As String)
            MyBase.New(name, code, wkt)
        End Sub
    End Class

    Public Class UnknownCoordinateSystem
        Inherits SpatialReference
        Implements IUnknownCoordinateSystem
        Public Sub New()
            MyBase.New("Unknown", 0, "")
        End Sub
    End Class

    Public Class GeoTransformation
        Inherits SpatialReference
        Implements IGeoTransformation
        Friend Sub New(ByVal code As Integer)
            MyBase.New("GeoTransformation_" & code, code, "")
        End Sub
    End Class

    ''' <summary>Creates references from codes and .prj files; datum transformations are ProjNET's (none set here).</summary>
    Public Class SpatialReferenceEnvironment
        Implements ISpatialReferenceFactory2, IGeoTransformationOperationSet

        Public Function CreateGeographicCoordinateSystem(ByVal gcsType As Integer) As IGeographicCoordinateSystem Implements ISpatialReferenceFactory.CreateGeographicCoordinateSystem
            ' Only NAD 1983 is told apart here. Every other code, including a valid one for
            ' another datum, gives WGS 1984, whereas ArcObjects builds the coordinate system the
            ' code names.
            Return DirectCast(SpatialReferences.FromWkt(SpatialReferences.GeographicWkt(gcsType)), IGeographicCoordinateSystem)
        End Function

        Public Function CreateESRISpatialReferenceFromPRJFile(ByVal prjFile As String) As ISpatialReference Implements ISpatialReferenceFactory.CreateESRISpatialReferenceFromPRJFile
            Return SpatialReferences.FromWkt(IO.File.ReadAllText(prjFile))
        End Function

        Public ReadOnly Property GeoTransformationDefaults As IGeoTransformationOperationSet Implements ISpatialReferenceFactory2.GeoTransformationDefaults
            Get
                Return Me
            End Get
        End Property

        Public Function CreateGeoTransformation(ByVal gtType As Integer) As ISpatialReference Implements ISpatialReferenceFactory2.CreateGeoTransformation
            ' The result holds no parameters or WKT, only a name and the code. In ArcObjects the
            ' factory gives the predefined transformation for that code.
            Return New GeoTransformation(gtType)
        End Function

        ''' <summary>
        ''' Ignored, so a default set here never changes what Transform does. In ArcObjects it sets
        ''' the transformation used by default between two datums in that direction.
        ''' </summary>
        Public Sub [Set](ByVal direction As esriTransformDirection, ByVal transformation As IGeoTransformation) Implements IGeoTransformationOperationSet.Set
        End Sub
    End Class

    Public Module SpatialReferences
        Friend Function GeographicWkt(ByVal code As Integer) As String
            Select Case code
                Case esriSRGeoCSType.esriSRGeoCS_NAD1983
                    Return "GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_1980"",6378137.0,298.257222101]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433],AUTHORITY[""EPSG"",4269]]"
                Case Else
                    Return "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433],AUTHORITY[""EPSG"",4326]]"
            End Select
        End Function

        ''' <summary>The reference a .prj file's text gives (Unknown for empty or unreadable text).</summary>
        Public Function FromWkt(ByVal wkt As String) As ISpatialReference
            wkt = If(wkt, "").Trim()
            If wkt = "" Then Return New UnknownCoordinateSystem()
            Dim m = Text.RegularExpressions.Regex.Match(wkt, "^(PROJCS|GEOGCS)\[""([^""]*)""")
            If Not m.Success Then Return New UnknownCoordinateSystem()
            Dim name = m.Groups(2).Value
            Dim code As Integer = 0
            Dim a = Text.RegularExpressions.Regex.Match(wkt, "AUTHORITY\[""EPSG"",""?(\d+)""?\]\]$")
            If a.Success Then code = CInt(a.Groups(1).Value)
            If code = 0 AndAlso name = "GCS_WGS_1984" Then code = 4326
            If code = 0 AndAlso name = "GCS_North_American_1983" Then code = 4269
            If m.Groups(1).Value = "PROJCS" Then Return New ProjectedCoordinateSystem(name, code, wkt)
            Return New GeographicCoordinateSystem(name, code, wkt)
        End Function

        ''' <summary>The WKT to write into a .prj file (empty for an unknown reference).</summary>
        Public Function ToWkt(ByVal sr As ISpatialReference) As String
            Dim s = TryCast(sr, SpatialReference)
            If s Is Nothing Then Return ""
            Return s.Wkt
        End Function

        ''' <summary>Projects the coordinates in place; False when either reference is unknown (nothing moves).</summary>
        Friend Function Transform(ByVal fromSR As ISpatialReference, ByVal toSR As ISpatialReference, ByVal xs As Double(), ByVal ys As Double()) As Boolean
            Dim a = TryCast(fromSR, SpatialReference), b = TryCast(toSR, SpatialReference)
            If a Is Nothing OrElse b Is Nothing OrElse a.CoordinateSystem Is Nothing OrElse b.CoordinateSystem Is Nothing Then Return False
            If a.Wkt = b.Wkt Then Return True
            Dim t = New CoordinateTransformationFactory().CreateFromCoordinateSystems(a.CoordinateSystem, b.CoordinateSystem)
            For i = 0 To xs.Length - 1
                Dim xy = t.MathTransform.Transform(New Double() {xs(i), ys(i)})
                xs(i) = xy(0) : ys(i) = xy(1)
            Next
            Return True
        End Function
    End Module

End Namespace
