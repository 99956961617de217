''' <summary>Edits a preferences list (&lt;m_InfoType&gt;_defaults.txt in common\preferences), one "label|value" entry per line.</summary>
Public Class frmProj4
    ''' <summary>
    ''' Load and Save both build the file name from this, so set it before the form loads.
    ''' </summary>
    Friend m_InfoType As String = "proj4"

    Private Function ListFile() As String
        ' For example, "proj4" gives "common\preferences\proj4_defaults.txt" under g_rootData.
        Return g_rootData & "\common\preferences\" & m_InfoType & "_defaults.txt"
    End Function

    Private Sub frmProj4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the file is missing, the box stays empty.
        If IO.File.Exists(ListFile) Then TextBox1.Text = IO.File.ReadAllText(ListFile)
    End Sub

    Private Sub butSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        ' The folder is created first because WriteAllText fails when the directory does not
        ' exist.
        CreateFolder(g_rootData & "\common\preferences")
        IO.File.WriteAllText(ListFile, TextBox1.Text)
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
End Class
