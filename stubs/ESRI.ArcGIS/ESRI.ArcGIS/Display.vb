' Stand-in for ESRI.ArcGIS.Display (ArcObjects): colours, marker and text symbols, the screen display and its
' transformation between map units and the pixels of the host's map control (drawing through System.Drawing).
Imports ESRI.ArcGIS.Geometry

Namespace Display

    Public Enum esriTextHorizontalAlignment
        esriTHALeft = 0
        esriTHACenter = 1
        esriTHARight = 2
    End Enum

    Public Enum esriTextVerticalAlignment
        esriTVATop = 0
        esriTVACenter = 1
        esriTVABaseline = 2
        esriTVABottom = 3
    End Enum

    Public Interface IColor
        ReadOnly Property ToColor As System.Drawing.Color
    End Interface

    Public Class RgbColor
        Implements IColor
        Public Property Red As Integer
        Public Property Green As Integer
        Public Property Blue As Integer
        Public ReadOnly Property ToColor As System.Drawing.Color Implements IColor.ToColor
            Get
                Return System.Drawing.Color.FromArgb(Red, Green, Blue)
            End Get
        End Property
    End Class

    Public Interface ISymbol
    End Interface

    Public Class SimpleMarkerSymbol
        Implements ISymbol
        Public Property Size As Double = 8
        Public Property Color As IColor
    End Class

    Public Class CharacterMarkerSymbol
        Implements ISymbol
        Public Property Font As stdole.IFontDisp
        Public Property Size As Double = 8
        Public Property Color As IColor
        Public Property CharacterIndex As Integer
    End Class

    Public Class TextSymbol
        Implements ISymbol
        Public Property Font As stdole.IFontDisp
        Public Property Size As Double = 8
        Public Property Color As IColor
        Public Property Text As String = ""
        Public Property HorizontalAlignment As esriTextHorizontalAlignment
        Public Property VerticalAlignment As esriTextVerticalAlignment
        Public Property ShadowColor As IColor
        Public Property ShadowXOffset As Double
        Public Property ShadowYOffset As Double
    End Class

    Public Interface IDisplayTransformation
        Property VisibleBounds As IEnvelope
        Function ToMapPoint(ByVal x As Integer, ByVal y As Integer) As IPoint
        Sub FromMapPoint(ByVal mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer)
    End Interface

    Public Interface IDisplay
        ReadOnly Property DisplayTransformation As IDisplayTransformation
        Sub SetSymbol(ByVal sym As ISymbol)
        Sub DrawPoint(ByVal geometry As IGeometry)
        Sub DrawText(ByVal geometry As IGeometry, ByVal text As String)
    End Interface

    Public Interface IScreenDisplay
        Inherits IDisplay
    End Interface

    ''' <summary>Map units to the pixels of a device of Width x Height, the visible bounds fitted and centred.</summary>
    Public Class DisplayTransformation
        Implements IDisplayTransformation
        Private m_Bounds As IEnvelope = New Envelope()
        Public Property Width As Integer = 800
        Public Property Height As Integer = 600
        Public Property SpatialReference As ISpatialReference

        Public Property VisibleBounds As IEnvelope Implements IDisplayTransformation.VisibleBounds
            Get
                Return m_Bounds
            End Get
            Set(ByVal value As IEnvelope)
                m_Bounds = value
            End Set
        End Property

        ''' <summary>Map units per pixel.</summary>
        Public ReadOnly Property Resolution As Double
            Get
                Dim r = Math.Max(m_Bounds.Width / Math.Max(Width, 1), m_Bounds.Height / Math.Max(Height, 1))
                Return If(r > 0, r, 1)
            End Get
        End Property

        Public Function ToMapPoint(ByVal x As Integer, ByVal y As Integer) As IPoint Implements IDisplayTransformation.ToMapPoint
            Dim cx = (m_Bounds.XMin + m_Bounds.XMax) / 2, cy = (m_Bounds.YMin + m_Bounds.YMax) / 2
            Dim p As New Point With {.X = cx + (x - Width / 2) * Resolution, .Y = cy - (y - Height / 2) * Resolution}
            p.SpatialReference = SpatialReference
            Return p
        End Function

        Public Sub FromMapPoint(ByVal mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer) Implements IDisplayTransformation.FromMapPoint
            Dim cx = (m_Bounds.XMin + m_Bounds.XMax) / 2, cy = (m_Bounds.YMin + m_Bounds.YMax) / 2
            x = CInt(Width / 2 + (mapPoint.X - cx) / Resolution)
            y = CInt(Height / 2 - (mapPoint.Y - cy) / Resolution)
        End Sub
    End Class

    ''' <summary>The host's map control surface; Graphics is set by the host while it paints.</summary>
    Public Class ScreenDisplay
        Implements IScreenDisplay
        Private ReadOnly m_Transformation As New DisplayTransformation
        Private m_Symbol As ISymbol
        Public Property Graphics As System.Drawing.Graphics

        Public ReadOnly Property DisplayTransformation As IDisplayTransformation Implements IDisplay.DisplayTransformation
            Get
                Return m_Transformation
            End Get
        End Property

        Public Sub SetSymbol(ByVal sym As ISymbol) Implements IDisplay.SetSymbol
            m_Symbol = sym
        End Sub

        Private Shared Function ColorOf(ByVal c As IColor) As System.Drawing.Color
            Return If(c Is Nothing, System.Drawing.Color.Black, c.ToColor)
        End Function

        Public Sub DrawPoint(ByVal geometry As IGeometry) Implements IDisplay.DrawPoint
            If Graphics Is Nothing Then Exit Sub
            Dim x, y As Integer
            m_Transformation.FromMapPoint(DirectCast(geometry, IPoint), x, y)
            Dim size As Single = 8, color = System.Drawing.Color.Black
            ' Every marker is drawn as a filled circle in the symbol's colour, with a diameter of
            ' the symbol's Size in pixels. ArcObjects draws the marker's own style or font glyph
            ' and measures Size in points.
            If TypeOf m_Symbol Is CharacterMarkerSymbol Then
                size = CSng(DirectCast(m_Symbol, CharacterMarkerSymbol).Size) : color = ColorOf(DirectCast(m_Symbol, CharacterMarkerSymbol).Color)
            ElseIf TypeOf m_Symbol Is SimpleMarkerSymbol Then
                size = CSng(DirectCast(m_Symbol, SimpleMarkerSymbol).Size) : color = ColorOf(DirectCast(m_Symbol, SimpleMarkerSymbol).Color)
            End If
            Using b As New System.Drawing.SolidBrush(color)
                Graphics.FillEllipse(b, x - size / 2, y - size / 2, size, size)
            End Using
        End Sub

        Public Sub DrawText(ByVal geometry As IGeometry, ByVal text As String) Implements IDisplay.DrawText
            If Graphics Is Nothing Then Exit Sub
            Dim x, y As Integer
            m_Transformation.FromMapPoint(DirectCast(geometry, IPoint), x, y)
            Dim ts = TryCast(m_Symbol, TextSymbol)
            ' Text size comes from the font and not from TextSymbol.Size, and the alignment and
            ' shadow properties are ignored. The text starts at the point and is centred on it
            ' vertically, while ArcObjects sizes text by TextSymbol.Size and places it by the
            ' symbol's alignments.
            Using f As New System.Drawing.Font(If(ts?.Font?.Name, "Arial"), CSng(If(ts?.Font IsNot Nothing, ts.Font.Size, 8))),
                  b As New System.Drawing.SolidBrush(ColorOf(ts?.Color))
                Graphics.DrawString(text, f, b, x, y - f.Height / 2.0F)
            End Using
        End Sub
    End Class

End Namespace
