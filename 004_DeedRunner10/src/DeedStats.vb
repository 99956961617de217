' Carries the results of checking one deed: its closure, the error vector as a Point2d, that
' vector's bearing as text, and the area, perimeter and acres. Every property just stores what the
' caller assigns and no value is computed from another, so Area and Acres agree only if the caller
' sets both.
Option Explicit On
<System.Runtime.InteropServices.ProgId("DeedStats_NET.DeedStats")> Public Class DeedStats
    Private mvarClosure As Double
    ''' <summary>
    ''' Nothing until assigned; the getter hands back the same Point2d object, so changing its X or
    ''' Y changes the stored error.
    ''' </summary>
    Private mvarDeedError As Point2d
    Private mvarErrorBearing As String
    Private mvarArea As Double
    Private mvarPerimeter As Double
    Private mvarAcres As Double
    Public Property Acres() As Double
        Get
            Acres = Me.mvarAcres
        End Get
        Set(ByVal val As Double)
            Me.mvarAcres = val
        End Set
    End Property

    Public Property Perimeter() As Double
        Get
            Perimeter = Me.mvarPerimeter
        End Get
        Set(ByVal val As Double)
            Me.mvarPerimeter = val
        End Set
    End Property

    Public Property Area() As Double
        Get
            Area = Me.mvarArea
        End Get
        Set(ByVal val As Double)
            Me.mvarArea = val
        End Set
    End Property

    Public Property ErrorBearing() As String
        Get
            ErrorBearing = Me.mvarErrorBearing
        End Get
        Set(ByVal val As String)
            Me.mvarErrorBearing = val
        End Set
    End Property

    Public Property DeedError() As Point2d
        Get
            DeedError = Me.mvarDeedError
        End Get
        Set(ByVal val As Point2d)
            Me.mvarDeedError = val
        End Set
    End Property

    Public Property Closure() As Double
        Get
            Closure = Me.mvarClosure
        End Get
        Set(ByVal val As Double)
            Me.mvarClosure = val
        End Set
    End Property

End Class
