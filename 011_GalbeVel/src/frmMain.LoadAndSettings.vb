Imports System.Windows.Forms.DataVisualization.Charting
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startup runs in a fixed order: app folders, a command-line gate, the map provider,
    ''' standalone registration, data and project paths, the OSGeo path, then a licence gate that
    ''' decides whether projects, tool paths and the tool tree load. It ends by setting g_Form, the
    ''' projection preferences and the background workers. Later steps read the folders and globals
    ''' set by earlier ones, so the order matters.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim m_Account As String
        Dim m_UserName As String
        Dim m_Level As String
        Dim m_Expires As String
        Dim m_Company As String
        Dim m_Status As String

        Try
            Dim tmpFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Manager\_GoTools"
            ' The per-user app folder and its Z-Tools subfolder are created here; ztools.cfg,
            ' which butClearReg_Click deletes, lives in that subfolder. Failures are ignored.
            tmpFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\IxtaVik"

            CreateFolder(tmpFolder)

            tmpFolder &= "\Z-Tools"

            CreateFolder(tmpFolder)
        Catch ex As Exception

        End Try

        ' End stops the process at once. A non-empty m_Parameters ends it. Otherwise the raw
        ' command line must start with one of two fixed tokens: the first picks professional or
        ' standard by keyword, with standalone optional, and the second forces professional
        ' standalone. Any other command line ends the program.
        If Not m_Parameters = "" Then
            End
        ElseIf Command().ToLower.StartsWith("gps2gis2963") Then
            If Command().ToLower.Contains("professional") Then
                g_3DLicense = "professional"
            Else
                g_3DLicense = "standard"
            End If

            If Command().ToLower.Contains("standalone") Then
                g_isStandAlone = True
            End If
        ElseIf Command().ToLower.StartsWith("gps2gis3250") Then
            g_3DLicense = "professional"
            g_isStandAlone = True
        Else
            End
        End If

        ' Register stays hidden unless the standalone branch below shows it.
        butRegister.Visible = False

        ' The provider is stored as a per-user environment variable that holds a service value,
        ' and it is mapped to a display name by a case-insensitive match with three globals.
        Me.txtArcGISService.Text = System.Environment.GetEnvironmentVariable("AVAArcGISProvider", EnvironmentVariableTarget.User)

        Select Case Me.txtArcGISService.Text.ToLower
            Case g_MapImagery.ToLower
                Me.txtArcGISService.Text = "Imagery"
            Case g_MapKyBaseMap.ToLower
                Me.txtArcGISService.Text = "Kentucky Base Map"
            Case g_MapTnImagery.ToLower
                Me.txtArcGISService.Text = "Tennessee Imagery"
            Case Else
                Me.txtArcGISService.Text = ""
        End Select

        ' An unknown or missing value falls back to Imagery and writes the imagery value back, so
        ' the next start finds a known provider.
        If Me.txtArcGISService.Text = "" Then
            Me.txtArcGISService.Text = "Imagery"
            System.Environment.SetEnvironmentVariable("AVAArcGISProvider", g_MapImagery, EnvironmentVariableTarget.User)
        End If

        If g_isStandAlone Then
            ' An empty CustomerID is filled from the registry's licence UserID and RegCode, and
            ' RegDate gets the same fixed value that butClearReg_Click writes.
            If My.Settings.CustomerID = "" Then
                My.Settings.CustomerID = GetSetting("GeoSync GO", "ZTools License", "UserID", "")
                My.Settings.RegCode = GetSetting("GeoSync GO", "ZTools License", "RegCode", "")
                My.Settings.RegDate = "1/1/2000"
                My.Settings.Save()

            End If


            ' A standalone run that is not a trial must pass CheckRegistration, or the process
            ' ends here.
            If g_IsTrial = False Then
                If CheckRegistration() = True Then
                Else
                    End
                End If
            End If

            Me.chkIsTrial.Checked = g_IsTrial
            Me.radLicenseStandalone.Checked = True
            Me.txtLicenseCode.Text = My.Settings.RegCode
            Me.txtLicenseCust.Text = My.Settings.CustomerID
            Me.txtLicenseName.Text = My.Computer.Name
            Me.butRegister.Visible = True
        End If

        ' The executable path comes from the registry with a default install path; if its file is
        ' missing, both the box and g_CCexe are cleared, so g_CCexe is either empty or an existing
        ' file.
        txtCloudCompare.Text = GetSetting("GeoSync GO", "AM Tools", "CCPath", "C:\Program Files\CloudCompare\CloudCompare.exe")
        g_CCexe = txtCloudCompare.Text
        If Not IO.File.Exists(txtCloudCompare.Text) Then
            txtCloudCompare.Text = ""
            g_CCexe = ""
        End If
        ' This box later decides whether the PDAL and QGIS paths are filled at all.
        Me.chkIs64Bit.Checked = Is64Bit()

        ' The stored global projection, or g_KYSZProj4 when none is stored, also becomes the
        ' default projection.
        g_ProjectionGlobal = GetSetting("GeoSync GO", "AM Tools", "GlobalProj4", g_KYSZProj4)
        g_ProjectionDefault = g_ProjectionGlobal

        txtReadme.Text = My.Resources.updates

        ' Any failure while reading the last map view is ignored.
        Try
            g_ZMapLat = GetSetting("GeoSync GO", "AM Tools", "ZMapLat", "38.0")
            g_ZMapLng = GetSetting("GeoSync GO", "AM Tools", "ZMapLng", "-84.0")
            g_ZMapZoom = GetSetting("GeoSync GO", "AM Tools", "ZMapZoom", "3")
        Catch ex As Exception

        End Try

        ' Both branches prefer the first line of localfolder.txt in the shared app data folder.
        ' Without it, an empty ROOTPATH falls back to a fixed folder on drive C, and a stored
        ' ROOTPATH is used as it is.
        Dim rootPath As String = GetSetting("GeoSync GO", "AM Tools", "ROOTPATH", "")


        If rootPath = "" Then
            txtLocalPath.Text = rootPath
            Dim localFolderPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

            localFolderPath = localFolderPath & "\IxtaVik"

            CreateFolder(localFolderPath)

            Dim tmpLocalFld As String = ""
            Try
                ' Splitting on CR and LF and taking item 0 keeps just the first line; a missing
                ' file leaves tmpLocalFld empty.
                tmpLocalFld = System.IO.File.ReadAllText(localFolderPath & "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)
            Catch ex As Exception

            End Try

            If Not tmpLocalFld = "" Then
                txtLocalPath.Text = tmpLocalFld
            Else
                txtLocalPath.Text = IO.Path.GetFullPath("c:\gsgo3d")

            End If
        Else
            txtLocalPath.Text = rootPath

            Dim localFolderPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

            localFolderPath = localFolderPath & "\IxtaVik"

            CreateFolder(localFolderPath)

            Dim tmpLocalFld As String = ""
            Try
                tmpLocalFld = System.IO.File.ReadAllText(localFolderPath & "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)
            Catch ex As Exception

            End Try

            If Not tmpLocalFld = "" Then
                txtLocalPath.Text = tmpLocalFld
            Else
                txtLocalPath.Text = rootPath

            End If
        End If

        ' If the folder still does not exist after CreateFolder, the user is told and the fixed
        ' drive C folder is used instead.
        CreateFolder(txtLocalPath.Text)

        If Not IO.Directory.Exists(txtLocalPath.Text) Then

            ShowMessage("Problem encountered creating data path. " & vbCrLf & txtLocalPath.Text & vbCrLf & System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), False)

            txtLocalPath.Text = IO.Path.GetFullPath("c:\gsgo3d")

            CreateFolder(txtLocalPath.Text)

        End If

        ' The trailing backslash is trimmed from the default so the appended subfolders get one
        ' separator: "D:\data\" gives "D:\data\Projects". A stored ProjectPath replaces the
        ' default as it is.
        txtProjectPath.Text = txtLocalPath.Text.TrimEnd("\"c)
        txtProjectPath.Text = GetSetting("GeoSync GO", "AM Tools", "ProjectPath", txtProjectPath.Text)

        CreateFolder(txtProjectPath.Text & "\cloud_symbols")
        CreateFolder(txtProjectPath.Text & "\local_dems")
        CreateFolder(txtProjectPath.Text & "\Projects")

        ' g_rootProjects is the base of every per-project path, such as the tool forms' z_tools
        ' folders.
        g_rootProjects = txtProjectPath.Text & "\Projects"

        panUpdate.Visible = False
        ' The window title gets the running version appended.
        Me.Text &= " - " & Application.ProductVersion

        Dim tmpPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\GeoSync Go"
        ' The OSGeo default sits under the user's documents; a stored OSGEO setting replaces it,
        ' and failing that the first line of localfolder.txt does.
        txtOSGEO.Text = tmpPath & "\OSGeo4W64"

        Dim tPath As String

        tPath = GetSetting("GeoSync GO", "AM Tools", "OSGEO", "")

        If Not tPath = "" Then
            If Not tPath.ToLower = txtOSGEO.Text.ToLower Then
                txtOSGEO.Text = tPath
            End If
        Else
            Dim localFolderPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)

            localFolderPath = localFolderPath & "\IxtaVik"

            CreateFolder(localFolderPath)

            Dim tmpLocalFld As String = ""
            Try
                tmpLocalFld = System.IO.File.ReadAllText(localFolderPath & "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)
            Catch ex As Exception

            End Try

            If Not tmpLocalFld = "" Then
                txtOSGEO.Text = tmpLocalFld
            End If
        End If


        ' The case-insensitive check appends the OSGeo4W64 folder name when it is absent:
        ' "D:\tools" becomes "D:\tools\OSGeo4W64", while a path that already ends in it is kept.
        If Not txtOSGEO.Text.ToLower.EndsWith("\osgeo4w64") Then
            txtOSGEO.Text = txtOSGEO.Text & "\OSGeo4W64"
        End If

        ' A missing grid index shows the update link and panel. If that index exists but the
        ' second one is missing, GetLojicGrid is called.
        If Not IO.File.Exists(txtLocalPath.Text & "\grids\KYAPED_Dems.shp.gse.xml") Then
            linkgrids.Visible = True
            panUpdate.Visible = True
        ElseIf Not IO.File.Exists(txtLocalPath.Text & "\grids\LojicTile.shp.gse.xml") Then
            GetLojicGrid()
        End If


        Dim tmpFld As String = ""

        tmpFld = tmpPath

        CreateFolder(tmpPath)

        tmpPath = tmpPath & "\Manager"

        CreateFolder(tmpPath)

        ' g_rootData is the Manager folder under documents; its common\preferences folder holds
        ' the proj4 defaults file handled below.
        g_rootData = tmpPath

        CreateFolder(tmpPath & "\_gotools")
        CreateFolder(tmpPath & "\common")
        CreateFolder(tmpPath & "\common\preferences")

        CreateFolder(CheckforSlash(g_rootData) & "_temp")


        Dim docsPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        CreateFolder(docsPath)
        tmpPath = docsPath & "\GeoSync Go"
        CreateFolder(docsPath)

        Dim isValid As Boolean = False
        ' CheckLicenseGo fills the ByRef account fields, and in standalone mode its result is
        ' overridden with True.
        isValid = CheckLicenseGo(m_Account, m_UserName, m_Level, m_Expires, m_Company, m_Status)
        If g_isStandAlone Then
            isValid = g_isStandAlone
        End If

        ' When not authorised, only the label changes: projects, tool paths and the tool tree are
        ' not loaded, but the rest of the load still runs.
        If isValid = False Then
            ToolStripLabel1.Text = "Not Authorized..."
            ToolStripLabel1.ForeColor = Color.Red
        Else
            txt3DSource.Text = GetSetting("GeoSync GO", "3dPub", "SourcePath", "")
            ' A stored source folder that no longer exists falls back to gsgo3d\source under
            ' documents, and g_Account is appended in both cases.
            If IO.Directory.Exists(txt3DSource.Text) Then
            Else
                txt3DSource.Text = docsPath & "\gsgo3d\source"
            End If
            txt3DSource.Text &= "\" & g_Account

            CreateFolder(g_rootProjects)

            Dim sDir As String = g_rootProjects

            Dim lst As String() = IO.Directory.GetDirectories(sDir)

            ' An empty Projects folder gets a Project1 folder, so the combo has at least one item
            ' for SelectedIndex 0.
            If lst.Length = 0 Then
                CreateFolder(sDir & "\Project1")
            End If

            lst = IO.Directory.GetDirectories(sDir)

            Dim fld As String
            Dim tmpFilename As String
            Dim tmpExt As String
            For Each fld In lst
                ' The name that GetFileName returns in tmpFilename is what is listed as the
                ' project.
                GetFileName(fld, tmpFilename, tmpExt)
                cboProject.Items.Add(tmpFilename)

            Next
            Dim tmpProject As String = GetSetting("GeoSync GO", "AM Tools", "ZToolsProject", "")
            ' Index 0 is selected first, so there is always a project; the saved name is then
            ' applied to Text, and a failure there is ignored.
            cboProject.SelectedIndex = 0
            If Not tmpProject = "" Then
                Try
                    cboProject.Text = tmpProject
                Catch ex As Exception

                End Try

            End If

            Dim tBin As String = ""
            Dim tQGIS As String = ""
            If g_isStandAlone Then
                ' Standalone installs use the OSGeo folder beside the executable and replace
                ' whatever was resolved above.
                txtOSGEO.Text = System.Windows.Forms.Application.StartupPath & "\OSGeo4W64"
            End If
            ' Paths are set only on 64-bit. The PDAL and QGIS boxes are filled only when the bin
            ' folder exists; otherwise both are empty and the OSGeo link is shown. On 32-bit both
            ' boxes are left untouched.
            If chkIs64Bit.Checked Then
                If IO.Directory.Exists(txtOSGEO.Text) Then
                    tBin = txtOSGEO.Text & "\bin"
                    If IO.Directory.Exists(tBin) Then
                        tQGIS = txtOSGEO.Text
                    Else
                        linkOSGEO.Visible = True
                        panUpdate.Visible = True

                    End If
                Else
                    linkOSGEO.Visible = True
                    panUpdate.Visible = True

                End If
                If System.IO.Directory.Exists(tBin) Then
                    txtPdalPath.Text = tBin

                Else
                    txtPdalPath.Text = ""
                End If

                If System.IO.Directory.Exists(tQGIS) Then
                    txtQGISPath.Text = tQGIS
                Else
                    txtQGISPath.Text = ""
                End If
            End If
            ' The tool tree is loaded only for an authorised run.
            LoadToolTree()

        End If

        ' Tool forms call back into this form through g_Form, for example LinkFolderClick from
        ' their folder links.
        g_Form = Me

        cboSummarizeFolder.Items.Clear()
        cboSummarizeFolder.Items.Add(g_rootProjects)
        cboSummarizeFolder.SelectedIndex = 0

        Dim prefs As String = ""
        Dim preferenceFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        ' A missing defaults file is created holding only g_KYSZProj4. An existing file gets that
        ' entry appended if absent, checked without regard to case, and the Geographic 4326 line
        ' appended if absent, checked with case. A fresh file therefore gets the 4326 line on the
        ' next start.
        If IO.File.Exists(preferenceFile) Then
            Try
                Dim fileText As String = System.IO.File.ReadAllText(preferenceFile)
                prefs = fileText
                If prefs.ToLower.Contains(g_KYSZProj4.ToLower) Then

                Else
                    prefs &= vbCrLf & g_KYSZProj4
                    System.IO.File.WriteAllText(preferenceFile, prefs)
                End If
                If prefs.Contains("Geographic(4326) | " & g_4326) Then
                Else
                    prefs &= vbCrLf & "Geographic(4326) | " & g_4326
                    System.IO.File.WriteAllText(preferenceFile, prefs)
                End If


            Catch ex As Exception

            End Try
        Else
            prefs = g_KYSZProj4
            System.IO.File.WriteAllText(preferenceFile, prefs)
        End If

        g_rootFolder = txtLocalPath.Text
        If g_isStandAlone Then
            GetUpdates()
        End If

        ' The index files download in the background; on completion the worker is disposed and set
        ' to Nothing, so this runs once per load.
        m_WorkerDownload.RunWorkerAsync()

        ProcessTool("select_project...")

        ' The package update worker runs only if it was created.
        If Not m_workerPackageUpdates Is Nothing Then m_workerPackageUpdates.RunWorkerAsync()

    End Sub

    Private Sub butRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegister.Click
        Dim p As New frmRegistration
        p.ShowDialog()
        p.Dispose()
        p = Nothing

    End Sub

    Private Sub butClearReg_Click(sender As System.Object, e As System.EventArgs) Handles butClearReg.Click
        ' UpdateZLicense changes nothing and returns False, so clearing rests on the local steps
        ' below: reset RegDate and RegCode, delete ztools.cfg, then close.
        Dim zTools As New clsZToolsGsGO
        zTools.UpdateZLicense(txtLicenseCust.Text, txtLicenseCode.Text, "")
        zTools = Nothing

        My.Settings.RegDate = "1/1/2000"
        My.Settings.RegCode = ""
        My.Settings.Save()

        Dim szPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\IxtaVik\Z-Tools\ztools.cfg"

        Try
            DeleteFile2(szPath)
        Catch ex As Exception

        End Try

        Me.Close()

    End Sub

    Private Sub butDeedRunner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeedRunner.Click
        ' The folder is created first; StartApplication gets a single string made of the project's
        ' DeedRunner folder and the OSGeo path, joined by a pipe.
        CreateFolder(g_rootProjects & "\" & g_Project & "\DeedRunner")
        m_Deed = New DeedRunner10.frmDeedRunner
        m_Deed.StartApplication(g_rootProjects & "\" & g_Project & "\DeedRunner|" & txtOSGEO.Text)
        m_Deed.Show()

    End Sub

    ''' <summary>
    ''' Close and Dispose are tried separately, so a failing Close still leads to Dispose and to
    ''' m_Deed being set to Nothing for the next launch.
    ''' </summary>
    Private Sub m_Deed_DeedRunnerClosed() Handles m_Deed.DeedRunnerClosed
        If Not m_Deed Is Nothing Then
            Try
                m_Deed.Close()
            Catch ex As Exception

            End Try
            Try
                m_Deed.Dispose()
                m_Deed = Nothing
            Catch ex As Exception

            End Try


        End If
    End Sub

    Private Sub labelUpdateAvailable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labelUpdateAvailable.Click
        Try
            ' The page is opened through the shell, which hands it to the default browser, and
            ' then the main form closes.
            Dim szURI As String = "https://downloads.example/site/pub/downloads"

            Dim proc As New System.Diagnostics.Process()
            proc.StartInfo.FileName = szURI
            proc.StartInfo.UseShellExecute = True
            proc.Start()
            proc.Dispose()
            proc = Nothing
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_WorkerDownload_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerDownload.DoWork
        Try
            ' This runs on the worker thread; all downloads share one Try, so the first failure
            ' skips the ones after it.
            DownloadIndexFile("Z-Tools_Videos.csv")

            DownloadIndexFile("tennessee_dem.shp.gse.xml")
            DownloadIndexFile("milwaukee_co_nad27_sps_2010.shp.gse.xml")
            DownloadIndexFile("milwaukee_co_nad83_county_2010.shp.gse.xml")
            DownloadIndexFile("milwaukee_co_nad83_sps_2010.shp.gse.xml")

            DownloadIndexFile("mo_st_louis_1m_2017.shp.gse.xml")
            DownloadIndexFile("marion_co_in_1m_dem_2016.shp.gse.xml")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub m_WorkerDownload_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerDownload.RunWorkerCompleted
        m_WorkerDownload.Dispose()
        m_WorkerDownload = Nothing
    End Sub

    Private Sub txtManagement_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtManagement.KeyDown
        ' Alt+Shift with a fixed code in the box opens frmManage modally.
        If e.Alt And e.Shift Then

            If txtManagement.Text = "gps2gis3250" Then
                Dim p As New frmManage

                p.ShowDialog()
                p.Dispose()
                p = Nothing
            End If

        End If
    End Sub

    Private Sub txtManagement_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtManagement.KeyPress

    End Sub

    Private Sub txtManagement_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtManagement.TextChanged

    End Sub

    Private Sub cboReferenceLayer_DropDown(sender As System.Object, e As System.EventArgs) Handles cboReferenceLayer.DropDown

        ' The list is rebuilt from the project's xml folder on every drop-down.
        Me.cboReferenceLayer.Items.Clear()

        Dim tmpFld As String = g_rootProjects & "\" & g_Project & "\xml"
        Dim lst As String() = IO.Directory.GetFiles(tmpFld, "*.xml")

        Dim fld As String
        Dim tmpFilename As String
        Dim tmpPath As String

        For Each fld In lst
            GetFileName(fld, tmpFilename, tmpPath)

            ' A polygon or polyline .qgis.xml layer is converted: the processed DataSet is written
            ' beside it as .shp.gse.xml, the original is deleted, and the new name is listed.
            ' Other .qgis.xml layers are left as they are and not listed.
            If fld.ToLower.EndsWith(".qgis.xml") Then
                Dim x As New clsQGISXML
                Dim myData As DataSet = x.ProcessXML(fld)

                ' The geometry type is read from the first row of the second table, in lower case.
                If myData.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Or myData.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
                    ' The last nine characters are replaced with the lower-case suffix so the
                    ' Replace calls match whatever the casing: "Roads.QGIS.XML" becomes
                    ' "Roads.qgis.xml" and then "Roads.shp.gse.xml".
                    tmpFilename = tmpFilename.Substring(0, tmpFilename.Length - ".qgis.xml".Length) & ".qgis.xml"
                    myData.WriteXml(tmpPath & "\" & tmpFilename.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                    IO.File.Delete(fld)
                    x = Nothing
                    Me.cboReferenceLayer.Items.Add(tmpFilename.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
            Else
                Dim myData As New DataSet
                myData.ReadXml(fld, XmlReadMode.ReadSchema)

                ' Other layers are read with their schema and go through the same geometry test.
                If myData.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Or myData.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
                    Me.cboReferenceLayer.Items.Add(tmpFilename)
                End If
            End If
        Next

    End Sub

    Private Sub cboReferenceLayer_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboReferenceLayer.SelectedIndexChanged

    End Sub

    Private Sub cboHotSpots_DropDown(sender As System.Object, e As System.EventArgs) Handles cboHotSpots.DropDown
        Me.cboHotSpots.Items.Clear()
        Dim tmpFld As String
        Dim tmpFilename As String
        Dim tmpPath As String

        Try
            Dim lst As String() = IO.Directory.GetFiles(g_rootProjects & "\" & g_Project & "\hotspot")

            For Each tmpFld In lst
                GetFileName(tmpFld, tmpFilename, tmpPath)

                ' The .xml match is case-sensitive; any failure, such as a missing hotspot folder,
                ' leaves the list empty.
                If tmpFilename.EndsWith(".xml") Then
                    Me.cboHotSpots.Items.Add(tmpFilename)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboHotSpots_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboHotSpots.SelectedIndexChanged

    End Sub

    Private Sub butRefreshUserFolder_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshUserFolder.Click
        RefreshUserGridFolder()
    End Sub

    Private Sub RefreshUserGridFolder()
        Me.lsvUserGrid.Items.Clear()

        Dim tmpFld As String = g_rootFolder & "\grids\user"
        ' The folder is created first, so GetFiles finds an empty folder rather than a missing
        ' one.
        CreateFolder(tmpFld)

        Dim lst As String() = IO.Directory.GetFiles(tmpFld, "*.shp.gse.xml")

        Dim myData As DataSet
        Dim fld As String
        Dim tmpFilename As String
        Dim tmpPath As String
        Dim tmpItem As ListViewItem

        For Each fld In lst
            GetFileName(fld, tmpFilename, tmpPath)

            tmpItem = Me.lsvUserGrid.Items.Add(tmpFilename)

            myData = New DataSet
            myData.ReadXml(fld, XmlReadMode.ReadSchema)

            ' The sub-item shows the number of rows in the layer's first table.
            tmpItem.SubItems.Add(myData.Tables(0).Rows.Count.ToString)
            myData.Dispose()
            myData = Nothing

        Next
    End Sub

    Private Sub RefreshDownloadGridFolder()
        Me.lsvDownload.Items.Clear()

        Dim tmpFld As String = g_rootFolder & "\grids\downloads"
        Dim lst As String() = IO.Directory.GetFiles(tmpFld, "*.shp.gse.xml")

        Dim myData As DataSet
        Dim fld As String
        Dim tmpFilename As String
        Dim tmpPath As String
        Dim tmpItem As ListViewItem

        For Each fld In lst
            GetFileName(fld, tmpFilename, tmpPath)

            tmpItem = Me.lsvDownload.Items.Add(tmpFilename)

            myData = New DataSet
            myData.ReadXml(fld, XmlReadMode.ReadSchema)

            ' The sub-item shows the number of rows in the layer's first table.
            tmpItem.SubItems.Add(myData.Tables(0).Rows.Count.ToString)
            myData.Dispose()
            myData = Nothing

        Next
    End Sub

    Private Sub butRefreshDownload_Click(sender As System.Object, e As System.EventArgs) Handles butRefreshDownload.Click
        RefreshDownloadGridFolder()

    End Sub

    Private Sub butDeployDownload_Click(sender As System.Object, e As System.EventArgs) Handles butDeployDownload.Click
        Dim tmpFldUser As String = g_rootFolder & "\grids\user"
        Dim tmpFldDownload As String = g_rootFolder & "\grids\downloads"
        CreateFolder(tmpFldUser)

        For Each itm In Me.lsvDownload.CheckedItems
            Try
                ' Checked downloads overwrite same-named user grids. A failed copy is reported and
                ' the loop continues, and the user list is refreshed afterwards.
                System.IO.File.Copy(tmpFldDownload & "\" & itm.text, tmpFldUser & "\" & itm.text, True)
            Catch ex As Exception
                ShowMessage("Problem encountered deploying grid. " & vbCrLf & itm.text & vbCrLf & ex.Message, False)
            End Try

        Next

        RefreshUserGridFolder()
    End Sub

    Private Sub butSignin_Click(sender As System.Object, e As System.EventArgs) Handles butSignin.Click
        ' The login form is created once and reused on later clicks.
        If m_Login Is Nothing Then
            m_Login = New GeosyncLoginForm1
        End If
        m_Login.ShowDialog()


    End Sub

End Class
