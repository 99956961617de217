' Stand-in for GMap.NET.Core (GMap.NET 1.x): the map providers 008_NorvoTor and 011_GalbeVel name (GMapProvider,
' OpenStreetMapProvider.Instance, OpenStreetOsmProvider.Instance). No tile is downloaded: a provider gives no tile
' images unless a derived provider overrides GetTileImage (for example one that reads tiles from a local folder).

Namespace GMap.NET.MapProviders

    Public MustInherit Class GMapProvider
        Private m_Copyright As String = ""

        ''' <summary>The provider's name.</summary>
        Public Overridable ReadOnly Property Name As String
            Get
                Return [GetType]().Name
            End Get
        End Property

        ''' <summary>The attribution text the map control writes in its bottom-left corner.</summary>
        Public Overridable Property Copyright As String
            Get
                Return m_Copyright
            End Get
            Set(ByVal value As String)
                m_Copyright = value
            End Set
        End Property

        Public Overridable ReadOnly Property Projection As PureProjection
            Get
                Return Projections.MercatorProjection.Instance
            End Get
        End Property

        ''' <summary>The image of tile pos at a zoom level, or Nothing for an empty tile (the base provider has none).</summary>
        Public Overridable Function GetTileImage(ByVal pos As GPoint, ByVal zoom As Integer) As System.Drawing.Image
            Return Nothing
        End Function
    End Class

    Public Class OpenStreetMapProvider
        Inherits GMapProvider

        Public Shared ReadOnly Instance As New OpenStreetMapProvider()

        Protected Sub New()
            Copyright = "(c) OpenStreetMap contributors"
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "OpenStreetMap"
            End Get
        End Property
    End Class

    Public Class OpenStreetOsmProvider
        Inherits OpenStreetMapProvider

        Public Shared Shadows ReadOnly Instance As New OpenStreetOsmProvider()

        Protected Sub New()
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "OpenStreetOsm"
            End Get
        End Property
    End Class

End Namespace
