''' <summary>
''' The add-in's sign-in state. CheckAuthorization reads the GoTools.cfg licence of this computer
''' (Module1.CheckLicenseGo); every command opens only when Authorized is True. Sign In runs the
''' GeoSync Go sign-in tool, which writes that file, and checks again.
''' </summary>
Public Class frmAuthorization

    Private m_Authorized As Boolean = False

    Friend ReadOnly Property Authorized() As Boolean
        Get
            Return m_Authorized
        End Get
    End Property

    Friend Sub CheckAuthorization()
        Dim retName As String = ""
        Dim retMonth As String = ""
        Dim retYear As String = ""
        Dim retType As String = ""
        Dim retDay As String = ""
        Dim retPlan As String = ""
        m_Authorized = False
        g_ActivationLog = ""
        Try
            m_Authorized = CheckLicenseGo(retName, retMonth, retYear, retType, retDay, retPlan)
        Catch ex As Exception
            ' An unreadable licence file authorizes nothing.
            AddtoLog("Authorization Failed...")
            m_Authorized = False
        End Try
        If m_Authorized Then
            lblStatus.Text = "Authorized"
            lblStatus.ForeColor = Color.Green
            lblName.Text = retName
            lblPlan.Text = retPlan
            lblExpires.Text = retMonth & "/" & retDay & "/" & retYear
        Else
            lblStatus.Text = "Not Authorized"
            lblStatus.ForeColor = Color.Red
            lblName.Text = ""
            lblPlan.Text = ""
            lblExpires.Text = ""
        End If
        txtLog.Text = g_ActivationLog
    End Sub

    Private Sub butSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSignIn.Click
        LaunchSignInTool()
        CheckAuthorization()
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
