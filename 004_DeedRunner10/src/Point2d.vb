' Mutable X/Y coordinate pair, both 0 when created. Because it is a class, every variable assigned
' from one instance shares it and sees its changes.
Option Explicit On
<System.Runtime.InteropServices.ProgId("Point2d_NET.Point2d")> Public Class Point2d
    Private mvarY As Double
    Private mvarX As Double
    Public Property Y() As Double
        Get
            Y = Me.mvarY
        End Get
        Set(ByVal val As Double)
            Me.mvarY = val
        End Set
    End Property

    Public Property X() As Double
        Get
            X = Me.mvarX
        End Get
        Set(ByVal val As Double)
            Me.mvarX = val
        End Set
    End Property

End Class
