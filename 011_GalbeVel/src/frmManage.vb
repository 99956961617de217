''' <summary>Management view: the registration held in the settings of this computer.</summary>
Public Class frmManage
    Private Sub frmManage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each item goes on its own line, joined with CRLF, and nothing typed in the box is saved
        ' back.
        TextBox1.Text = "Customer: " & My.Settings.CustomerID & vbCrLf & "Code: " & My.Settings.RegCode & vbCrLf & "Registered: " & My.Settings.RegDate.ToString & vbCrLf & "Computer: " & My.Computer.Name & vbCrLf & "License: " & g_3DLicense
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
