' Keeps an ordered list of strings in an array that grows by one slot on each accepted Add, with
' the count held separately. When Unique is on, Add first scans the list and refuses a string
' already present, comparing without regard to case, so "abc" is rejected after "ABC". Turning
' Unique on later does not remove duplicates that are already stored.
Namespace Shared5
Public Class clsGSStrings
  Private mList() As String
  Private mListCnt As Integer
  Private mUnique As Boolean

  Public Property Unique() As Boolean
    Get
      Return mUnique
    End Get
    Set(ByVal Value As Boolean)
      mUnique = Value
    End Set
  End Property
  Public ReadOnly Property ListCnt() As Integer
    Get
      Return mListCnt
    End Get
  End Property
  ''' <summary>
  ''' Returns True when the string was appended and False only when Unique is on and a
  ''' case-insensitive match exists.
  ''' </summary>
  Public Function Add(ByVal argString As String) As Boolean
    If mUnique Then
      If IsUnique(argString) Then
        mListCnt = mListCnt + 1
        ' The array is resized to exactly mListCnt slots, so each add copies the whole array once.
        ReDim Preserve mList(mListCnt - 1)
        mList(mListCnt - 1) = argString
        Return True
      Else
        Return False
      End If
    Else
      mListCnt = mListCnt + 1
      ReDim Preserve mList(mListCnt - 1)
      mList(mListCnt - 1) = argString
      Return True
    End If
  End Function
  Private Function IsUnique(ByVal argString As String) As Boolean
    Dim x As Integer

    IsUnique = True

    For x = 0 To mListCnt - 1
      If UCase(mList(x)) = UCase(argString) Then
        IsUnique = False
        Exit For
      End If
    Next
  End Function
  ''' <summary>
  ''' Indexes are zero-based up to ListCnt - 1; there is no range check, so a bad index, or any call
  ''' before the first Add, throws.
  ''' </summary>
  Public Function GetValue(ByVal argIndex As Integer) As String
    GetValue = mList(argIndex)
  End Function
End Class
End Namespace
