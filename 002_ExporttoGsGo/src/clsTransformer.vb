' Projects single points between WGS 1984 geographic coordinates and the spatial reference held in
' the SpatialReference property. Callers must set that property before any transform, either
' directly or from a .prj file path through GetSpatialReferencefromName. TransformfromWGS84 and
' TransformtoWGS84 return nothing and instead write into retX and retY, which the next transform
' call overwrites. ConvertGPSCoordinates returns a new point instead, and the NAD83 and WGS84
' getters build fresh geographic references on each call.
Imports ESRI.ArcGIS.Geometry

Public Class clsTransformer
    Private m_retX As Double
    Private m_retY As Double
    Private m_SpatialReference As ISpatialReference

    Friend ReadOnly Property retX() As Double
        Get
            Return m_retX
        End Get
    End Property

    Friend ReadOnly Property retY() As Double
        Get
            Return m_retY
        End Get
    End Property

    ''' <summary>
    ''' argName is used as the path of a projection file read by
    ''' CreateESRISpatialReferenceFromPRJFile.
    ''' </summary>
    Friend Function GetSpatialReferencefromName(ByVal argName As String) As ISpatialReference
        Dim pSpatRef As ISpatialReference
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pSpatRef = pSpatRefEnv.CreateESRISpatialReferenceFromPRJFile(argName)
        Return pSpatRef
    End Function

    ''' <summary>
    ''' Treats argP as WGS 1984 longitude/latitude, projects it into the stored reference and copies
    ''' X and Y into a new point; argP is changed in place, since its reference is replaced and its
    ''' coordinates become the projected values.
    ''' </summary>
    Friend Function ConvertGPSCoordinates(ByVal argP As Point) As Point
        Dim arrIn() As Double
        Dim pGCS As IGeographicCoordinateSystem
        Dim pSR As ISpatialReference = Nothing
        Dim arrOut() As Double
        Dim pOut As Point
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pOut = New Point
        arrIn = New Double(2) {}
        arrOut = New Double(2) {}
        pGCS = pSpatRefEnv.CreateGeographicCoordinateSystem(esriSRGeoCSType.esriSRGeoCS_WGS1984)
        pSR = pGCS
        argP.SpatialReference = pSR
        Debug.WriteLine(argP.X & ", " & argP.Y)
        ' Project relies on the WGS 1984 reference assigned just above as the source system; the
        ' stored reference is the target.
        argP.Project(m_SpatialReference)
        pOut.X = argP.X
        pOut.Y = argP.Y
        Return pOut
    End Function

    ''' <summary>
    ''' Input X/Y are WGS 1984 longitude/latitude; after projecting into the stored reference, the
    ''' result is left in retX/retY.
    ''' </summary>
    Friend Sub TransformfromWGS84(ByVal argX As Double, ByVal argY As Double, ByVal argAlt As Double)
        Dim pGeom As IGeometry
        Dim pGCS As IGeographicCoordinateSystem
        Dim pSR As ISpatialReference
        Dim pPoint As IPoint
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pGCS = pSpatRefEnv.CreateGeographicCoordinateSystem(esriSRGeoCSType.esriSRGeoCS_WGS1984)
        pSR = pGCS
        pPoint = New Point
        pPoint.X = argX
        pPoint.Y = argY
        ' pGeom and pPoint refer to the same object, so the projected coordinates are read back
        ' through pPoint after Project.
        pGeom = pPoint
        pGeom.SpatialReference = pSR
        pGeom.Project(m_SpatialReference)
        m_retX = pPoint.X
        m_retY = pPoint.Y
    End Sub

    ''' <summary>
    ''' Registers the transformation created from factory code 1580 as the default for both the
    ''' forward and reverse directions, so later projections between its datums pick it up.
    ''' </summary>
    Private Sub SetGeoTrans()
        Dim pGeoTrans As IGeoTransformation
        Dim pGeoTransDefs As IGeoTransformationOperationSet
        Dim pSpatRefFact As ISpatialReferenceFactory2 = New SpatialReferenceEnvironment
        pGeoTransDefs = pSpatRefFact.GeoTransformationDefaults
        pGeoTrans = CType(pSpatRefFact.CreateGeoTransformation(1580), IGeoTransformation)
        pGeoTransDefs.Set(esriTransformDirection.esriTransformForward, pGeoTrans)
        pGeoTransDefs.Set(esriTransformDirection.esriTransformReverse, pGeoTrans)
    End Sub

    Friend Function GetNAD83SpatialReference() As ISpatialReference
        Dim pGCS As IGeographicCoordinateSystem
        Dim pSR As ISpatialReference
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pGCS = pSpatRefEnv.CreateGeographicCoordinateSystem(esriSRGeoCSType.esriSRGeoCS_NAD1983)
        pSR = pGCS
        Return pSR
    End Function

    Friend Function GetWGS84SpatialReference() As ISpatialReference
        Dim pGCS As IGeographicCoordinateSystem
        Dim pSR As ISpatialReference
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pGCS = pSpatRefEnv.CreateGeographicCoordinateSystem(esriSRGeoCSType.esriSRGeoCS_WGS1984)
        pSR = pGCS
        Return pSR
    End Function

    ''' <summary>
    ''' Reverse of TransformfromWGS84: input X/Y are in the stored reference, and the WGS 1984
    ''' longitude/latitude result goes to retX/retY.
    ''' </summary>
    Friend Sub TransformtoWGS84(ByVal argX As Double, ByVal argY As Double, ByVal argAlt As Double)
        Dim pGCS As IGeographicCoordinateSystem
        Dim pSR As ISpatialReference
        Dim pPoint As Point = New Point
        Dim pSpatRefEnv As SpatialReferenceEnvironment = New SpatialReferenceEnvironment
        pGCS = pSpatRefEnv.CreateGeographicCoordinateSystem(esriSRGeoCSType.esriSRGeoCS_WGS1984)
        pSR = pGCS
        pPoint.X = argX
        pPoint.Y = argY
        ' The stored reference is the source system here, so it must already be set before this
        ' call.
        pPoint.SpatialReference = m_SpatialReference
        pPoint.Project(pSR)
        m_retX = pPoint.X
        m_retY = pPoint.Y
    End Sub

    ''' <summary>
    ''' Shared by all transform methods: it is the target for the WGS84-to-local direction and the
    ''' source for TransformtoWGS84.
    ''' </summary>
    Friend Property SpatialReference() As ISpatialReference
        Get
            Return m_SpatialReference
        End Get
        Set(ByVal value As ISpatialReference)
            m_SpatialReference = value
        End Set
    End Property
End Class
