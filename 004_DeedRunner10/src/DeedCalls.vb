' Keeps the calls of a deed in order in a Visual Basic Collection, optionally by key. Add either
' wraps a new DeedCall or stores one the caller already built. Item, Count, Remove and enumeration
' all read that same collection, which New must create first.
Imports System.Runtime.InteropServices

<ProgId("DeedCalls_NET.DeedCalls")> _
Public Class DeedCalls
    Implements System.Collections.IEnumerable
    Private mCol As Collection

    Public Function Add(Optional ByRef sKey As String = "", Optional ByRef argCall As DeedCall = Nothing) As DeedCall
        Dim objNewMember As DeedCall

        ' A supplied call is stored as the same object, not a copy, so later edits through the
        ' caller's reference change the stored call. A duplicate key makes Collection.Add throw.
        If argCall Is Nothing Then
            objNewMember = New DeedCall
        Else
            objNewMember = argCall
        End If

        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)

        Else
            mCol.Add(objNewMember, sKey)
        End If

        Add = objNewMember
        objNewMember = Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As DeedCall
        Get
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
