''' <summary>
''' Form whose button hides it without closing or disposing it.
''' </summary>
Public Class frmRegisterSettings10

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub
End Class
