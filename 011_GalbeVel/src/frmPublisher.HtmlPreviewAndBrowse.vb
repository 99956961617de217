' Builds a local preview web page for a point-cloud viewer from HTML templates and the form's
' controls. It also handles the form events that choose a settings XML, refresh the projection
' list, save settings and pick LAS/LAZ input. MakeHTMLLocal fills the base template's placeholders
' from the controls and splices in annotation rows from the grid. It adds extra point clouds
' described by saved XML files, writes the page into the server folder derived from
' g_rootProjects, and opens it. Choosing a settings XML in cboInFile sets m_Folder and m_XML,
' which the save and preview buttons then rely on, so those buttons stay disabled until a readable
' XML is picked. Button1_Click records the chosen source files and totals their points from LAS
' headers through CountLASPoints.
Imports GalbeVel.modFeaturestoPointCloud
Imports System.IO

Partial Public Class frmPublisher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces argFolder-local.html and argFolder-local.gshtml in the server folder by textual
    ''' placeholder substitution, then opens the html copy. Each String.Replace swaps every
    ''' occurrence of a tag, and a tag missing from the template is simply left alone.
    ''' </summary>
    Private Sub MakeHTMLLocal(ByVal argFolder As String)
        Dim l_New As String = ""
        Dim l_sceneout As String = ""
        Dim l_InHTML As String
        Dim l_OutHTML As String
        Dim l_InFolder As String
        Dim l_OutFolder As String

        Dim l_Path As String
        Dim l_File As String

        Dim l_Data As DataTable
        Dim l_Annotation As String

        ' GetFileName puts the name part in its second argument and the folder part in its third,
        ' so l_File holds the folder of g_rootProjects here and "server" is appended directly to
        ' it.
        GetFileName(g_rootProjects, l_Path, l_File)
        Dim l_outFolderWeb = l_File & "server"
        l_InFolder = argFolder
        l_OutFolder = l_outFolderWeb


        l_New = My.Resources.cdp_base_16_html
        ' l_File is reused from here on as the page path, for example "...server\site.html" when
        ' argFolder is "site"; ".html" is later rewritten into the two output names.
        l_File = l_outFolderWeb & "\" & l_InFolder & ".html"

        l_New = l_New.Replace("<FOV>", NumericUpDown1.Value.ToString)
        l_New = l_New.Replace("<LENGTHUNIT>", "m")

        l_New = l_New.Replace("<POINTBUDGET>", cboPointBudget.Text)
        l_New = l_New.Replace("<EDLENABLED>", chkEDL.Checked.ToString.ToLower)
        l_New = l_New.Replace("<BACKGROUND>", cboBackground.Text)

        l_New = l_New.Replace("<EDLSTRENGTH>", txtEDLStrength.Text)
        l_New = l_New.Replace("<EDLRADIUS>", txtEDLRadius.Text)
        ' l_sceneout is still empty, so this strips the <GEOJSON> tag from the page.
        l_New = l_New.Replace("<GEOJSON>", l_sceneout)
        l_New = l_New.Replace("<GRADIENT>", cboMatGradient.Text)

        Dim l_Description As String
        ' The description block is raw HTML built from the text boxes, so any markup typed into
        ' txtDocDesc passes through unescaped.
        l_Description = "<p> " & txtDocDesc.Text & "<br>Cloud Units: " & Me.cboPointUnits.Text & "<br>Display Units: " & Me.cboLengthUnit.Text
        l_Description = l_Description & "<br><a href=""https://viewerhelp.example/3dviewer-basics"" target=""_blank"">(3D Viewer Help)</a></p>"

        l_New = l_New.Replace("<DESCRIPTION>", l_Description)
        l_New = l_New.Replace("<FOLDERNAME>", cboPointCloud.Text)
        Try
            l_New = l_New.Replace("<NAME>", txtDocName.Text)
        Catch ex As Exception

        End Try

        ' The prefix test is case-insensitive, so "Color:Red" lowercases to "color:red", sets the
        ' color type to COLOR and picks that case's hex value. A "color:" name not listed in the
        ' Select leaves the <COLOR> tag unreplaced.
        If cboColorType.Text.ToLower.StartsWith("color:") = True Then
            l_New = l_New.Replace("<POINTCOLORTYPE>", "COLOR")
            Select Case cboColorType.Text.ToLower
                Case "color:purple"
                    l_New = l_New.Replace("<COLOR>", "0x8a2be2")
                Case "color:red"
                    l_New = l_New.Replace("<COLOR>", "0xcc0000")
                Case "color:blue"
                    l_New = l_New.Replace("<COLOR>", "0x003366")
                Case "color:white"
                    l_New = l_New.Replace("<COLOR>", "0xffffff")
                Case "color:green"
                    l_New = l_New.Replace("<COLOR>", "0x00ff7f")
                Case "color:yellow"
                    l_New = l_New.Replace("<COLOR>", "0xffff00")
                Case "color:black"
                    l_New = l_New.Replace("<COLOR>", "0x000000")
            End Select
        Else
            ' Any other color type is passed through as typed, and <COLOR> gets a fixed default
            ' because the viewer ignores it in that mode only if the template does so.
            l_New = l_New.Replace("<COLOR>", "0xffffff")
            l_New = l_New.Replace("<POINTCOLORTYPE>", cboColorType.Text)
        End If
        l_New = l_New.Replace("<POINTSIZE>", txtPointSize.Text)
        l_New = l_New.Replace("<POINTSIZETYPE>", cboSizeType.Text)
        ' The percentage control is divided by 100 and formatted with the invariant culture, so 75
        ' becomes "0.75" even where the locale uses a decimal comma.
        l_New = l_New.Replace("<OPACITY>", (NumericUpDown3.Value / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))

        Try
            l_New = l_New.Replace("<HTMIN>", txtHtMin.Text)
            l_New = l_New.Replace("<HTMAX>", txtHtMax.Text)
        Catch ex As Exception

        End Try

        Try
            l_New = l_New.Replace("<GAMMA>", txtGamma.Text)
            l_New = l_New.Replace("<BRIGHTNESS>", txtBrightness.Text)
            l_New = l_New.Replace("<CONTRAST>", txtContrast.Text)
        Catch ex As Exception

        End Try
        Try
            l_New = l_New.Replace("<INTGAMMA>", txtIntGamma.Text)
            l_New = l_New.Replace("<INTBRIGHTNESS>", txtIntBrightness.Text)
            l_New = l_New.Replace("<INTCONTRAST>", txtintContrast.Text)
            ' The intensity range is written as "min,max" from the two text boxes, for example
            ' "0,64000".
            l_New = l_New.Replace("<INTENSITYRANGE>", txtIntMin.Text & "," & txtIntMax.Text)
        Catch ex As Exception

        End Try


        Try
            l_New = l_New.Replace("<ZPOSITION>", "2000")
        Catch ex As Exception

        End Try
        Try

            l_New = l_New.Replace("<CLOUDUNITS>", Me.cboPointUnits.Text)
            l_New = l_New.Replace("<DISPLAYUNITS>", Me.cboLengthUnit.Text)
        Catch ex As Exception

        End Try
        ' When a camera position was set, the saved position and look-at lines are inserted at the
        ' "//cameraposition" marker. The fit-to-screen call is commented out so the page keeps
        ' that camera instead of refitting. Without a position both vectors become "0,0,0" and
        ' fitting stays active.
        If txtCamPosition.Text <> "" Then
            l_New = l_New.Replace("<cxyz>", txtCamPosition.Text)
            l_New = l_New.Replace("<txyz>", txtCamTarget.Text)

            Dim l_PosLine As String = m_ScenePosition

            Dim l_LookAt As String = m_SceneLookAt
            l_New = l_New.Replace("//cameraposition", l_PosLine & vbCrLf & l_LookAt)
            l_New = l_New.Replace("viewer.fitToScreen();", "//viewer.fitToScreen();")
        Else
            l_New = l_New.Replace("<cxyz>", "0,0,0")
            l_New = l_New.Replace("<txyz>", "0,0,0")
        End If

        ' The grid's DataSource is cast to DataTable, so the grid must be bound to one. With zero
        ' rows the "//annotations" marker stays in the page.
        l_Data = DataGridView1.DataSource
        l_Annotation = ""
        If l_Data.Rows.Count > 0 Then
            For Each dr As DataRow In l_Data.Rows
                Dim cp As String = ""
                Dim ct As String = ""
                Dim hl As String = ""
                ' The camera and hyperlink columns are optional: a missing column throws, the
                ' error is swallowed and the value stays "". Because position and target share one
                ' Try, a missing cameraposition column also leaves the target empty.
                Try
                    If Not IsDBNull(dr("cameraposition")) Then cp = dr("cameraposition")
                    If Not IsDBNull(dr("cameratarget")) Then ct = dr("cameratarget")
                Catch ex As Exception
                End Try
                Try
                    If Not IsDBNull(dr("hyperlink")) Then hl = dr("hyperlink")
                Catch ex As Exception
                End Try


                ' xyz, title and description are required columns; description goes through
                ' ToString, so a DBNull description becomes an empty string.
                Dim l_Line As String = CreateAnnotation(dr("xyz"), dr("title"), dr("description").ToString, cp, ct, hl)
                l_Annotation = l_Annotation & l_Line & vbCrLf
            Next
            l_New = l_New.Replace("//annotations", l_Annotation)
        End If

        'Try and find multiple point clouds...
        Dim l_multiplePCs As String = ""
        ' Any failure in this block, such as a listed XML file that does not exist, ends the loop
        ' silently. Point-cloud snippets already appended before the failure are still inserted.
        Try
            'cdp_addpc_16_html
            Dim l_addPCHTML As String = My.Resources.cdp_addpc_16_html
            Dim sAdd As String = ""
            Dim l_folder3dv As String = g_rootProjects & "\" & g_Project & "\3dviewer\"
            'Add pointclouds
            Dim l_cams() As String
            If txtPointCloudList.Text <> "" Then
                Dim l_field As String = txtPointCloudList.Text
                Dim ds_xml As DataSet
                Dim dr_xml As DataRow
                ' txtPointCloudList holds comma-separated XML file names relative to the project's
                ' 3dviewer folder; items are not trimmed, so a space after a comma becomes part of
                ' the file name.
                l_cams = l_field.Split(",")
                For Each s In l_cams
                    'load XML file
                    sAdd = l_addPCHTML
                    ds_xml = New DataSet
                    ds_xml.ReadXml(l_folder3dv & s, XmlReadMode.ReadSchema)
                    ' Only the first row of the first table in each XML supplies that cloud's
                    ' settings, and each cloud gets a fresh copy of the add-point-cloud template.
                    dr_xml = ds_xml.Tables(0).Rows(0)
                    sAdd = sAdd.Replace("<FOV>", dr_xml("fov").ToString)
                    sAdd = sAdd.Replace("<EDLENABLED>", dr_xml("edl").ToString)
                    sAdd = sAdd.Replace("<FOLDERNAME>", dr_xml("pointcloud").ToString)
                    sAdd = sAdd.Replace("<NAME>", s)
                    If dr_xml("colortype").ToLower.StartsWith("color:") = True Then
                        sAdd = sAdd.Replace("<POINTCOLORTYPE>", "COLOR")
                        Select Case dr_xml("colortype").ToLower
                            Case "color:purple"
                                sAdd = sAdd.Replace("<COLOR>", "0x8a2be2")
                            Case "color:red"
                                sAdd = sAdd.Replace("<COLOR>", "0xcc0000")
                            Case "color:blue"
                                sAdd = sAdd.Replace("<COLOR>", "0x003366")
                            Case "color:white"
                                sAdd = sAdd.Replace("<COLOR>", "0xffffff")
                            Case "color:green"
                                sAdd = sAdd.Replace("<COLOR>", "0x00ff7f")
                            Case "color:yellow"
                                sAdd = sAdd.Replace("<COLOR>", "0xffff00")
                            Case "color:black"
                                sAdd = sAdd.Replace("<COLOR>", "0x000000")
                        End Select
                    Else
                        sAdd = sAdd.Replace("<COLOR>", "0xffffff")
                        sAdd = sAdd.Replace("<POINTCOLORTYPE>", dr_xml("colortype").ToString)
                    End If
                    sAdd = sAdd.Replace("<POINTSIZE>", dr_xml("pointsize").ToString)
                    sAdd = sAdd.Replace("<POINTSIZETYPE>", dr_xml("sizetype").ToString)
                    ' The stored opacity is a percentage, so a saved 50 becomes "0.5" in invariant
                    ' format.
                    sAdd = sAdd.Replace("<OPACITY>", CDbl(dr_xml("opacity") / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    ' Each optional group falls back to fixed defaults when a column is missing.
                    ' If the first Replace of a group succeeded, the fallback for that tag finds
                    ' nothing left to replace and only the remaining tags get defaults.
                    Try
                        sAdd = sAdd.Replace("<HTMIN>", dr_xml("htmin"))
                        sAdd = sAdd.Replace("<HTMAX>", dr_xml("htmax"))
                    Catch ex As Exception
                        sAdd = sAdd.Replace("<HTMIN>", "0")
                        sAdd = sAdd.Replace("<HTMAX>", "10000")
                    End Try
                    Try
                        sAdd = sAdd.Replace("<GRADIENT>", dr_xml("matgradient"))
                    Catch ex As Exception
                        sAdd = sAdd.Replace("<GRADIENT>", "GRAYSCALE")
                    End Try
                    Try
                        sAdd = sAdd.Replace("<GAMMA>", dr_xml("gamma"))
                        sAdd = sAdd.Replace("<BRIGHTNESS>", dr_xml("brightness"))
                        sAdd = sAdd.Replace("<CONTRAST>", dr_xml("contrast"))
                    Catch ex As Exception
                        sAdd = sAdd.Replace("<GAMMA>", "1")
                        sAdd = sAdd.Replace("<BRIGHTNESS>", "0")
                        sAdd = sAdd.Replace("<CONTRAST>", "0")
                    End Try
                    Try
                        sAdd = sAdd.Replace("<INTGAMMA>", dr_xml("intgamma"))
                        sAdd = sAdd.Replace("<INTBRIGHTNESS>", dr_xml("intbrightness"))
                        sAdd = sAdd.Replace("<INTCONTRAST>", dr_xml("intcontrast"))
                        sAdd = sAdd.Replace("<INTENSITYRANGE>", dr_xml("intmin").ToString & "," & dr_xml("intmax").ToString)
                    Catch ex As Exception
                        sAdd = sAdd.Replace("<INTGAMMA>", "1")
                        sAdd = sAdd.Replace("<INTBRIGHTNESS>", "0")
                        sAdd = sAdd.Replace("<INTCONTRAST>", "0")
                        sAdd = sAdd.Replace("<INTENSITYRANGE>", "0,64000")
                    End Try

                    l_multiplePCs = l_multiplePCs & sAdd

                Next
            End If

        Catch ex As Exception

        End Try
        ' The marker is replaced only when at least one extra cloud was built, so pages without
        ' extra clouds keep the "//multiplepointclouds" comment.
        If l_multiplePCs <> "" Then
            l_New = l_New.Replace("//multiplepointclouds", l_multiplePCs)
        End If

        ' Every ".html" in the path is replaced. For argFolder "site"
        ' the files are "...server\site-local.html" and "...server\site-local.gshtml", both with
        ' the same content.
        File.WriteAllText(Replace(l_File, ".html", "-local.html", Compare:=CompareMethod.Text), l_New)
        File.WriteAllText(Replace(l_File, ".html", "-local.gshtml", Compare:=CompareMethod.Text), l_New)
        'Also copy the local json file...
        Try
            ' The destination json is removed first, then replaced with the copy that sits beside
            ' the settings XML under m_Folder, if that copy exists. Errors in either step are
            ' ignored and do not stop the viewer from opening.
            DeleteFile2(l_outFolderWeb & "\pointclouds\" & m_Folder & "\" & m_Folder & "-local.json")
            Dim l_xmlFolder, l_xmlFile As String
            GetFileName(m_XML, l_xmlFile, l_xmlFolder)
            If File.Exists(l_xmlFolder & m_Folder & "\" & m_Folder & "-local.json") = True Then
                File.Copy(l_xmlFolder & m_Folder & "\" & m_Folder & "-local.json", l_outFolderWeb & "\pointclouds\" & m_Folder & "\" & m_Folder & "-local.json", True)
            End If
        Catch ex As Exception

        End Try

        ' The viewer opens the same -local.html path written above.
        OpenGSViewer(Replace(l_File, ".html", "-local.html", Compare:=CompareMethod.Text))

    End Sub

    ''' <summary>
    ''' Rebuilds the projection list on every drop-down: a fixed first entry, then each non-blank
    ''' line of proj4_defaults.txt. If the file is absent only the fixed entry is offered.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As System.Object, e As System.EventArgs) Handles cboProj4.DropDown
        Dim cboFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        cboProj4.Items.Clear()
        cboProj4.Items.Add("Set projection only if needed... does not reproject")
        If IO.File.Exists(cboFile) = True Then
            Dim l_lines() As String = File.ReadAllLines(cboFile)
            For Each s In l_lines
                If s.Trim <> "" Then
                    cboProj4.Items.Add(s)
                End If
            Next
        End If
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Persists the form's current settings to the settings XML chosen in cboInFile.
    ''' </summary>
    Private Sub butSave_Click(sender As System.Object, e As System.EventArgs) Handles butSave.Click
        SaveHTMLSettings(m_XML)
    End Sub

    ''' <summary>
    ''' Regenerates the preview only when a -local.html for m_Folder already exists in the server
    ''' folder. Settings are saved to m_XML before the page is rebuilt, so the XML on disk matches
    ''' what is previewed.
    ''' </summary>
    Private Sub butPreview_Click(sender As System.Object, e As System.EventArgs) Handles butPreview.Click
        Dim l_Name As String
        Dim l_Path As String

        GetFileName(g_rootProjects, l_Name, l_Path)
        Dim l_outFolderWeb = l_Path & "server"
        Dim l_html_old As String = l_outFolderWeb & "\" & m_Folder & "-local.html"
        If File.Exists(l_html_old) = True Then
            SaveHTMLSettings(m_XML)
            MakeHTMLLocal(m_Folder)
        End If
    End Sub

    ''' <summary>
    ''' All action buttons are disabled first and re-enabled only once the chosen XML and the
    ''' published files are found, so a failed selection cannot act on a stale file.
    ''' </summary>
    Private Sub cboInFile_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboInFile.TextChanged
        butPreview.Enabled = False
        butSave.Enabled = False
        butGetFeatures.Enabled = False
        butDelete.Enabled = False

        FillPointCloudList()

        ' An empty selection stops here, after the point-cloud list has already been refilled.
        If cboInFile.Text = "" Then Exit Sub
        Dim l_XmlName As String = cboInFile.Text
        'Enable buttons
        If File.Exists(txtFolder.Text & "\" & l_XmlName) = True Then
            'Read in XML
            Dim ds_xml As DataSet
            ds_xml = New DataSet
            ds_xml.ReadXml(txtFolder.Text & "\" & l_XmlName)
            ' MakeHTMLLocal names the page after m_Folder.
            m_Folder = ds_xml.Tables(0).Rows(0).Item("pointcloud").ToString


            ' m_XML and m_Folder are what the save, preview and page-building code rely on
            ' afterwards. If the chosen XML does not exist, both keep the values from the previous
            ' selection.
            m_XML = txtFolder.Text & "\" & l_XmlName
            FillHTMLSettings(m_Folder, txtFolder.Text & "\" & l_XmlName)
            butGetFeatures.Enabled = True
            butSave.Enabled = True
            butDelete.Enabled = True
        End If

        Dim l_Name As String
        Dim l_Path As String

        GetFileName(g_rootProjects, l_Name, l_Path)
        Dim l_outFolderWeb = l_Path & "server"
        ' Preview needs both the published cloud.js and an existing -local.html; the point count
        ' comes from cloud.js, and a read failure leaves txtPoints unchanged.
        If File.Exists(l_outFolderWeb & "\pointclouds\" & m_Folder & "\cloud.js") = True Then
            If File.Exists(l_outFolderWeb & "\" & m_Folder & "-local.html") = True Then
                butPreview.Enabled = True
            End If
            Try
                Dim l_numPts As Double = Me.ReadCloudJSPoints(l_outFolderWeb & "\pointclouds\" & m_Folder & "\cloud.js")
                txtPoints.Text = l_numPts.ToString
            Catch ex As Exception

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Lets the user pick a LAS/LAZ file either with a file dialog or from the project-folder form,
    ''' then copies it into txtFolder, overwriting any file of the same name. Copy errors are
    ''' ignored.
    ''' </summary>
    Private Sub Browse1()
        Dim l_Form As New frmProjectFolders
        l_Form.FillDirs(g_rootProjects & "\" & g_Project)
        l_Form.ShowDialog()
        If l_Form.Cancel = True Then
            l_Form.Dispose()
            l_Form = Nothing
            Exit Sub
        Else
            If l_Form.Browse = True Then
                Dim l_FileBrowse As New OpenFileDialog
                l_FileBrowse.Filter = "LAZ (*.laz)|*.laz|LAS (*.las)|*.las"
                If l_FileBrowse.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Dim l_File As String = l_FileBrowse.FileName
                    ' The extension check repeats the dialog filter because the user can still
                    ' type another file name; the match is case-insensitive.
                    If l_File.ToLower.EndsWith(".laz") = True Or l_File.ToLower.EndsWith(".las") = True Then
                        Dim l_outFile As String
                        Dim l_outFolder, l_outFile2 As String
                        GetFileName(l_File, l_outFile, l_outFolder)

                        l_outFile2 = txtFolder.Text & "\" & l_outFile

                        Try
                            System.IO.File.Copy(l_File, l_outFile2, True)
                        Catch ex As Exception

                        End Try
                    End If


                End If
                l_FileBrowse.Dispose()
                l_FileBrowse = Nothing
            Else
                'Copy file from server into our folder (blow away old file?)
                Dim l_File As String = l_Form.TextBox1.Text & "\" & l_Form.TextBox2.Text
                If System.IO.File.Exists(l_File) = True Then
                    Dim l_outFile2 As String
                    l_outFile2 = txtFolder.Text & "\" & l_Form.TextBox2.Text
                    Try
                        System.IO.File.Copy(l_File, l_outFile2, True)
                    Catch ex As Exception

                    End Try
                End If
            End If


        End If
        l_Form.Dispose()
        l_Form = Nothing

    End Sub

    ''' <summary>
    ''' Records the chosen source instead of copying it: txtFileFolder gets the path and txtBoxName
    ''' a suggested name. The Tag says how to read them: the full path for a browsed file, "file"
    ''' for one project file, "multi" for a comma-separated list. It then shows the file count and
    ''' total points.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim l_Form As New frmProjectFolders
        l_Form.FillDirs(g_rootProjects & "\" & g_Project)
        l_Form.ShowDialog()
        If l_Form.Cancel = True Then
            l_Form.Dispose()
            l_Form = Nothing
            Exit Sub
        Else
            txtBoxName.Enabled = True
            If l_Form.Browse = True Then
                Dim l_FileBrowse As New OpenFileDialog
                l_FileBrowse.Filter = "LAZ (*.laz)|*.laz|LAS (*.las)|*.las"
                If l_FileBrowse.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Dim l_File As String = l_FileBrowse.FileName
                    If l_File.ToLower.EndsWith(".laz") = True Or l_File.ToLower.EndsWith(".las") = True Then
                        Dim l_outFile As String
                        Dim l_outFolder, l_outFile2 As String
                        GetFileName(l_File, l_outFile, l_outFolder)
                        l_outFile2 = txtFolder.Text & "\" & l_outFile
                        txtFileFolder.Text = l_File
                        butImportCreate.Enabled = True
                        butImportPublish.Enabled = True
                        ' Dots become underscores in the suggested name, so "site.laz" gives
                        ' "site_laz".
                        l_outFile = l_outFile.Replace(".", "_")
                        txtBoxName.Text = l_outFile
                        txtBoxName.Tag = l_File
                    End If


                End If
                l_FileBrowse.Dispose()
                l_FileBrowse = Nothing
            Else

                'Not necessarily a single file...
                Dim l_files() As String = l_Form.TextBox2.Text.Split(",")
                ' A name list without commas splits into one item and is treated as a single file,
                ' and only then is the file's existence checked.
                If l_files.Length = 1 Then
                    Dim l_File As String = l_Form.TextBox1.Text & "\" & l_Form.TextBox2.Text
                    If System.IO.File.Exists(l_File) = True Then
                        Dim l_outFile2, l_outFile As String
                        GetFileName(l_File, l_outFile, l_outFile2)
                        l_outFile2 = txtFolder.Text & "\" & l_Form.TextBox2.Text
                        txtFileFolder.Text = l_File
                        butImportCreate.Enabled = True
                        butImportPublish.Enabled = True
                        l_outFile = l_outFile.Replace(".", "_")
                        txtBoxName.Text = l_outFile
                        txtBoxName.Tag = "file"
                    End If
                Else
                    'multiple files...
                    txtBoxName.Text = l_Form.TextBox2.Text
                    txtFileFolder.Text = l_Form.TextBox1.Text
                    txtBoxName.Tag = "multi"
                    butImportCreate.Enabled = False
                    butImportPublish.Enabled = True
                    txtBoxName.Enabled = False
                End If
            End If

            ' The label is reset first so a failed count does not leave the previous totals on
            ' screen.
            labPoints.Text = "Files: 0 Points: 0"
            ' For several files each named file in the txtFileFolder folder is counted and the
            ' counts are summed, and -1 means reading the header failed. 12,345,678 points show
            ' as "12.35 M".
            Dim l_numFiles As Integer = 1
            Dim l_numLasPts As Double = 0
            ' Single-file cases count txtFileFolder directly because both of them store the full
            ' file path there.
            If CStr(txtBoxName.Tag) = "multi" Then
                Dim l_names() As String = txtBoxName.Text.Split(",")
                l_numFiles = l_names.Length
                For Each l_name As String In l_names
                    l_numLasPts += CountLASPoints(txtFileFolder.Text & "\" & l_name)
                Next
            Else
                l_numLasPts = CountLASPoints(txtFileFolder.Text)
            End If
            Dim l_numLasPts2 As String = Format(l_numLasPts / 1000000, "0.00 M")

            labPoints.Text = "Files: " & l_numFiles & " Points: " & l_numLasPts2

        End If
        l_Form.Dispose()
        l_Form = Nothing
    End Sub

    ''' <summary>
    ''' Returns the header's "number of point records" value, or 0 when the file does not exist or
    ''' the header has no such line, and -1 when reading or parsing throws.
    ''' </summary>
    Private Function CountLASPoints(ByVal argLAS As String) As Double
        Dim l_LASList() As String
        Try
            If File.Exists(argLAS) = True Then
                Dim l_info, l_line As String
                l_info = ReadLASHeader(argLAS, False)
                ' Line feeds are removed and the text split on carriage returns, so CRLF and CR
                ' endings both give one entry per header line.
                l_info = l_info.Replace(Chr(10), "")
                l_LASList = l_info.Split(Chr(13))
                For Each l_line In l_LASList

                    ' The key is the lowercased, trimmed text before the first colon; only the
                    ' point-record key returns, the other listed keys are matched and skipped.
                    Select Case l_line.ToLower.Trim.Split(":")(0)
                        Case "version major.minor"
                        Case "number of point records"
                            ' Val reads the leading number after the colon, so "Number of point
                            ' records: 1234567" returns 1234567, and it stops at the first
                            ' character that is not part of a number.
                            Return Val(l_line.ToLower.Trim.Split(":")(1).Trim)
                        Case "min x y z", "max x y z"
                    End Select
                Next


                Return 0
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
End Class
