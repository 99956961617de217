' Holds the set of Deed objects in a Visual Basic Collection, with the same add, lookup, remove
' and For Each behaviour as the point list, keyed or unkeyed.
Option Explicit On
<System.Runtime.InteropServices.ProgId("Deeds_NET.Deeds")> Public Class Deeds
    Implements System.Collections.IEnumerable
    Private mCol As Collection
    ''' <summary>
    ''' Returns a new blank Deed already placed in the list. Passing a key that already exists makes
    ''' Collection.Add throw, and nothing is added.
    ''' </summary>
    Public Function Add(Optional ByRef sKey As String = "") As Deed
        Dim objNewMember As Deed
        objNewMember = New Deed
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If
        Add = objNewMember
        objNewMember = Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Deed
        Get
            Item = CType(mCol.Item(vntIndexKey), Deed)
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
    ''' <summary>
    ''' Takes a 1-based position or a key; an unknown one makes Collection.Remove throw.
    ''' </summary>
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
