' Fills a Potree viewer HTML template with settings taken from this form's controls and writes the
' finished page into m_3dFolder. A template is chosen first: the 1.6 variant when g_PotreeVersion
' is "1.6", and a GeoJSON variant whenever the source folder holds a .geojson file. The GeoJSON
' check runs last, so it overrides the version choice. Angle-bracket placeholders and marker
' comments such as //annotations are then swapped in by plain string replacement. Extra point
' clouds named in txtPointCloudList are each built from a second template, using values from that
' child's own XML files, and are pasted in at //multiplepointclouds.
Imports System.IO

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The method has no result value; its output is the two files written at the end. Any
    ''' exception outside the many local Try blocks stops it before either file is written.
    ''' </summary>
    Private Sub MakeHTMLLocal()
        'this method build the html file for local hosting
        'that way we can use local disk storage and avoid excess storage charges will allowing
        'full functionality.

        'read template
        Dim sHTML As String = ""
        'how to handle when the folder contains a geojson file instead of individual las/laz files
        'pull the geojson from the pointclouds directory and load off of valreren
        'use a different index file
        Dim sHtmlFile = Application.StartupPath & "\potree\html\cdp_base.html.txt"
        Dim sGeoJSONFilePath = ""
        ' The version choice comes before the GeoJSON check, so a folder with a .geojson file gets
        ' the GeoJSON template even when the version is 1.6.
        If g_PotreeVersion = "1.6" Then sHtmlFile = Application.StartupPath & "\potree\html\cdp_base_16.html.txt"
        ' Directory.GetFiles throws if the source folder does not exist, and nothing here catches
        ' it, so no page is produced in that case.
        Dim sGeoJSONFiles = Directory.GetFiles(modGsGOAM.GetLocalSourcPath() & "\" & m_FolderName, "*.geojson")
        If sGeoJSONFiles.Length > 0 Then
            Dim sGeoJSONFile = ""
            Dim sGeoJSONFolder = ""
            ' Only the first match is used. The name that GetFileName places in sGeoJSONFile is
            ' appended to the remote folder path built on the next lines.
            modFeaturestoPointCloud.GetFileName(sGeoJSONFiles(0), sGeoJSONFile, sGeoJSONFolder)
            sHtmlFile = Application.StartupPath & "\potree\html\cdp_base2_geojson.html.txt"
            sGeoJSONFilePath = "https://cloudstore.example/pointclouds/" & m_FolderName & "/" & sGeoJSONFile
        End If

        ' ReadAllText throws if the chosen template file is missing, which ends the method before
        ' any file is written.
        sHTML = File.ReadAllText(sHtmlFile)

        Dim s3dFilePath As String = m_3dFolder & "\" & m_FolderName & ".html"


        'update placeholders in the template
        sHTML = sHTML.Replace("<FOV>", NumericUpDown1.Value.ToString())
        sHTML = sHTML.Replace("<LENGTHUNIT>", cboLengthUnit.Text)
        sHTML = sHTML.Replace("<POINTBUDGET>", cboPointBudget.Text)
        ' Boolean.ToString gives "True" or "False"; lowering it yields the JavaScript literals
        ' true and false.
        sHTML = sHTML.Replace("<EDLENABLED>", chkEDL.Checked.ToString.ToLower)
        sHTML = sHTML.Replace("<BACKGROUND>", cboBackground.Text)
        sHTML = sHTML.Replace("<EDLSTRENGTH>", txtEDLStrength.Text)
        sHTML = sHTML.Replace("<EDLRADIUS>", txtEDLRadius.Text)
        ' Without a GeoJSON file this inserts an empty string, so the placeholder disappears
        ' rather than staying in the page.
        sHTML = sHTML.Replace("<GEOJSON>", sGeoJSONFilePath)
        sHTML = sHTML.Replace("<GRADIENT>", cboMatGradient.Text)
        ' The description text is concatenated as typed, so any HTML markup in it becomes part of
        ' the page.
        Dim sDescription As String = "<p> " & txtDocDesc.Text & "<br>Cloud Units: " & cboPointUnits.Text & "<br>Display Units: " & cboLengthUnit.Text
        sDescription = sDescription & "<br><a href=""https://help.example/3dviewer-basics"" target=""_blank"">(3D Viewer Help)</a></p>"
        sHTML = sHTML.Replace("<DESCRIPTION>", sDescription)
        ' The folder name comes from the point cloud combo, lowercased, not from m_FolderName.
        sHTML = sHTML.Replace("<FOLDERNAME>", cboPointCloud.Text.ToLower)
        Try
            ' If m_SelRow cannot supply a "name" value, the exception is swallowed and the <NAME>
            ' placeholder stays in the page unchanged.
            sHTML = sHTML.Replace("<NAME>", m_SelRow("name").ToString())
        Catch ex As Exception

        End Try
        ' The prefix test is case-insensitive, e.g. "Color:Red" sets the type to COLOR and the
        ' colour to the red value. A "color:" entry not listed below leaves <COLOR> unreplaced.
        If cboColorType.Text.ToLower.StartsWith("color:") Then
            sHTML = sHTML.Replace("<POINTCOLORTYPE>", "COLOR")
            Select Case cboColorType.Text.ToLower
                Case "color:purple"
                    sHTML = sHTML.Replace("<COLOR>", "0x8a2be2")
                Case "color:red"
                    sHTML = sHTML.Replace("<COLOR>", "0xcc0000")
                Case "color:blue"
                    sHTML = sHTML.Replace("<COLOR>", "0x003366")
                Case "color:white"
                    sHTML = sHTML.Replace("<COLOR>", "0xffffff")
                Case "color:green"
                    sHTML = sHTML.Replace("<COLOR>", "0x00ff7f")
                Case "color:yellow"
                    sHTML = sHTML.Replace("<COLOR>", "0xffff00")
                Case "color:black"
                    sHTML = sHTML.Replace("<COLOR>", "0x000000")
            End Select
        Else
            ' Non-colour types still get a colour value so the template stays complete; the combo
            ' text itself is passed through as the colour type.
            sHTML = sHTML.Replace("<COLOR>", "0xffffff")
            sHTML = sHTML.Replace("<POINTCOLORTYPE>", cboColorType.Text)
        End If
        sHTML = sHTML.Replace("<POINTSIZE>", txtPointSize.Text)
        sHTML = sHTML.Replace("<POINTSIZETYPE>", cboSizeType.Text)
        ' The control holds a percentage, e.g. 75 becomes 0.75. The invariant culture keeps the
        ' dot decimal separator on any locale, as JavaScript expects.
        sHTML = sHTML.Replace("<OPACITY>", (NumericUpDown3.Value / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
        Try
            sHTML = sHTML.Replace("<HTMIN>", txtHtMin.Text)
            sHTML = sHTML.Replace("<HTMAX>", txtHtMax.Text)
        Catch ex As Exception

        End Try
        Try
            sHTML = sHTML.Replace("<GAMMA>", txtGamma.Text)
            sHTML = sHTML.Replace("<BRIGHTNESS>", txtBrightness.Text)
            sHTML = sHTML.Replace("<CONTRAST>", txtContrast.Text)
        Catch ex As Exception

        End Try
        Try
            sHTML = sHTML.Replace("<INTGAMMA>", txtIntGamma.Text)
            sHTML = sHTML.Replace("<INTBRIGHTNESS>", txtIntBrightness.Text)
            sHTML = sHTML.Replace("<INTCONTRAST>", txtintContrast.Text)
            ' Both boxes are joined as "min,max", e.g. 0 and 65535 give "0,65535".
            sHTML = sHTML.Replace("<INTENSITYRANGE>", txtIntMin.Text & "," & txtIntMax.Text)
        Catch ex As Exception

        End Try

        Try
            ' Matching is exact and case-sensitive; any other text leaves <CLIPMODE> in the page
            ' unchanged.
            Select Case cboClipMode.Text
                Case "DISABLED"
                    sHTML = sHTML.Replace("<CLIPMODE>", "Potree.ClipMode.DISABLED")
                Case "CLIP_OUTSIDE"
                    sHTML = sHTML.Replace("<CLIPMODE>", "Potree.ClipMode.CLIP_OUTSIDE")
                Case "HIGHLIGHT_INSIDE"
                    sHTML = sHTML.Replace("<CLIPMODE>", "Potree.ClipMode.HIGHLIGHT_INSIDE")
            End Select
        Catch ex As Exception

        End Try
        Try
            sHTML = sHTML.Replace("<ZPOSITION>", txtZDefault.Text)
        Catch ex As Exception

        End Try
        Try
            sHTML = sHTML.Replace("<CLOUDUNITS>", cboPointUnits.Text)
            sHTML = sHTML.Replace("<DISPLAYUNITS>", cboLengthUnit.Text)
        Catch ex As Exception

        End Try
        ' With a saved camera, the scene position and look-at lines go in at //cameraposition, and
        ' fitToScreen is commented out so it cannot refit the view after load. Without one, both
        ' vectors default to the origin.
        If txtCameraPosition.Text <> "" Then
            sHTML = sHTML.Replace("<cxyz>", txtCameraPosition.Text)
            sHTML = sHTML.Replace("<txyz>", txtCameraTarget.Text)
            sHTML = sHTML.Replace("//cameraposition", m_ScenePosition & vbNewLine & m_SceneLookAt)
            sHTML = sHTML.Replace("viewer.fitToScreen();", "//viewer.fitToScreen();")
        Else
            sHTML = sHTML.Replace("<cxyz>", "0,0,0")
            sHTML = sHTML.Replace("<txyz>", "0,0,0")
        End If
        'add in annotations from the datagrid
        Dim dt As DataTable = CType(DataGridView1.DataSource, DataTable)
        Dim sAnnotations = ""
        ' With no rows, the //annotations marker is left as it is.
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                Dim sCameraPosition As String = ""
                Dim sCameraTarget As String = ""
                Dim sURL As String = ""
                Try
                    ' Missing columns raise an exception that is caught here, leaving the camera
                    ' strings empty; the IsDBNull checks cover null cells.
                    If Not IsDBNull(dr("cameraposition")) Then sCameraPosition = dr("cameraposition")
                    If Not IsDBNull(dr("cameratarget")) Then sCameraTarget = dr("cameratarget")
                Catch ex As Exception

                End Try
                Try
                    If Not IsDBNull(dr("hyperlink")) Then sURL = dr("hyperlink")
                Catch ex As Exception

                End Try
                ' xyz, title and description are read with no guard, so a missing column or a null
                ' title stops the whole method.
                Dim s = CreateAnnotation(dr("xyz"), dr("title"), dr("description").ToString(), sCameraPosition, sCameraTarget, sURL)
                sAnnotations += s & vbNewLine
            Next
            sHTML = sHTML.Replace("//annotations", sAnnotations)
        End If
        If chkVolume.Checked Then
            ' The visible flag is lowercased like the EDL flag, giving a JavaScript boolean.
            Dim sVolume = CreateClippingVolume(txtVolumePosition.Text, txtVolumeScale.Text, txtVolumeRotation.Text, chkVolumeVisible.Checked.ToString.ToLower)
            sHTML = sHTML.Replace("//volume feature", sVolume)
        End If

        'support for multiple point clouds on the page
        Dim sMultiplePointClouds As String = ""
        ' Each extra cloud has its own Try. If a child's files cannot be read, that child is
        ' dropped, the other clouds are kept and the page is still written.
        Try
            ' The template for extra clouds is chosen by the same version rule as the main page,
            ' but there is no GeoJSON variant for them.
            Dim sAddPCHtmlFile = Application.StartupPath & "\potree\html\cdp_addpc.html.txt"
            If g_PotreeVersion = "1.6" Then sAddPCHtmlFile = Application.StartupPath & "\potree\html\cdp_addpc_16.html.txt"
            'load the html for the supporting point cloud
            Dim sHTMLPC As String = ""
            'get the path to the 3dtileset directory
            Dim sParentPath = txtLocalPath.Text
            If Not txtPointCloudList.Text = "" Then
                ' The list is split on commas without trimming, so "a, b" yields " b" with a
                ' leading space. That space goes into the paths, and a child whose files cannot be
                ' found is dropped.
                Dim aryFolders As String() = txtPointCloudList.Text.Split(",")
                For Each sChildFolder In aryFolders
                    Try
                    'load template
                    sHTMLPC = File.ReadAllText(sAddPCHtmlFile)
                    'load the xml file for this child file
                    Dim dsPointCloudUserSettings = New DataSet
                    ' Each child needs two files under its own 3dviewer\xml folder; only the first
                    ' row of the first table in each is used.
                    dsPointCloudUserSettings.ReadXml(sParentPath & "\" & sChildFolder & "\3dviewer\xml\" & sChildFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)
                    Dim drPointCloudUserSettings As DataRow = dsPointCloudUserSettings.Tables(0).Rows(0)
                    Dim dsPointCloudServerSettings = New DataSet
                    dsPointCloudServerSettings.ReadXml(sParentPath & "\" & sChildFolder & "\3dviewer\xml\" & sChildFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
                    Dim drPointCloudServerSettings As DataRow = dsPointCloudServerSettings.Tables(0).Rows(0)
                    'perform a search and replace on a few key items
                    sHTMLPC = sHTMLPC.Replace("<FOV>", drPointCloudUserSettings("fov").ToString())
                    sHTMLPC = sHTMLPC.Replace("<EDLENABLED>", drPointCloudUserSettings("edl").ToString())
                    sHTMLPC = sHTMLPC.Replace("<FOLDERNAME>", sChildFolder)
                    sHTMLPC = sHTMLPC.Replace("<NAME>", drPointCloudServerSettings("name").ToString())
                    ' The colour handling matches the main cloud's, but it reads the stored
                    ' colortype string instead of the combo box.
                    If drPointCloudUserSettings("colortype").ToLower.StartsWith("color:") Then
                        sHTMLPC = sHTMLPC.Replace("<POINTCOLORTYPE>", "COLOR")
                        Select Case drPointCloudUserSettings("colortype").ToLower
                            Case "color:purple"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0x8a2be2")
                            Case "color:red"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0xcc0000")
                            Case "color:blue"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0x003366")
                            Case "color:white"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0xffffff")
                            Case "color:green"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0x00ff7f")
                            Case "color:yellow"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0xffff00")
                            Case "color:black"
                                sHTMLPC = sHTMLPC.Replace("<COLOR>", "0x000000")
                        End Select
                    Else
                        sHTMLPC = sHTMLPC.Replace("<COLOR>", "0xffffff")
                        sHTMLPC = sHTMLPC.Replace("<POINTCOLORTYPE>", drPointCloudUserSettings("colortype").ToString())

                    End If
                    sHTMLPC = sHTMLPC.Replace("<POINTSIZE>", drPointCloudUserSettings("pointsize").ToString())
                    sHTMLPC = sHTMLPC.Replace("<POINTSIZETYPE>", drPointCloudUserSettings("sizetype").ToString())
                    ' The stored opacity is also a percentage and is scaled to 0 to 1 the same way
                    ' as the main cloud.
                    sHTMLPC = sHTMLPC.Replace("<OPACITY>", CDbl(drPointCloudUserSettings("opacity") / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    Try
                        ' The fallbacks only fill placeholders that are still present. If htmin
                        ' succeeds and htmax fails, htmin keeps its stored value and htmax becomes
                        ' 10000.
                        sHTMLPC = sHTMLPC.Replace("<HTMIN>", drPointCloudUserSettings("htmin"))
                        sHTMLPC = sHTMLPC.Replace("<HTMAX>", drPointCloudUserSettings("htmax"))
                    Catch ex As Exception
                        sHTMLPC = sHTMLPC.Replace("<HTMIN>", "0")
                        sHTMLPC = sHTMLPC.Replace("<HTMAX>", "10000")
                    End Try
                    Try
                        ' The GRAYSCALE default applies only when the settings file has no
                        ' matgradient value.
                        sHTMLPC = sHTMLPC.Replace("<GRADIENT>", drPointCloudUserSettings("matgradient"))
                    Catch ex As Exception
                        sHTMLPC = sHTMLPC.Replace("<GRADIENT>", "GRAYSCALE")
                    End Try
                    Try
                        sHTMLPC = sHTMLPC.Replace("<GAMMA>", drPointCloudUserSettings("gamma"))
                        sHTMLPC = sHTMLPC.Replace("<BRIGHTNESS>", drPointCloudUserSettings("brightness"))
                        sHTMLPC = sHTMLPC.Replace("<CONTRAST>", drPointCloudUserSettings("contrast"))
                    Catch ex As Exception
                        sHTMLPC = sHTMLPC.Replace("<GAMMA>", "1")
                        sHTMLPC = sHTMLPC.Replace("<BRIGHTNESS>", "0")
                        sHTMLPC = sHTMLPC.Replace("<CONTRAST>", "0")
                    End Try
                    Try
                        sHTMLPC = sHTMLPC.Replace("<INTGAMMA>", drPointCloudUserSettings("intgamma"))
                        sHTMLPC = sHTMLPC.Replace("<INTBRIGHTNESS>", drPointCloudUserSettings("intbrightness"))
                        sHTMLPC = sHTMLPC.Replace("<INTCONTRAST>", drPointCloudUserSettings("intcontrast"))
                        ' When the intensity columns are absent, the fallback range is "0,64000".
                        sHTMLPC = sHTMLPC.Replace("<INTENSITYRANGE>", drPointCloudUserSettings("intmin").ToString() & "," & drPointCloudUserSettings("intmax").ToString)
                    Catch ex As Exception
                        sHTMLPC = sHTMLPC.Replace("<INTGAMMA>", "1")
                        sHTMLPC = sHTMLPC.Replace("<INTBRIGHTNESS>", "0")
                        sHTMLPC = sHTMLPC.Replace("<INTCONTRAST>", "0")
                        sHTMLPC = sHTMLPC.Replace("<INTENSITYRANGE>", "0,64000")
                    End Try
                    ' Children are appended in list order, so the page adds them in the order
                    ' typed.
                    sMultiplePointClouds += sHTMLPC
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
        ' If no child succeeded, the //multiplepointclouds marker stays in the page as a plain
        ' comment.
        If Not (sMultiplePointClouds = "") Then
            sHTML = sHTML.Replace("//multiplepointclouds", sMultiplePointClouds)
        End If
        ' Both saved names are lowercase. The same page is written twice, once with each
        ' extension, e.g. "Site1.html" becomes "site1-local.html" and "site1-local.gshtml".
        File.WriteAllText(m_3dFolder & "\" & m_FolderName.ToLower & "-local.html", sHTML)
        File.WriteAllText(m_3dFolder & "\" & m_FolderName.ToLower & "-local.gshtml", sHTML)
    End Sub

End Class
