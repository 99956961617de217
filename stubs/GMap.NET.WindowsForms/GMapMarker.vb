' Stand-in for GMap.NET.WindowsForms (GMap.NET 1.x): GMapMarker, MarkerTooltipMode, the tooltip (ToolTips.GMapToolTip)
' and the red pin (Markers.GMapMarkerGoogleRed), as 011_GalbeVel calls them (Position, IsVisible, ToolTip.Fill,
' ToolTipMode, ToolTipText, Tag, LocalPosition, Overridable OnRender). Called members only; the pin is drawn, not an image.

Imports GMap.NET

Namespace GMap.NET.WindowsForms

    Public Enum MarkerTooltipMode
        OnMouseOver
        Never
        Always
    End Enum

    ''' <summary>A point item on the map. The control sets LocalPosition (the screen point of Position plus Offset) before OnRender.</summary>
    Public MustInherit Class GMapMarker
        Inherits GMapItem

        Private m_Position As PointLatLng
        Private m_ToolTipText As String

        Public Sub New(ByVal pos As PointLatLng)
            m_Position = pos
            ToolTip = New ToolTips.GMapToolTip(Me)
        End Sub

        Public Property Position As PointLatLng
            Get
                Return m_Position
            End Get
            Set(ByVal value As PointLatLng)
                m_Position = value
                If Overlay IsNot Nothing Then Overlay.Invalidate()
            End Set
        End Property

        ''' <summary>Screen point of the marker's top-left corner in the control (Position's pixel plus Offset).</summary>
        Public Property LocalPosition As Point
        ''' <summary>Shift of the drawn marker from Position's pixel.</summary>
        Public Property Offset As Point
        ''' <summary>Size of the clickable area that starts at LocalPosition.</summary>
        Public Property Size As Size

        Public ReadOnly Property LocalArea As Rectangle
            Get
                Return New Rectangle(LocalPosition, Size)
            End Get
        End Property

        Public Property IsMouseOver As Boolean
        Public Property ToolTip As ToolTips.GMapToolTip
        Public Property ToolTipMode As MarkerTooltipMode = MarkerTooltipMode.OnMouseOver

        Public Property ToolTipText As String
            Get
                Return m_ToolTipText
            End Get
            Set(ByVal value As String)
                m_ToolTipText = value
                If Overlay IsNot Nothing Then Overlay.Invalidate()
            End Set
        End Property

        ''' <summary>Draws the marker; the base draws nothing.</summary>
        Public Overridable Sub OnRender(ByVal g As Graphics)
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.ToolTips

    ''' <summary>A text box beside its marker.</summary>
    Public Class GMapToolTip
        Public Sub New(ByVal marker As GMapMarker)
            Me.Marker = marker
        End Sub

        Public Property Marker As GMapMarker
        Public Property Offset As Point = New Point(14, -44)
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold, GraphicsUnit.Pixel)
        Public Property Fill As Brush = New SolidBrush(Color.FromArgb(222, Color.AliceBlue))
        Public Property Foreground As Brush = New SolidBrush(Color.Navy)
        Public Property Stroke As Pen = New Pen(Color.FromArgb(140, Color.MidnightBlue), 2)
        Public Property TextPadding As Size = New Size(10, 10)

        ''' <summary>Draws the text in a box at the marker's pixel plus Offset, with a line back to the marker.</summary>
        Public Overridable Sub OnRender(ByVal g As Graphics, ByVal text As String)
            Dim anchor As New Point(Marker.LocalPosition.X - Marker.Offset.X, Marker.LocalPosition.Y - Marker.Offset.Y)
            Dim textSize As SizeF = g.MeasureString(text, Font)
            Dim box As New Rectangle(anchor.X + Offset.X, anchor.Y + Offset.Y,
                                     CInt(textSize.Width) + TextPadding.Width, CInt(textSize.Height) + TextPadding.Height)
            g.DrawLine(Stroke, anchor.X, anchor.Y, box.X, box.Y + box.Height \ 2)
            g.FillRectangle(Fill, box)
            g.DrawRectangle(Stroke, box)
            g.DrawString(text, Font, Foreground, box.X + TextPadding.Width \ 2, box.Y + TextPadding.Height \ 2)
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.Markers

    ''' <summary>A red map pin whose tip stands on Position.</summary>
    Public Class GMapMarkerGoogleRed
        Inherits GMapMarker

        Public Sub New(ByVal p As PointLatLng)
            MyBase.New(p)
            Size = New Size(20, 32)
            Offset = New Point(-10, -32)
        End Sub

        Public Overrides Sub OnRender(ByVal g As Graphics)
            Dim x As Integer = LocalPosition.X
            Dim y As Integer = LocalPosition.Y
            Dim tip As New Point(x + 10, y + 32)
            Dim head As New Rectangle(x, y, 20, 20)
            Using body As New SolidBrush(Color.FromArgb(230, 220, 30, 30)), outline As New Pen(Color.DarkRed, 1)
                g.FillPolygon(body, {New Point(x + 3, y + 15), New Point(x + 17, y + 15), tip})
                g.FillEllipse(body, head)
                g.DrawEllipse(outline, head)
                g.DrawLine(outline, x + 3, y + 15, tip.X, tip.Y)
                g.DrawLine(outline, x + 17, y + 15, tip.X, tip.Y)
                g.FillEllipse(Brushes.DarkRed, x + 7, y + 7, 6, 6)
            End Using
        End Sub
    End Class

End Namespace
