' Holds one corner of a deed: a numbered, described point. Each property only stores and returns
' its field, so setting Point keeps the caller's Point2d object itself rather than a copy of its
' coordinates.
Imports System.Runtime.InteropServices

<ProgId("Corner_NET.Corner")> _
Public Class Corner
    Private mvarPoint As Point2d
    Private mvarDescription As String
    Private mvarCornerNumber As Integer

    Public Property CornerNumber() As Integer
        Get
            CornerNumber = mvarCornerNumber
        End Get
        Set(ByVal value As Integer)
            mvarCornerNumber = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property

    Public Property Point() As Point2d
        Get
            Point = mvarPoint
        End Get
        Set(ByVal value As Point2d)
            mvarPoint = value
        End Set
    End Property

End Class
