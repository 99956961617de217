' Describes a deed's point of beginning: the start coordinate, its text description and a rotation
' that defaults to 0.
Option Explicit On
<System.Runtime.InteropServices.ProgId("POB_NET.POB")> Public Class POB
    ''' <summary>
    ''' Nothing until set. Utility.GetDeedExtents reads its X and Y, so a deed must have this point
    ''' assigned before its extents are taken.
    ''' </summary>
    Private mvarBegPnt As Point2d
    Private mvarDescription As String
    Private mvarRotation As Double = 0

    Public Property Rotation() As Double
        Get
            Rotation = Me.mvarRotation
        End Get
        Set(ByVal val As Double)
            Me.mvarRotation = val
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = Me.mvarDescription
        End Get
        Set(ByVal val As String)
            Me.mvarDescription = val
        End Set
    End Property

    Public Property BegPnt() As Point2d
        Get
            BegPnt = Me.mvarBegPnt
        End Get
        Set(ByVal val As Point2d)
            Me.mvarBegPnt = val
        End Set
    End Property

End Class
