' Maps codes to code values for one field, keeping clsCode entries in an array that AddCode grows
' one slot at a time. GetCodeValuesfromCode looks up values by code using exact, contains or
' prefix matching. GetCodefromCodeValue does the reverse exact lookup. Every comparison
' upper-cases the ToString text of both sides, so matching ignores case and type.
Namespace Shared5
Public Class clsXGDomain

#Region "Class Level Declarations"

    Private m_FieldName As String
    Private m_Codes() As clsCode
    ''' <summary>
    ''' Kept equal to the length of m_Codes by AddCode, so AddCode can size the array without
    ''' testing it for Nothing.
    ''' </summary>
    Private m_CodeCnt As Integer

#End Region

#Region "Public Property Declarations"

    Public Property FieldName() As String
        Get
            Return m_FieldName
        End Get
        Set(ByVal value As String)
            m_FieldName = value
        End Set
    End Property
    Public ReadOnly Property Codes() As clsCode()
        Get
            Return m_Codes
        End Get
    End Property

#End Region

#Region "Codes"

    ''' <summary>
    ''' Grows the array to the new count and returns the new clsCode for the caller to fill in; with
    ''' 2 codes, the count becomes 3 and the entry lands at index 2.
    ''' </summary>
    Public Function AddCode() As clsCode
        m_CodeCnt = m_CodeCnt + 1
        ReDim Preserve m_Codes(m_CodeCnt - 1)
        m_Codes(m_CodeCnt - 1) = New clsCode
        Return m_Codes(m_CodeCnt - 1)
    End Function
    ''' <summary>
    ''' argOp is upper-cased, so "like" also works. "=" returns a one-element array holding only the
    ''' first match, while LIKE and LEFT return every match in array order.
    ''' </summary>
    Public Function GetCodeValuesfromCode(ByVal argCode As Object, ByVal argOp As String) As String()
        Dim x As Integer
        Dim intCnt As Integer
        Dim tmpCode As clsCode
        Dim arrReturnValues() As String = Nothing

        ' Callers must add at least one code before using LIKE, LEFT or "=": m_Codes.Length is
        ' read without a Nothing check.
        If argCode Is Nothing Then Return Nothing

        Select Case argOp.ToUpper
            Case Is = "="
                For x = 0 To m_Codes.Length - 1
                    tmpCode = m_Codes(x)
                    ' Both sides are compared as upper-cased text, so an Integer code 5 matches
                    ' the argument "5".
                    If tmpCode.Code.ToString.ToUpper = argCode.ToString.ToUpper Then
                        intCnt = intCnt + 1
                        ReDim Preserve arrReturnValues(intCnt - 1)
                        arrReturnValues(intCnt - 1) = tmpCode.CodeValue.ToString
                        Return arrReturnValues
                    End If
                Next
            Case Is = "LIKE"
                For x = 0 To m_Codes.Length - 1
                    tmpCode = m_Codes(x)
                    ' A substring match anywhere: code "ABC12" matches the argument "bc1".
                    If tmpCode.Code.ToString.ToUpper.Contains(argCode.ToString.ToUpper) Then
                        intCnt = intCnt + 1
                        ReDim Preserve arrReturnValues(intCnt - 1)
                        arrReturnValues(intCnt - 1) = tmpCode.CodeValue.ToString
                    End If
                Next
            Case Is = "LEFT"
                For x = 0 To m_Codes.Length - 1
                    tmpCode = m_Codes(x)
                    ' A prefix match only: code "ABC12" matches "ab" but not "bc".
                    If tmpCode.Code.ToString.ToUpper.StartsWith(argCode.ToString.ToUpper) Then
                        intCnt = intCnt + 1
                        ReDim Preserve arrReturnValues(intCnt - 1)
                        arrReturnValues(intCnt - 1) = tmpCode.CodeValue.ToString
                    End If
                Next
        End Select

        ' Reached after a LIKE or LEFT scan, when nothing matches, or when argOp is not "=", "LIKE"
        ' or "LEFT". The result is Nothing when nothing matched.
        Return arrReturnValues
    End Function
    ''' <summary>
    ''' Returns the code of the first entry whose value matches after ToString and upper-casing. It
    ''' returns "" when nothing matches, when argCodeValue is Nothing, or before any code has been
    ''' added.
    ''' </summary>
    Public Function GetCodefromCodeValue(ByVal argCodeValue As Object) As String
        If Not (argCodeValue Is Nothing) AndAlso Not (m_Codes Is Nothing) Then
            For x = 0 To m_Codes.Length - 1
                Dim tmpCode As clsCode = m_Codes(x)
                If tmpCode.CodeValue.ToString.ToUpper = argCodeValue.ToString.ToUpper Then Return tmpCode.Code.ToString
            Next
        End If
        Return ""
    End Function

#End Region

End Class
End Namespace
