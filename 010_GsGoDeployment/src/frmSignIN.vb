Imports System.IO

''' <summary>
''' The "signin" window: signs in with WebID and password, keeps the WebID and stored password in the registry
''' (GalveRioPublish\Startup\BeldaTiaUser, BeldaTia2) for the publish, media and snap windows, and makes the
''' account's project folders Manager\GsGo\&lt;GoUID&gt;\&lt;ProjectID&gt;\GeoSearchLayers with GsGo.info.txt.
''' </summary>
Public Class frmSignIN
    Private m_PubBlob As New clsPublicBlob
    ''' <summary>
    ''' The user's Documents folder plus a subfolder; all account and project folders are created
    ''' below it.
    ''' </summary>
    Private m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go"

    Public Sub New()
        InitializeComponent()
        Me.Text = Me.Text & " " & Application.ProductVersion
        ' Prefills the WebID saved by the last successful sign-in in butConnect_Click.
        txtWebID.Text = GetSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
    End Sub

    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click
        Me.Cursor = Cursors.WaitCursor
        ' Status is set to red first, so any failure below (no storage connection or no matching
        ' user) leaves "Not Connected" shown.
        Label2.Text = "Not Connected"
        Label2.ForeColor = Color.Red
        If m_PubBlob.ConnecttoAzure() Then
            m_PubBlob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)
            ' GoUser stays Nothing when the WebID and password match no user. Only on a match are
            ' the settings saved and the folders made.
            If m_PubBlob.GoUser IsNot Nothing Then
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", m_PubBlob.m_LastSPassword)
                Dim s As String = m_Root & "\Manager\GsGo\" & m_PubBlob.GoUser.GoUID
                ' CreateDirectory does nothing for an existing folder. A later sign-in therefore
                ' only adds folders for new projects and rewrites each GsGo.info.txt.
                Directory.CreateDirectory(s)
                For Each oProj As GoProjectEntity In m_PubBlob.QueryGoProjects(True)
                    Directory.CreateDirectory(s & "\" & oProj.GoProjectID & "\GeoSearchLayers")
                    ' Writes one line of the form "<user description>|<project
                    ' description>(<project id>)", e.g. "Field Team|Roads(P12)".
                    File.WriteAllText(s & "\" & oProj.GoProjectID & "\GsGo.info.txt", m_PubBlob.GoUser.Description & "|" & oProj.Description & "(" & oProj.GoProjectID & ")")
                Next
                Label2.Text = "Connected"
                Label2.ForeColor = Color.Green
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
