' Keeps an ordered, optionally keyed list of Corner objects in a Visual Basic Collection. Add
' creates each corner and hands it back for the caller to fill in. Item, Count, Remove and
' enumeration all pass straight through to that same collection, which the constructor must create
' before any of them is used.
Imports System.Runtime.InteropServices

<ProgId("Corners_NET.Corners")> _
Public Class Corners
    Implements System.Collections.IEnumerable
    Private mCol As Collection


    ''' <summary>
    ''' An empty key adds the corner without a key. A key already in the collection makes
    ''' Collection.Add throw, and then no corner is added.
    ''' </summary>
    Public Function Add(Optional ByRef sKey As String = "") As Corner
        Dim objNewMember As Corner
        objNewMember = New Corner
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If

        Add = objNewMember
        objNewMember = Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Corner
        Get

            ' vntIndexKey may be a 1-based position or a key string, since Collection accepts
            ' both.
            Item = mCol(vntIndexKey)
        End Get
    End Property


    Public ReadOnly Property Count() As Integer
        Get

            Count = mCol.Count()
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

End Class
