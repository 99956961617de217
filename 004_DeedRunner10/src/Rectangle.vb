' Bounding box stored as minimum and maximum X and Y, exposed under edge names with Y increasing
' upward: rectTop is MaxY and rectBottom is MinY. Setters store values as given, with no check
' that left stays below right or bottom below top.
Option Explicit On
<System.Runtime.InteropServices.ProgId("Rectangle_NET.Rectangle")> Public Class Rectangle
    Private mvarMinX As Double
    Private mvarMinY As Double
    Private mvarMaxX As Double
    Private mvarMaxY As Double
    Public Property rectTop() As Double
        Get
            rectTop = Me.mvarMaxY
        End Get
        Set(ByVal val As Double)
            Me.mvarMaxY = val
        End Set
    End Property

    Public Property rectRight() As Double
        Get
            rectRight = Me.mvarMaxX
        End Get
        Set(ByVal val As Double)
            Me.mvarMaxX = val
        End Set
    End Property

    Public Property rectBottom() As Double
        Get
            rectBottom = Me.mvarMinY
        End Get
        Set(ByVal val As Double)
            Me.mvarMinY = val
        End Set
    End Property

    Public Property rectLeft() As Double
        Get
            rectLeft = Me.mvarMinX
        End Get
        Set(ByVal val As Double)
            Me.mvarMinX = val
        End Set
    End Property

End Class
