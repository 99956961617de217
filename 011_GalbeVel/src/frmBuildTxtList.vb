''' <summary>Picks the columns of a text point file in order: m_lasList for las2las -iparse, m_pdalList for the PDAL text reader header.</summary>
Public Class frmBuildTxtList
    Friend m_lasList As String = ""
    Friend m_pdalList As String = ""
    ''' <summary>
    ''' Each row pairs the name shown in the list, which is also the PDAL column name, with the
    ''' las2las code letter; Skip maps to s.
    ''' </summary>
    Private ReadOnly m_Columns As String(,) = {{"X", "x"}, {"Y", "y"}, {"Z", "z"}, {"Red", "R"}, {"Green", "G"}, {"Blue", "B"}, {"Intensity", "i"}, {"Classification", "c"}, {"Skip", "s"}}

    Private Sub frmBuildTxtList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckedListBox1.Height = 180
        CheckedListBox1.CheckOnClick = True
        For i As Integer = 0 To m_Columns.GetLength(0) - 1
            ' Only the first three rows, X, Y and Z, start checked.
            CheckedListBox1.Items.Add(m_Columns(i, 0), i < 3)
        Next
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        m_lasList = ""
        Dim pdal As New List(Of String)
        ' CheckedIndices runs in list order, not click order: checking X, Y, Z and Intensity gives
        ' m_lasList "xyzi" and m_pdalList "X,Y,Z,Intensity".
        For Each i As Integer In CheckedListBox1.CheckedIndices
            m_lasList &= m_Columns(i, 1)
            pdal.Add(m_Columns(i, 0))
        Next
        m_pdalList = String.Join(",", pdal)
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        ' Cancel leaves both lists as they were, which is empty if OK was never pressed.
        Me.Close()
    End Sub
End Class
