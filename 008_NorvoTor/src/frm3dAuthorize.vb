Imports System
Imports System.IO
Imports System.Data.Services.Client
Imports NorvoTor.GalveRio

Public Class frm3dAuthorize
    ''' <summary>
    ''' Base folder under the user's Documents; both connect paths build Manager, _GoTools and the
    ''' per-user project folders beneath it.
    ''' </summary>
    Private m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO"

    ''' <summary>
    ''' Logs in with the typed WebID and password, then rebuilds the local config and project
    ''' folders; the status starts red and turns green only when a user record comes back.
    ''' </summary>
    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click
        Me.Cursor = Cursors.WaitCursor
        butConnect.Enabled = False
        ' Finally restores the cursor and button even when a query or file write throws; there is
        ' no Catch, so the exception still propagates.
        Try
        Label2.Text = "Not Connected"
        Label2.ForeColor = Color.Red
        g_Connected = False
        If g_Blob.ConnecttoAzure() Then
            ' Sets g_Blob.GoUser; the check below treats Nothing as a failed login.
            g_Blob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)
            Dim s As String = m_Root
            CreateFolder(s)
            s &= "\Manager"
            CreateFolder(s)
            CreateFolder(s & "\_GoTools")
            Dim sCfg As String = s & "\_GoTools"
            ' The old config is deleted before the user check, so a failed login leaves no stored
            ' WebID for the next start-up; a failed delete is ignored.
            If File.Exists(sCfg & "\GoTools.cfg") Then
                Try
                    File.Delete(sCfg & "\GoTools.cfg")
                Catch ex As Exception

                End Try
            End If

            If Not g_Blob.GoUser Is Nothing Then
                Label2.Text = "Connected"
                Label2.ForeColor = Color.Green
                g_Connected = True

                ' Each registry value is blanked, then rewritten with the current WebID and the
                ' password held by g_Blob.
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", g_Blob.m_LastSPassword)

                ' Pipe-separated fields are machine, plan, WebID, expiry, current time and UID;
                ' the constructor reads index 2, so "PC1|Basic|user1|..." yields "user1" and the
                ' WebID must stay third.
                Dim sCreds As String =
                    My.Computer.Name & "|" &
                    g_Blob.GoUser.GoPlan & "|" &
                    g_Blob.GoUser.WebID & "|" &
                    g_Blob.GoUser.Expires.ToString & "|" &
                    DateTime.Now.ToString & "|" &
                    g_Blob.GoUser.GoUID

                g_Expires = g_Blob.GoUser.Expires
                Try
                    ' Compare is negative when expiry precedes now, so an expiry of yesterday sets
                    ' g_Expired True; equal times count as not expired.
                    If DateTime.Compare(g_Expires, DateTime.Now) < 0 Then 'Expired
                        g_Expired = True
                    Else
                        g_Expired = False
                    End If
                Catch ex As Exception

                End Try

                ' Uses the same key the constructor passes to Decrypt; changing one breaks reading
                ' the other.
                File.WriteAllText(sCfg & "\GoTools.cfg", Encrypt(sCreds, "ENCRYPTION_KEY_PLACEHOLDER"))
                s = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\Manager\GsGo"
                CreateFolder(s)
                s &= "\" & g_Blob.GoUser.GoUID
                CreateFolder(s)

                ' Each project gets a folder named by its ID under the user's UID folder, a
                ' GeoSearchLayers subfolder and an info file holding "user description|project
                ' description(ID)".
                Dim oPrjs As List(Of GoProjectEntity) = g_Blob.QueryGoProjects(True)
                For Each oProj As GoProjectEntity In oPrjs
                    CreateFolder(s & "\" & oProj.GoProjectID)
                    CreateFolder(s & "\" & oProj.GoProjectID & "\GeoSearchLayers")
                    Dim sInfo As String = g_Blob.GoUser.Description & "|" & oProj.Description & "(" & oProj.GoProjectID & ")"
                    File.WriteAllText(s & "\" & oProj.GoProjectID & "\GsGo.info.txt", sInfo)
                Next

                Label2.Text = "Connected"
                Label2.ForeColor = Color.Green
            End If
        End If
        Finally
        Me.Cursor = Cursors.Default
        butConnect.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Tries a silent login at start-up with the WebID from the saved config and an empty password,
    ''' then repeats the button's config and folder writes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Cursor = Cursors.WaitCursor
        Me.Text = Me.Text & " " & Application.ProductVersion
        Me.Cursor = Cursors.WaitCursor
        butConnect.Enabled = False
        Label2.Text = "Not Connected"
        Label2.ForeColor = Color.Red
        Dim sWebID As String = ""
        Dim sPwd As String = ""
        ' Without a config file the WebID stays empty and no user query runs, so the status turns
        ' green only if GoUser already holds a user.
        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg") Then
            Dim sCreds As String = Decrypt(File.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg"), "ENCRYPTION_KEY_PLACEHOLDER")
            ' The decrypted text needs at least three fields or sArr(2) throws, and with no Try
            ' here the exception leaves New.
            Dim sArr() As String = (sCreds).Split("|"c)
            sWebID = sArr(2)
        End If
        txtWebID.Text = sWebID
        If g_Blob.ConnecttoAzure() Then
            If sWebID <> "" Then
                g_Blob.QueryGoUserbyWebID4(sWebID, sPwd)
            End If

            ' This path leaves g_Connected, g_Expires and g_Expired unchanged.
            If Not g_Blob.GoUser Is Nothing Then
                Label2.Text = "Connected"
                Label2.ForeColor = Color.Green

                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", "")
                SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
                SaveSetting("GalveRioPublish", "Startup", "BeldaTia2", g_Blob.m_LastSPassword)

                Dim sCreds As String =
                    My.Computer.Name & "|" &
                    g_Blob.GoUser.GoPlan & "|" &
                    g_Blob.GoUser.WebID & "|" &
                    g_Blob.GoUser.Expires.ToString & "|" &
                    DateTime.Now.ToString & "|" &
                    g_Blob.GoUser.GoUID

                Dim s As String = m_Root
                CreateFolder(s)
                s &= "\Manager"
                CreateFolder(s)
                CreateFolder(s & "\_GoTools")
                Dim sCfg As String = s & "\_GoTools"
                ' The old file is not deleted first here; WriteAllText replaces its contents.
                File.WriteAllText(sCfg & "\GoTools.cfg", Encrypt(sCreds, "ENCRYPTION_KEY_PLACEHOLDER"))
                s = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\Manager\GsGo"
                CreateFolder(s)
                s &= "\" & g_Blob.GoUser.GoUID
                CreateFolder(s)

                Dim oPrjs As List(Of GoProjectEntity) = g_Blob.QueryGoProjects(True)
                For Each oProj As GoProjectEntity In oPrjs
                    CreateFolder(s & "\" & oProj.GoProjectID)
                    CreateFolder(s & "\" & oProj.GoProjectID & "\GeoSearchLayers")
                    Dim sInfo As String = g_Blob.GoUser.Description & "|" & oProj.Description & "(" & oProj.GoProjectID & ")"
                    File.WriteAllText(s & "\" & oProj.GoProjectID & "\GsGo.info.txt", sInfo)
                Next

                Label2.Text = "Connected"
                Label2.ForeColor = Color.Green
            End If
        End If
        Me.Cursor = Cursors.Default
        butConnect.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes the form without changing the connection state or any saved settings.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
