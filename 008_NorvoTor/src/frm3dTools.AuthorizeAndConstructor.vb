' Sets up and drives a form of 3D tools. The constructor reads saved registry settings, builds
' local working folders under Documents, and resolves the OSGEO and web-server paths. It also
' trims tab pages and, when an unexpired connection exists, checks 3D and ZTools seats, starts
' update work and may embed the ZTools panel. The authorize button clears the current 3D user
' slot, shows the authorization dialog, and compares the account WebID before and after to either
' re-enable Start or reset the form. Two list fillers show saved scene files newest first and a
' folder's cloud-archived source files. Most state lives in public m_ fields and shared g_ globals
' that these routines read and reset together.
Imports System.IO
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports NorvoTor.GalveRio
Imports System.Runtime.InteropServices
Imports DotSpatial.Projections
Imports System.ComponentModel
Imports GalbeVel
Imports SimpleCrypto
Imports System.Xml.Serialization

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    Private Sub butAuthorize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAuthorize.Click
        ' Captured before the dialog runs, so the code after it can tell a first sign-in from a
        ' switch between two connected accounts.
        Dim hadConnection As Boolean = g_Connected
        Dim wasWebID As String = ""

        ' Column 1 holds the job status; a status containing "waiting" or "running" in any case
        ' blocks authorization before anything is changed.
        For Each item As ListViewItem In lsvJobs.Items
            If item.SubItems(1).Text.ToLower().Contains("waiting") Or item.SubItems(1).Text.ToLower().Contains("running") Then
                ShowMessage("Cannot authorize while jobs are running or pending", False)

                Return

            End If
        Next

        If g_Connected Then
            ' If reading the WebID fails, wasWebID stays empty, and any non-empty WebID after the
            ' dialog then counts as a different account.
            Try
                wasWebID = g_Blob.GoUser.WebID
            Catch ex As Exception

            End Try


            If Not m_3dUser Is Nothing Then
                If m_3dUser <> "" Then
                    If Not g_Blob.GoUser Is Nothing Then
                        ' Slot names run from "user3d1" to "user3d5". Each case writes the fixed
                        ' date into the matching field and pushes it through that slot's own
                        ' update call. Any other value writes nothing.
                        Select Case m_3dUser
                            Case "user3d1"
                                g_Blob.GoUser.User3d1 = "1/1/2000"
                                g_Blob.UpdateGoContainer3dUser1(g_Blob.GoUser)
                            Case "user3d2"
                                g_Blob.GoUser.User3d2 = "1/1/2000"
                                g_Blob.UpdateGoContainer3dUser2(g_Blob.GoUser)
                            Case "user3d3"
                                g_Blob.GoUser.User3d3 = "1/1/2000"
                                g_Blob.UpdateGoContainer3dUser3(g_Blob.GoUser)
                            Case "user3d4"
                                g_Blob.GoUser.User3d4 = "1/1/2000"
                                g_Blob.UpdateGoContainer3dUser4(g_Blob.GoUser)
                            Case "user3d5"
                                g_Blob.GoUser.User3d5 = "1/1/2000"
                                g_Blob.UpdateGoContainer3dUser5(g_Blob.GoUser)
                        End Select
                    End If
                End If
            End If
        End If

        ' ShowDialog blocks until the dialog closes, so g_Connected, g_Expired and GoUser are read
        ' below only after authorization has finished.
        Dim AuthFrm As New frm3dAuthorize
        AuthFrm.ShowDialog()

        AuthFrm.Close()
        AuthFrm.Dispose()

        ' Start stays disabled unless one of the branches below turns it back on; a connected but
        ' expired account leaves it off.
        butStart.Enabled = False

        Me.Cursor = Cursors.Default

        If g_Connected Then
            If Not g_Expired Then
                ' Same account as before, for example "abc" before and after, so only Start is
                ' restored and the loaded data is kept.
                If g_Blob.GoUser.WebID = wasWebID Then
                    butStart.Enabled = True
                Else
                    ' The account changed, so the cached cloud database file is removed and
                    ' folder, viewer and tab controls are disabled until the state is rebuilt.
                    modFeaturestoPointCloud.DeleteFile2(m_GOUIDPath + "\Cloud_3d_db.xml")
                    m_FolderName = ""
                    butAddFolder.Enabled = False

                    tlView3DDoc.Enabled = False
                    tlButtonMap.Enabled = False
                    RadioButton1.Enabled = False
                    RadioButton2.Enabled = False
                    TabControl6.Enabled = False

                    ' No earlier connection means wasWebID was empty, so this is a first sign-in:
                    ' the form is rebuilt in place and Start is enabled.
                    If Not hadConnection Then
                        treeGroup.Nodes.Clear()
                        m_Data = Nothing
                        DataGridView2.DataSource = Nothing
                        m_3dUser = ""
                        ListView1.Items.Clear()
                        StartUp3d()
                        FillAccountTab()
                        butStart.Enabled = True

                        ' Val gives 0 for empty or non-numeric text, so the ZTools button appears
                        ' only for a positive count.
                        If Val(txtAcctZToolsCnt.Text) > 0 Then
                            butZTools.Visible = True
                            butZTools.Enabled = True
                        End If
                    Else

                        ' Switching from one connected account to another rebuilds the same state
                        ' and deletes the cache file again, but leaves Start off and asks for a
                        ' restart.
                        treeGroup.Nodes.Clear()
                        m_Data = Nothing
                        DataGridView2.DataSource = Nothing
                        m_3dUser = ""
                        ListView1.Items.Clear()
                        StartUp3d()
                        FillAccountTab()
                        modFeaturestoPointCloud.DeleteFile2(m_GOUIDPath + "\Cloud_3d_db.xml")
                        ShowMessage("Please close the app and restart to reset to new account.", False)
                    End If
                End If
            End If
        Else

            ' Still not connected after the dialog: loaded groups, grid data, user slot and list
            ' are cleared, and Start stays disabled.
            treeGroup.Nodes.Clear()
            m_Data = Nothing
            DataGridView2.DataSource = Nothing
            m_3dUser = ""
            ListView1.Items.Clear()

        End If
    End Sub

    Private Sub LaunchDeedRunner()


    End Sub
#Region "Properties"


    ''' <summary>
    ''' Baseline versions as eight-digit strings; the constructor replaces each with a saved value
    ''' only when the saved one compares greater.
    ''' </summary>
    Public m_CloudCompareVersion As String = "20181128"
    Public m_gsviewerVersion As String = "20181128"
    Public m_serverVersion As String = "20181128"
    Public m_gscliVersion As String = "20181128"

    '********** work vars for the potree deployment for a selected job.
    Public WithEvents m_worker3dpulish As New BackgroundWorker
    Public WithEvents m_worker3dpulishjob As New BackgroundWorker
    Public WithEvents m_worker3dpublishserverjob As New BackgroundWorker
    Public WithEvents m_workertools As New BackgroundWorker
    Public WithEvents m_workeruploads As New BackgroundWorker
    Public WithEvents m_workerdelete As New BackgroundWorker
    Public WithEvents m_workeruploadjob As New BackgroundWorker
    Public WithEvents m_workerarchivejob As New BackgroundWorker
    Public WithEvents m_workerdownload As New BackgroundWorker
    Public WithEvents m_workerdownloadshare As New BackgroundWorker
    Public WithEvents m_workerPackageUpdates As New BackgroundWorker

    '********** Work variables for publishing a project. Does not look like any of these are used

    Public WithEvents m_workerdeletelocal As New BackgroundWorker
    Public m_DeleteIsBusy As Boolean = False

    Public m_IsDragDropLas As Boolean = False
    Public m_DragDropLASFile As String = ""
    Public m_joblog As String = ""


    Public m_PackageWebID As String = ""
    Public m_PackageGOUID As String = ""

    ''********* ZTools status
    ''********* Job monitor
    Public m_JobRunning As Boolean = False
    Public m_Job As String = ""



    '*********** Scan Upload


    Public m_Started As Boolean = False

    ''' <summary>
    ''' Holds the 3D user slot name matched in butAuthorize_Click ("user3d1" to "user3d5"); an empty
    ''' value means no slot is held.
    ''' </summary>
    Public m_3dUser As String = ""

    Public m_3dProUser As String = ""
    ''' <summary>
    ''' Shown in txt3DLicense; set to "Professional" only when m_3dProUser is non-empty, otherwise
    ''' "Standard".
    ''' </summary>
    Public m_3dLicense As String = "Standard"
    Public m_3dUserCount As Integer = 1
    Public m_3dProCount As Integer = 0

    Public m_ZTUser As String = ""
    Public m_ZTUserCount As Integer = 0

    ''' <summary>
    ''' Indicates if the user has a licence to generate all point types. Otherwise the user can only generate data/tml point type right now
    ''' </summary>
    ''' <remarks></remarks>
    Public m_3dPointsAvailable As Boolean = False
    ''' <summary>
    ''' The maximum number of points allowd for the job
    ''' </summary>
    ''' <remarks></remarks>
    Public m_MaxPoints As Double = 0.25
    Public m_GOUIDPath As String = ""
    Public m_ScanOpt As String = "complete"

    Public m_previewDensity As Integer = 10
    Public m_preview As Boolean = False

    Public m_TotalPC As Double = 0
    Public m_TotalPTs As Double = 0
    ''' <summary>
    ''' if ui is added folder
    ''' </summary>
    ''' <remarks></remarks>
    Public m_ChkFolder As Boolean = False
    Public m_Proj4 As String = ""
    Public m_Overwrite As Boolean = True
    Public m_FolderName As String = ""
    Public m_Group As String = "Default"
    Public m_Reference As String = "Default"
    Public m_LASFile As String = ""
    Public m_LocalPath As String = ""
    Public m_LocalWebServerPath As String = ""
    Public m_ConvertedPath As String = ""
    ''' <summary>
    ''' JavaScript snippets that move the viewer camera to the values in cameraPosition and aim it
    ''' at cameraTarget, converting each element with Number.
    ''' </summary>
    Public m_ScenePosition As String = "viewer.scene.view.position.set(Number(cameraPosition[0]), Number(cameraPosition[1]), Number(cameraPosition[2]));"
    Public m_SceneLookAt As String = "viewer.scene.view.lookAt(new THREE.Vector3(Number(cameraTarget[0]), Number(cameraTarget[1]), Number(cameraTarget[2])));"

    Public m_XMLFolder As String = ""
    Public m_3dFolder As String = ""


#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every step below reads or writes the designer
    ''' controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        chkUseDefaultBrowser.Checked = CBool(GetSetting("GeoSync GO", "AM Tools", "UseBrowser", "True"))
        cboView.SelectedIndex = 0
        cboCloudLocalServer.Text = "Cloud"

        Dim savedCloudCompareVersion As String = GetSetting("GeoSync GO", "AM Tools", "CloudCompareVersion", m_CloudCompareVersion)
        Dim goFolder As String
        Dim savedGscliVersion As String
        Dim savedGsviewerVersion As String = GetSetting("GeoSync GO", "AM Tools", "gsviewerVersion", m_gsviewerVersion)
        savedGscliVersion = GetSetting("GeoSync GO", "AM Tools", "gscliVersion", m_gscliVersion)
        Dim myPath As String
        Dim savedServerVersion As String = GetSetting("GeoSync GO", "AM Tools", "serverVersion", m_serverVersion)
        Dim osgeoSetting As String
        Dim ixtaVikPath As String
        Dim localFolder As String

        ' Plain string comparison works because both strings are eight digits, most significant
        ' first: "20190305" > "20181128", so the saved value wins.
        If savedCloudCompareVersion > m_CloudCompareVersion Then m_CloudCompareVersion = savedCloudCompareVersion
        If savedGsviewerVersion > m_gsviewerVersion Then m_gsviewerVersion = savedGsviewerVersion
        If savedGscliVersion > m_gscliVersion Then m_gscliVersion = savedGscliVersion
        If savedServerVersion > m_serverVersion Then m_serverVersion = savedServerVersion

        ' A saved "1.5" selects radViewer15; any other value selects radViewer16.
        g_PotreeVersion = GetSetting("GeoSync GO", "AM Tools", "PotreeVersion", "1.5")
        If g_PotreeVersion = "1.5" Then
            radViewer15.Checked = True
        Else
            radViewer16.Checked = True
        End If

        ' Publishes this form through a global so code elsewhere can reach the instance.
        g_frmPub = Me

        Try
            ' Removes the highest index first: the pages at 9 and 10 go, then the page at 4, so
            ' earlier indices do not shift before their turn. With fewer pages, the exception ends
            ' the removals quietly.
            TabControl1.TabPages.RemoveAt(9)
            TabControl1.TabPages.RemoveAt(9)
            TabControl1.TabPages.RemoveAt(4)
        Catch ex As Exception

        End Try

        Try
            TabControl6.TabPages.RemoveAt(2)
        Catch ex As Exception

        End Try

        Try

        Catch ex As Exception

        End Try

        ' Builds the folder tree under Documents one level at a time, each parent before its
        ' children. The working, source and data folders also seed their text boxes.
        myPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        modFeaturestoPointCloud.CreateFolder(myPath)
        myPath = myPath & "\GeoSync Go"
        modFeaturestoPointCloud.CreateFolder(myPath)
        modFeaturestoPointCloud.CreateFolder(myPath & "\Manager")
        modFeaturestoPointCloud.CreateFolder(myPath & "\Manager\common")
        modFeaturestoPointCloud.CreateFolder(myPath & "\Manager\common\preferences")
        modFeaturestoPointCloud.CreateFolder(myPath & "\gsgo3d")
        modFeaturestoPointCloud.CreateFolder(myPath & "\gsgo3d\working")
        txtLocalPath.Text = myPath & "\gsgo3d\working"
        modFeaturestoPointCloud.CreateFolder(myPath & "\gsgo3d\source")
        txtLocalSourcePth.Text = myPath & "\gsgo3d\source"
        modFeaturestoPointCloud.CreateFolder(myPath & "\gsgo3d\data")
        txtLocalLASPath.Text = myPath & "\gsgo3d\data"

        ' A saved data path is used only if the folder exists; an empty or stale setting falls
        ' back to the default data folder created above.
        txtLocalLASPath.Text = GetSetting("GeoSync GO", "3dPub", "DataPath", "")
        If Not Directory.Exists(txtLocalLASPath.Text) Then
            txtLocalLASPath.Text = myPath & "\gsgo3d\data"
        End If

        txtLocalSourcePth.Text = GetSetting("GeoSync GO", "3dPub", "SourcePath", "")
        If Not Directory.Exists(txtLocalSourcePth.Text) Then
            txtLocalSourcePth.Text = myPath & "\gsgo3d\source"
        End If
        g_LocalSourcePath = txtLocalSourcePth.Text

        ' With no saved network source path, it defaults to the local source path chosen just
        ' above.
        txtNetSource.Text = GetSetting("GeoSync GO", "3dPub", "NetSourcePath", txtLocalSourcePth.Text)
        g_NetSourcePath = txtNetSource.Text

        goFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync Go"
        txtOSGEO.Text = goFolder & "\OSGeo4W64"

        osgeoSetting = GetSetting("GeoSync GO", "AM Tools", "OSGEO", "")
        ' A saved OSGEO setting takes precedence. Without one, the first line of localfolder.txt
        ' under ProgramData\IxtaVik is used. A missing or empty file keeps the Documents default.
        If osgeoSetting <> "" Then
            If osgeoSetting.ToLower <> txtOSGEO.Text.ToLower Then txtOSGEO.Text = osgeoSetting
        Else
            ixtaVikPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            ixtaVikPath = ixtaVikPath & "\IxtaVik"
            modFeaturestoPointCloud.CreateFolder(ixtaVikPath)
            localFolder = ""
            Try
                ' Takes the first line only, splitting on CR and LF. For example, the content
                ' "E:\Gis" followed by a line break gives "E:\Gis", then "E:\Gis\OSGeo4W64". A
                ' missing or unreadable file leaves the value empty.
                localFolder = File.ReadAllText(ixtaVikPath & "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)
            Catch ex As Exception

            End Try
            If localFolder <> "" Then txtOSGEO.Text = localFolder & "\OSGeo4W64"
        End If

        ' Ensures the path ends in the OSGeo4W64 folder, for example "D:\Tools" becomes
        ' "D:\Tools\OSGeo4W64"; the check ignores case.
        If Not txtOSGEO.Text.ToLower.EndsWith("\osgeo4w64") Then txtOSGEO.Text = txtOSGEO.Text & "\OSGeo4W64"
        g_OSGEOPath = txtOSGEO.Text

        Try
            Dim osgeoName As String
            Dim osgeoParent As String
            ' Splits the OSGEO path into its folder name and parent and builds the viewer
            ' executable path from the parent; an empty g_GsViewerEXE marks the executable as
            ' absent.
            modFeaturestoPointCloud.GetFileName(txtOSGEO.Text, osgeoName, osgeoParent)
            g_GsViewerEXE = osgeoParent & "programs\gsviewer\gsviewer.exe"
            If Not File.Exists(g_GsViewerEXE) Then
                g_GsViewerEXE = ""
            End If
        Catch ex As Exception

        End Try

        Try
            ' Copies each bundled sample file into the data folder, overwriting copies there. Any
            ' failure, such as a missing samples folder, silently ends the loop.
            Dim sampleFiles As String() = Directory.GetFiles(Application.StartupPath & "\potree\samples")
            Dim sampleName As String
            Dim sampleFolder As String
            For Each sampleFile As String In sampleFiles
                modFeaturestoPointCloud.GetFileName(sampleFile, sampleName, sampleFolder)
                File.Copy(sampleFile, txtLocalLASPath.Text & "\" & sampleName, True)
            Next
        Catch ex As Exception

        End Try

        myPath = myPath & "\GsGo"
        modFeaturestoPointCloud.CreateFolder(myPath)

        ' The converted output goes to the working folder and the source point files come from the
        ' data folder.
        m_ConvertedPath = txtLocalPath.Text
        m_LocalPath = txtLocalLASPath.Text

        ' The default web server path is the OSGEO path with "osgeo4w64" (any case) swapped for
        ' "server". For example, "c:\Gs\OSGeo4W64" becomes "c:\Gs\server".
        txtLocalWebPath.Text = GetSetting("GeoSync GO", "AM Tools", "LocalWebServerPath", Replace(g_OSGEOPath, "osgeo4w64", "server", , , CompareMethod.Text))
        m_LocalWebServerPath = txtLocalWebPath.Text
        g_LocalWebPath = m_LocalWebServerPath

        ' The tab set stays disabled through StartUp3d; butAuthorize_Click disables it the same
        ' way on an account change.
        TabControl6.Enabled = False
        StartUp3d()

        Try
            ' Removing index 3 four times takes out the four pages that started at indices 3 to 6,
            ' because each removal shifts the rest down.
            TabControl3.TabPages.RemoveAt(3)
            TabControl3.TabPages.RemoveAt(3)
            TabControl3.TabPages.RemoveAt(3)
            TabControl3.TabPages.RemoveAt(3)
        Catch ex As Exception

        End Try

        FillAccountTab()

        If Val(txtAcctZToolsCnt.Text) > 0 Then
            butZTools.Visible = True
            butZTools.Enabled = True
        End If

        cboDeleteOption.SelectedIndex = 0

        If g_Connected Then
            If Not g_Expired Then
                ' With no 3D seat the user slot is cleared. Otherwise ZTools and pro user names
                ' are refreshed and the license text is set.
                If Not CheckUserAvailability2() Then
                    m_3dUser = ""
                Else
                    m_ZTUser = ""
                    CheckUserZTAvailability2()
                    m_3dProUser = ""
                    txtZTUser.Text = m_ZTUser
                    If m_3dProUser <> "" Then
                        m_3dLicense = "Professional"
                        txt3DLicense.Text = m_3dLicense
                    Else
                        m_3dLicense = "Standard"
                        txt3DLicense.Text = m_3dLicense
                    End If

                    ' The heartbeat timer is created only once and ticks every 60000 ms, which is
                    ' one minute.
                    If m_HeartBeatTimer Is Nothing Then
                        m_HeartBeatTimer = New Timer()
                        m_HeartBeatTimer.Interval = 60000
                        m_HeartBeatTimer.Start()
                    End If
                End If

                ' Updates, package work and the global 3D list run for any unexpired connection,
                ' whether or not a 3D seat was obtained.
                GetUpdates()
                If Not m_workerPackageUpdates Is Nothing Then m_workerPackageUpdates.RunWorkerAsync()
                modGsGOAM.GetGlobal3dList()

                If m_3dUser <> "" Then
                    ' Start is enabled only when the account plan name contains "-3d".
                    If g_Blob.GoUser.GoPlan.Contains("-3d") Then butStart.Enabled = True
                    If g_HasZTools Then
                        ' The ZTools form is created minimized and hidden from the taskbar. Its
                        ' main panel is moved into panztools so it shows inside this form, then
                        ' the form is shown.
                        m_ZTools = New GalbeVel.frmMain
                        m_ZTools.ShowInTaskbar = False
                        m_ZTools.WindowState = FormWindowState.Minimized
                        m_ZTools.GetMainPanel().Parent = panztools
                        m_ZTools.Show()
                    End If
                Else
                    txt3DLicense.Text = "None"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists saved .scenemap and .scene3d files from Documents\...\mapexport\scenes, creating the
    ''' folders if needed.
    ''' </summary>
    Private Sub FillLSVHistory()
        lsvHistory.Enabled = True
        lsvHistory.Items.Clear()
        Dim mFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\gsgo3d\mapexport"
        Dim lsitem3d As ListViewItem

        modFeaturestoPointCloud.CreateFolder(mFolder)
        mFolder = mFolder & "\scenes"
        modFeaturestoPointCloud.CreateFolder(mFolder)
        Dim dirInfo = New System.IO.DirectoryInfo(mFolder)
        ' Sorted oldest first by creation time, then reversed below, so the newest file is listed
        ' at the top.
        Dim fileNames =
  From file In dirInfo.GetFiles()
  Order By file.CreationTime
        Dim flist As List(Of FileInfo) = fileNames.ToList
        flist.Reverse()
        For Each myfile In flist

            Dim myExt As String = myfile.Extension.ToLower

            Select Case myExt
                Case ".scenemap", ".scene3d"
                    ' The display name is the text before the first "(", for example "Site
                    ' A(2).scene3d" shows as "Site A". A name with no "(" keeps its full name and
                    ' extension.
                    Dim CleanName As String() = myfile.Name.Split("("c)

                    lsitem3d = lsvHistory.Items.Add(CleanName(0))
                    ' The item key keeps the full file path, so a selected row can be traced back
                    ' to its file.
                    lsitem3d.Name = myfile.FullName
                    lsitem3d.SubItems.Add(myfile.Extension)
                    lsitem3d.SubItems.Add(myfile.CreationTime.ToString)

            End Select

        Next

    End Sub


    ''' <summary>
    ''' Lists the blobs under "3dviewer/archive/&lt;folder&gt;/source" with a type label, size in MB
    ''' and local modified time. chkHasShareData is only reset here.
    ''' </summary>
    Private Sub FillLSVSourceCloud(ByVal argFolder As String)
        chkArchiveFnd.Checked = False
        chkHasShareData.Checked = False

        Dim lst3dBlobFiles As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/archive/" & argFolder & "/source")
        lsvSources.Items.Clear()

        ' The archive checkbox is ticked when at least one source blob is found; an empty result
        ' leaves the list empty and both boxes unchecked.
        If lst3dBlobFiles.Count > 0 Then chkArchiveFnd.Checked = True
        Dim lsitem3d As ListViewItem
        For Each bloblitem In lst3dBlobFiles
            Dim mName As String = bloblitem.Name
            ' The item key holds the blob's full name, while the visible text is the short name.
            Dim mFullName As String = bloblitem.Blob.Name

            ' Loads the blob's properties so that Length and LastModifiedUtc below hold values.
            bloblitem.Blob.FetchAttributes()

            If mName.ToLower.EndsWith(".pdf") Then
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("pdf")
                ' Size is bytes divided by 1,000,000 and shown with two decimals, for example
                ' 2,500,000 bytes gives "2.50".
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)

            ElseIf mName.ToLower.EndsWith(".mp4") Then
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("mp4")
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)

            ElseIf mName.ToLower.EndsWith(".tif") Then
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("tif")
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)

            ElseIf mName.ToLower.EndsWith(".jpg") Or mName.ToLower.EndsWith(".png") Or mName.ToLower.EndsWith(".bmp") Then
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("jpg")
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)

            ElseIf mName.ToLower.EndsWith(".las") Or mName.ToLower.EndsWith(".laz") Then
                ' LAS and LAZ point-cloud files get the "point" label.
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("point")
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)
                lsitem3d.ImageIndex = 3
            Else
                lsitem3d = lsvSources.Items.Add(mName)
                lsitem3d.Name = mFullName

                lsitem3d.SubItems.Add("other")
                lsitem3d.SubItems.Add(Format(bloblitem.Blob.Properties.Length / 1000000, "0.00"))
                lsitem3d.SubItems.Add(bloblitem.Blob.Properties.LastModifiedUtc.ToLocalTime.ToString)
            End If
            lsitem3d.ImageIndex = 3
        Next

    End Sub

End Class
