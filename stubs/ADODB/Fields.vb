' ADODB stand-in (see ADODB.vbproj): the Fields of a Recordset (by name or position) and one Field of its current row.

Public Class Fields
    Implements IEnumerable

    Private ReadOnly m_Rs As Recordset

    Friend Sub New(ByVal rs As Recordset)
        m_Rs = rs
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_Rs.ColumnCount
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Dim i As Integer
            If TypeOf Index Is String Then
                i = m_Rs.IndexOf(CStr(Index))
                ' A name that is not found throws IndexOutOfRangeException in this stub, where ADO
                ' raises a COM error for it.
                If i < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
            Else
                i = CInt(Index)
                If i < 0 OrElse i >= m_Rs.ColumnCount Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & i)
            End If
            Return New Field(m_Rs, i)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(0, m_Rs.ColumnCount).Select(Function(i) New Field(m_Rs, i)).GetEnumerator()
    End Function

End Class

Public Class Field

    Private ReadOnly m_Rs As Recordset
    Private ReadOnly m_Index As Integer

    Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
        m_Rs = rs
        m_Index = index
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_Rs.ColumnName(m_Index)
        End Get
    End Property

    Public Property Value As Object
        Get
            Return m_Rs.GetValue(m_Index)
        End Get
        Set(ByVal v As Object)
            m_Rs.SetValue(m_Index, v)
        End Set
    End Property

    ''' <summary>The ADO type of the column's declared SQLite type (Access type names kept in the templates).</summary>
    Public ReadOnly Property Type As DataTypeEnum
        Get
            ' The ADO type is guessed from the declared SQLite type name by substring tests in
            ' this order ("BIGINT" before "INT"), where ADO reports the type the provider gives.
            Dim t As String = m_Rs.ColumnType(m_Index).ToUpperInvariant()
            If t = "" Then Return DataTypeEnum.adVariant
            If t.Contains("BIGINT") Then Return DataTypeEnum.adBigInt
            If t.Contains("SMALLINT") Then Return DataTypeEnum.adSmallInt
            If t.Contains("TINYINT") OrElse t = "BYTE" Then Return DataTypeEnum.adTinyInt
            If t.Contains("INT") OrElse t = "COUNTER" OrElse t = "LONG" Then Return DataTypeEnum.adInteger
            If t.Contains("BIT") OrElse t.Contains("BOOL") OrElse t = "YESNO" Then Return DataTypeEnum.adBoolean
            If t.Contains("DATE") OrElse t.Contains("TIME") Then Return DataTypeEnum.adDate
            If t.Contains("CURRENCY") OrElse t.Contains("MONEY") Then Return DataTypeEnum.adCurrency
            If t = "SINGLE" OrElse t = "REAL" Then Return DataTypeEnum.adSingle
            If t.Contains("DOUB") OrElse t.Contains("FLOAT") Then Return DataTypeEnum.adDouble
            If t.Contains("NUMERIC") OrElse t.Contains("DECIMAL") Then Return DataTypeEnum.adVarNumeric
            If t.Contains("MEMO") OrElse t = "TEXT" OrElse t.Contains("CLOB") OrElse t.Contains("NOTE") Then Return DataTypeEnum.adLongVarWChar
            If t.Contains("CHAR") OrElse t.Contains("STRING") Then Return DataTypeEnum.adVarWChar
            If t.Contains("BLOB") OrElse t.Contains("BINARY") OrElse t.Contains("IMAGE") OrElse t.Contains("OLE") Then Return DataTypeEnum.adLongVarBinary
            Return DataTypeEnum.adVariant
        End Get
    End Property

End Class
