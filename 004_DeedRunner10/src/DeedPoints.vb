' Keeps an ordered list of Point2d objects in a Visual Basic Collection, each optionally keyed by
' a string, and exposes the list to For Each through IEnumerable.
Option Explicit On
<System.Runtime.InteropServices.ProgId("DeedPoints_NET.DeedPoints")> Public Class DeedPoints
    Implements System.Collections.IEnumerable
    Private mCol As Collection
    ''' <summary>
    ''' Creates a fresh Point2d at (0,0) and returns it for the caller to fill in. An empty key adds
    ''' it unkeyed, while a key already in use makes Collection.Add throw.
    ''' </summary>
    Public Function Add(Optional ByRef sKey As String = "") As Point2d
        Dim objNewMember As Point2d
        objNewMember = New Point2d
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If
        Add = objNewMember
        objNewMember = Nothing
    End Function
    ''' <summary>
    ''' Accepts either a 1-based position or a string key, as Collection does.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Point2d
        Get
            Item = CType(mCol.Item(vntIndexKey), Point2d)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mCol.GetEnumerator
    End Function
    Public Sub Remove(ByRef vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub
    Private Sub Class_Initialize_Renamed()
        mCol = New Collection
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        mCol = Nothing
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
