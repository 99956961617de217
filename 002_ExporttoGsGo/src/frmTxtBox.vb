''' <summary>
''' Asks for one line of text (TextBox1). Cancel stays True unless OK is pressed.
''' </summary>
Public Class frmTxtBox

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
