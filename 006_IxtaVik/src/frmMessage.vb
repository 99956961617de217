Public Class frmMessage
    ''' <summary>
    ''' Starts True so closing the dialog any way other than OK (Yes) reports a cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Public ReadOnly Property Cancel As Boolean
        Get
            Return m_Cancel
        End Get
    End Property
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
