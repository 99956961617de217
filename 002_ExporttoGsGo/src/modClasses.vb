' Holds a growable list of strings that can optionally reject duplicates, compared without regard
' to letter case, when they are added.
Option Strict On
Imports System
Imports System.Collections.Generic

'The clsGSStrings class
''' <summary>Small class to contain a string list</summary>
''' <remarks></remarks>
Friend Class clsGSStrings

    Private mList() As String
    Private mListCnt As Integer
    Private mUnique As Boolean

    Friend Property Unique() As Boolean
        Get
            Return mUnique
        End Get
        Set(ByVal value As Boolean)
            mUnique = value
        End Set
    End Property

    Friend ReadOnly Property ListCnt() As Integer
        Get
            Return mListCnt
        End Get
    End Property

    ''' <summary>
    ''' Each accepted string grows the array by exactly one slot through ReDim Preserve. When Unique
    ''' is on, a duplicate is not stored and False is returned. Turning Unique on later does not
    ''' remove duplicates already added.
    ''' </summary>
    Friend Function Add(ByVal argString As String) As Boolean
        If mUnique Then
            If IsUnique(argString) Then
                mListCnt += 1
                ReDim Preserve mList(mListCnt - 1)
                mList(mListCnt - 1) = argString
                Return True
            Else
                Return False
            End If
        Else
            mListCnt += 1
            ReDim Preserve mList(mListCnt - 1)
            mList(mListCnt - 1) = argString
            Return True
        End If
    End Function

    Private Function IsUnique(ByVal argString As String) As Boolean

        Dim bUnique As Boolean
        Dim i As Integer
        bUnique = True

        For i = 0 To mListCnt - 1
            ' Compares upper-cased copies, so "abc" and "ABC" count as the same string.
            If UCase(mList(i)) = UCase(argString) Then
                bUnique = False
                Exit For
            End If
        Next
        Return bUnique

    End Function

    ''' <summary>
    ''' Valid indexes run from 0 to ListCnt - 1.
    ''' </summary>
    Friend Function GetValue(ByVal argIndex As Integer) As String

        Return mList(argIndex)

    End Function
End Class
