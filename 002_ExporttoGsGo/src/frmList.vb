''' <summary>
''' List picker dialog whose Button2 becomes enabled once the list selection changes. Button2 just
''' closes the form, while Button3 also sets Cancel, so the caller can tell the two apart after the
''' form closes.
''' </summary>
Public Class frmList
  Private m_Cancel As Boolean = False
  Friend ReadOnly Property Cancel() As Boolean
    Get
      Return m_Cancel
    End Get
  End Property

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    m_Cancel = True
    Me.Close()
  End Sub

  Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
    Button2.Enabled = True
  End Sub
End Class
