Imports System.Net

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows argMsg in the shared message dialog. Returns True unless the dialog reports Cancel. With
    ''' argYesNo set, Button2 reads Yes and Button1 reads No.
    ''' </summary>
    Friend Function ShowMessage(ByVal argMsg As String, Optional argYesNo As Boolean = False) As Boolean
        ' The result defaults to False but is always overwritten from the dialog, so it only
        ' serves to carry the answer past Dispose.
        Dim bRes As Boolean = False
        ' Each call builds a new dialog and disposes it before returning, so no state carries over
        ' between messages.
        Dim msgFrmTmp As New frmMessage
        msgFrmTmp.label1.Text = argMsg
        If argYesNo Then
            msgFrmTmp.Button2.Text = "Yes"
            msgFrmTmp.Button1.Text = "No"
        End If
        msgFrmTmp.ShowDialog()
        ' Cancel is read before Dispose. Without argYesNo the buttons keep their designer
        ' captions, and the same Cancel flag decides the result.
        bRes = Not msgFrmTmp.Cancel
        msgFrmTmp.Dispose()
        Return bRes
    End Function

    ''' <summary>Opens the project folder browser on argFolder (the "Folder" links of the tools).</summary>
    Friend Sub LinkFolderClick(ByVal argFolder As String)
        ' A missing folder is ignored silently, and no browser opens.
        If Not IO.Directory.Exists(argFolder) Then Exit Sub
        Dim fm As New frmProjectFolders
        fm.FillDirs(argFolder)
        fm.ShowDialog()
        fm.Dispose()
    End Sub

    ''' <summary>
    ''' Downloads a package (CloudCompare, gsviewer, gscli, server) into _temp\packages when the version
    ''' file on the download site is newer than the one installed; the package worker moves it in place
    ''' at the next start.
    ''' </summary>
    Private Sub CheckonPackageUpdates(ByVal argPackage As String)
        ' The lower-cased name is both the remote version file and the local copy, for example
        ' "CloudCompare" gives "cloudcompare.2.txt". The copy is saved directly in _temp.
        Dim m_tempFile2 As String = (argPackage + ".2.txt").ToLower
        Dim m_web2File As String = ""
        Dim m_checkver As String = ""
        Select Case argPackage.ToLower
            Case "cloudcompare"
                m_web2File = "CloudCompare.zip.2"
                ' GetSetting returns "" when no version was ever saved, and any non-empty remote
                ' version then counts as newer. The result is also cached in the matching form
                ' field.
                m_CloudCompareVersion = GetSetting("GeoSync GO", "AM Tools", "CloudCompareVersion", "")
                m_checkver = m_CloudCompareVersion
            Case "gsviewer"
                m_web2File = "gsviewer.zip.2"
                m_gsviewerVersion = GetSetting("GeoSync GO", "AM Tools", "gsviewerversion", "")
                m_checkver = m_gsviewerVersion
            Case "gscli"
                m_web2File = "gscli.zip.2"
                m_gscliVersion = GetSetting("GeoSync GO", "AM Tools", "gscliversion", "")
                m_checkver = m_gscliVersion
            Case "server"
                m_web2File = "server.zip.2"
                m_serverVersion = GetSetting("GeoSync GO", "AM Tools", "serverVersion", "")
                m_checkver = m_serverVersion
        End Select

        Dim m_tempPackage As String = CheckforSlash(g_rootData) + "_temp\" + m_tempFile2
        ' The site serves the archive under its ".zip.2" name, and it is stored locally as ".zip",
        ' for example "_temp\gscli.zip".
        Dim m_webPackage As String = CheckforSlash(g_rootData) + "_temp\" + m_web2File.Replace(".zip.2", ".zip")
        CreateFolder(CheckforSlash(g_rootData) + "_temp\packages")

        Dim webClient As New WebClient()
        ' There is no Try here, so a network or file error reaches the caller and no setting is
        ' changed.
        webClient.DownloadFile(My.Settings.PackageRoot & m_tempFile2, m_tempPackage)
        ' Trim removes trailing line breaks from the version file so they take no part in the
        ' comparison below.
        Dim lastestVersion As String = System.IO.File.ReadAllText(m_tempPackage).Trim
        ' Both versions are compared as strings, character by character, not as numbers.
        If lastestVersion > m_checkver Then
            ' The old archive is removed before the fresh download is written to the same path.
            DeleteFile2(m_webPackage)
            webClient.DownloadFile(My.Settings.PackageRoot & m_web2File, m_webPackage)
            ExtractZipFile(m_webPackage, "", CheckforSlash(g_rootData) + "_temp\packages")
            ' The new version is saved only after the download and extraction finish, so a failure
            ' in either leaves the old version stored and the next check tries again.
            Select Case argPackage.ToLower
                Case "cloudcompare" : SaveSetting("GeoSync GO", "AM Tools", "CloudCompareVersion", lastestVersion)
                Case "gsviewer" : SaveSetting("GeoSync GO", "AM Tools", "gsviewerversion", lastestVersion)
                Case "gscli" : SaveSetting("GeoSync GO", "AM Tools", "gscliversion", lastestVersion)
                Case "server" : SaveSetting("GeoSync GO", "AM Tools", "serverVersion", lastestVersion)
            End Select
        End If
        webClient.Dispose()
    End Sub

    ''' <summary>Standalone installs: shows labelUpdateAvailable when the download site names a newer version.</summary>
    Private Sub GetUpdates()
        Try
            Dim m_tempPackage As String = CheckforSlash(g_rootData) + "_temp\SetupAM.msi.2.txt"
            CreateFolder(CheckforSlash(g_rootData) + "_temp")
            Dim webClient As New WebClient()
            ' The remote installer version file is saved locally under a different name,
            ' SetupAM.msi.2.txt.
            webClient.DownloadFile(My.Settings.PackageRoot & "SetupGsGOAM.msi.2.txt", m_tempPackage)
            webClient.Dispose()
            ' Only the text before the first "|" is used, and "1.0." is removed from both sides.
            ' For example, "1.0.57|..." becomes "57" and ProductVersion "1.0.52" becomes "52", so
            ' "57" > "52" shows the label.
            Dim webVersion As String = System.IO.File.ReadAllText(m_tempPackage).Split("|"c)(0).Replace("1.0.", "")
            Dim m_appversion As String = Application.ProductVersion.Replace("1.0.", "")
            If webVersion > m_appversion Then
                labelUpdateAvailable.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ZToolsVideosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZToolsVideosToolStripMenuItem.Click
        ' A single videos window is reused while it stays open. The FormClosed handler clears the
        ' field, so the next click builds a new one.
        If m_Videos Is Nothing Then m_Videos = New frmVideos
        m_Videos.Show()
    End Sub

    Private Sub m_Videos_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Videos.FormClosed
        ' Disposing and clearing the field keeps a later click from calling Show on a disposed
        ' form.
        m_Videos.Dispose()
        m_Videos = Nothing
    End Sub

    Private Sub butDeploy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeploy.Click
        ' Deploying needs a signed-in user, so the button does nothing before sign-in.
        If m_GeoSyncUser Is Nothing Then Exit Sub
        ' The account is set and workspaces are loaded only when the manager is created. An open
        ' manager keeps the account it was created with until it is closed.
        If m_Deploy Is Nothing Then
            m_Deploy = New frmCloudManager
            m_Deploy.SetAccountUser(m_GeoSyncUser.PartitionKey, m_GeoSyncUser.RowKey)
            m_Deploy.LoadWorkspacesProjects()
        End If
        m_Deploy.Show()
    End Sub

    Private Sub m_Deploy_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Deploy.FormClosed
        m_Deploy.Dispose()
        m_Deploy = Nothing
    End Sub

    Private Sub linkSignIn_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkSignIn.LinkClicked
        ' The sign-in link reuses the button handler and passes the link's arguments as plain
        ' EventArgs.
        butSignin_Click(sender, e)
    End Sub

    ''' <summary>Takes the signed-in user of the login form; deploy and sign-out follow it.</summary>
    Private Sub m_Login_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Login.FormClosed
        ' Closing the login form without signing in gives Nothing, which disables deploy and
        ' sign-out.
        m_GeoSyncUser = m_Login.SignedInUser
        Dim signedIn As Boolean = m_GeoSyncUser IsNot Nothing
        If signedIn Then
            txtGeoSyncCloudDeploy.Text = m_GeoSyncUser.PartitionKey & "\" & m_GeoSyncUser.RowKey
            g_Account = m_GeoSyncUser.PartitionKey
        End If
        butDeploy.Enabled = signedIn
        linkSignOut.Enabled = signedIn
    End Sub

    Private Sub linkSignOut_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkSignOut.LinkClicked
        ' The login form is disposed and cleared along with the user, so no earlier login form is
        ' kept after sign-out.
        m_GeoSyncUser = Nothing
        If m_Login IsNot Nothing Then
            m_Login.Dispose()
            m_Login = Nothing
        End If
        txtGeoSyncCloudDeploy.Text = ""
        butDeploy.Enabled = False
        linkSignOut.Enabled = False
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub linkOSGEO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkOSGEO.LinkClicked
        GetOSGEO()
    End Sub

    Private Sub linkgrids_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkgrids.LinkClicked
        GetGrids()
    End Sub

    Private Sub butImport3dSources_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImport3dSources.Click
        ' The import dialog is modal and is disposed as soon as it closes.
        Dim f As New frm3dSources
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>Mono raises no TextChanged when a project is picked from the list: the pick reads the project the same way.</summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        cboProject_TextChanged(sender, e)
    End Sub
End Class
