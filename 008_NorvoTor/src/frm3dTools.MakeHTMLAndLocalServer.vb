' Builds the Potree viewer web page for the selected point cloud and copies it, with its XML
' settings, into a folder served by a local web server. MakeHTML reads an HTML template and fills
' its angle-bracket tokens and comment markers from the form's controls, the annotation grid and
' any extra listed clouds. It writes the desktop page, then calls itself once in mobile mode to
' write a second page. PublishtoWebServer drives the sequence: generate pages, lay out the
' per-user folder tree, copy the page and XML files into it, refresh the cloud's data XML, and
' then start point publishing on a background worker. The copy and delete helpers catch their own
' exceptions and return normally.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure
Imports ExifLib
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports GMap.NET

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills a text template by plain string replacement and writes the result. Called with no
    ''' argument it writes "&lt;folder&gt;.html", then recurses once with isMobile True to write
    ''' "&lt;folder&gt;-15.html". The mobile call never recurses again, so there are exactly two
    ''' pages.
    ''' </summary>
    Private Sub MakeHTML(Optional ByVal isMobile As Boolean = False)
        Dim strHTML As String = ""
        Dim strGeoJSON As String = ""
        Dim htmlFile As String = Application.StartupPath & "\potree\html\cdp_base.html.txt"
        Dim potreeVersion As String = g_PotreeVersion
        ' The mobile page is pinned to 1.5, so the 1.6 template below is never chosen for it.
        If isMobile = True Then potreeVersion = "1.5"
        ' Template choice, in order: the default base template; the "2" template when g_Ver is 2
        ' and the local web server box is unchecked; the "2_16" variant of that for Potree 1.6. A
        ' GeoJSON file found below overrides all of these.
        If g_Ver = 2 And chkUseLocalWebServer.Checked = False Then
            'live gsgopub
            htmlFile = Application.StartupPath & "\potree\html\cdp_base2.html.txt"
            If potreeVersion = "1.6" Then
                htmlFile = Application.StartupPath & "\potree\html\cdp_base2_16.html.txt"
            End If
        End If
        ' The folder is created first because Directory.GetFiles throws when the directory does
        ' not exist.
        CreateFolder(GetLocalSourcPath() & "\" & m_FolderName)
        Dim strGeoJSONFiles() As String = IO.Directory.GetFiles(GetLocalSourcPath() & "\" & m_FolderName, "*.geojson")
        If strGeoJSONFiles.Length > 0 Then
            Dim strGeoJSONFile As String
            Dim strPath As String
            ' Only the first .geojson file found is used. Its bare file name is appended to the
            ' remote point cloud URL under this folder name.
            GetFileName(strGeoJSONFiles(0), strGeoJSONFile, strPath)
            htmlFile = Application.StartupPath & "\potree\html\cdp_base2_geojson.html.txt"
            strGeoJSON = "https://pointcloud-storage.example/go3d/pointclouds/" & m_FolderName & "/" & strGeoJSONFile
        End If
        strHTML = IO.File.ReadAllText(htmlFile)
        ' From here on htmlFile holds the output path rather than the template path.
        htmlFile = m_3dFolder & "\" & m_FolderName.ToLower & ".html"
        ' Each Replace swaps every occurrence of a token. A token the template lacks is simply a
        ' no-op.
        strHTML = strHTML.Replace("<FOV>", NumericUpDown1.Value.ToString)
        strHTML = strHTML.Replace("<LENGTHUNIT>", cboLengthUnit.Text)
        strHTML = strHTML.Replace("<POINTBUDGET>", cboPointBudget.Text)
        ' Boolean.ToString gives "True" or "False", so it is lowered to the JavaScript literals
        ' true and false.
        strHTML = strHTML.Replace("<EDLENABLED>", chkEDL.Checked.ToString.ToLower)
        strHTML = strHTML.Replace("<BACKGROUND>", cboBackground.Text)
        strHTML = strHTML.Replace("<EDLSTRENGTH>", txtEDLStrength.Text)
        strHTML = strHTML.Replace("<EDLRADIUS>", txtEDLRadius.Text)
        strHTML = strHTML.Replace("<GEOJSON>", strGeoJSON)
        strHTML = strHTML.Replace("<GRADIENT>", cboMatGradient.Text)
        ' The description is assembled as an HTML paragraph: the user's text, then the cloud units
        ' and display units on separate lines, then a help link opening in a new tab.
        Dim strDocDesc As String = "<p> " & txtDocDesc.Text & "<br>Cloud Units: " & cboPointUnits.Text & "<br>Display Units: " & cboLengthUnit.Text
        strDocDesc &= "<br><a href=""https://viewer-help.example/site/pub/3dviewer-basics"" target=""_blank"">(3D Viewer Help)</a></p>"
        strHTML = strHTML.Replace("<DESCRIPTION>", strDocDesc)
        ' The folder token is taken from the point cloud combo box, lowercased, not from
        ' m_FolderName.
        strHTML = strHTML.Replace("<FOLDERNAME>", cboPointCloud.Text.ToLower)

        Try
            ' If m_SelRow is not set or has no "name" column, the exception is caught and the
            ' <NAME> token stays in the page.
            strHTML = strHTML.Replace("<NAME>", m_SelRow("name").ToString)
        Catch ex As Exception

        End Try

        ' Entries of the form "color:<name>" become a fixed colour mode, with the hex value from
        ' the table below. Any other entry is passed through as the colour type, with <COLOR> set
        ' to white.
        If cboColorType.Text.ToLower.StartsWith("color:") Then
            strHTML = strHTML.Replace("<POINTCOLORTYPE>", "COLOR")
            Select Case cboColorType.Text.ToLower
                Case "color:purple"
                    strHTML = strHTML.Replace("<COLOR>", "0x8a2be2")
                Case "color:red"
                    strHTML = strHTML.Replace("<COLOR>", "0xcc0000")
                Case "color:blue"
                    strHTML = strHTML.Replace("<COLOR>", "0x003366")
                Case "color:white"
                    strHTML = strHTML.Replace("<COLOR>", "0xffffff")
                Case "color:green"
                    strHTML = strHTML.Replace("<COLOR>", "0x00ff7f")
                Case "color:yellow"
                    strHTML = strHTML.Replace("<COLOR>", "0xffff00")
                Case "color:black"
                    strHTML = strHTML.Replace("<COLOR>", "0x000000")
            End Select
        Else
            strHTML = strHTML.Replace("<COLOR>", "0xffffff")
            strHTML = strHTML.Replace("<POINTCOLORTYPE>", cboColorType.Text)
        End If

        strHTML = strHTML.Replace("<POINTSIZE>", txtPointSize.Text)
        strHTML = strHTML.Replace("<POINTSIZETYPE>", cboSizeType.Text)
        ' The spinner holds a percentage. For example, 75 becomes 75/100 = 0.75, written as "0.75"
        ' with the invariant culture so the JavaScript always gets a dot separator, even on
        ' comma-decimal locales.
        strHTML = strHTML.Replace("<OPACITY>", (NumericUpDown3.Value / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))

        Try
            strHTML = strHTML.Replace("<HTMIN>", txtHtMin.Text)
            strHTML = strHTML.Replace("<HTMAX>", txtHtMax.Text)
        Catch ex As Exception

        End Try

        Try
            strHTML = strHTML.Replace("<GAMMA>", txtGamma.Text)
            strHTML = strHTML.Replace("<BRIGHTNESS>", txtBrightness.Text)
            strHTML = strHTML.Replace("<CONTRAST>", txtContrast.Text)
        Catch ex As Exception

        End Try
        Try
            strHTML = strHTML.Replace("<INTGAMMA>", txtIntGamma.Text)
            strHTML = strHTML.Replace("<INTBRIGHTNESS>", txtIntBrightness.Text)
            strHTML = strHTML.Replace("<INTCONTRAST>", txtintContrast.Text)
            ' The range is the two text boxes joined by a comma. For example, min "0" and max
            ' "65535" give "0,65535".
            strHTML = strHTML.Replace("<INTENSITYRANGE>", txtIntMin.Text & "," & txtIntMax.Text)
        Catch ex As Exception

        End Try
        Try
            ' Maps the combo text to a Potree.ClipMode expression in the script. The match is
            ' exact and case-sensitive, and other text leaves <CLIPMODE> unreplaced.
            Select Case cboClipMode.Text
                Case "DISABLED"
                    strHTML = strHTML.Replace("<CLIPMODE>", "Potree.ClipMode.DISABLED")
                Case "CLIP_OUTSIDE"
                    strHTML = strHTML.Replace("<CLIPMODE>", "Potree.ClipMode.CLIP_OUTSIDE")
                Case "HIGHLIGHT_INSIDE"
                    strHTML = strHTML.Replace("<CLIPMODE>", "Potree.ClipMode.HIGHLIGHT_INSIDE")
            End Select
        Catch ex As Exception

        End Try
        Try
            strHTML = strHTML.Replace("<ZPOSITION>", txtZDefault.Text)
        Catch ex As Exception

        End Try
        Try
            strHTML = strHTML.Replace("<CLOUDUNITS>", cboPointUnits.Text)
            strHTML = strHTML.Replace("<DISPLAYUNITS>", cboLengthUnit.Text)
        Catch ex As Exception

        End Try

        ' With a saved camera, the scene position and look-at statements are inserted at the
        ' "//cameraposition" marker. fitToScreen is commented out so it does not override that
        ' view on load. Without a saved camera both vectors default to "0,0,0".
        If txtCameraPosition.Text <> "" Then
            strHTML = strHTML.Replace("<cxyz>", txtCameraPosition.Text)
            strHTML = strHTML.Replace("<txyz>", txtCameraTarget.Text)
            Dim strCameraPosition As String = m_ScenePosition
            Dim strCameraLookAt As String = m_SceneLookAt
            strHTML = strHTML.Replace("//cameraposition", strCameraPosition & vbCrLf & strCameraLookAt)
            strHTML = strHTML.Replace("viewer.fitToScreen();", "//viewer.fitToScreen();")
        Else
            strHTML = strHTML.Replace("<cxyz>", "0,0,0")
            strHTML = strHTML.Replace("<txyz>", "0,0,0")

        End If



        ' The grid's DataSource is treated as the annotation table. Each row becomes one script
        ' snippet, joined with CRLF and placed at the "//annotations" marker. With zero rows the
        ' marker is left as is.
        Dim dt As DataTable = DataGridView1.DataSource
        Dim annoText As String = ""
        If dt.Rows.Count > 0 Then
            Dim dr As DataRow
            For Each dr In dt.Rows
                Dim cameraposition As String = ""
                Dim cameratarget As String = ""
                Dim hyperlink As String = ""
                ' The camera and hyperlink columns are optional. A missing column or a DBNull
                ' leaves the value empty instead of failing the row.
                Try
                    If IsDBNull(dr("cameraposition")) = False Then cameraposition = dr("cameraposition")
                    If IsDBNull(dr("cameratarget")) = False Then cameratarget = dr("cameratarget")
                Catch ex As Exception

                End Try
                Try
                    If IsDBNull(dr("hyperlink")) = False Then hyperlink = dr("hyperlink")
                Catch ex As Exception

                End Try
                ' description goes through ToString so a DBNull becomes an empty string. xyz and
                ' title are passed as raw objects.
                Dim anno As String = CreateAnnotation(dr("xyz"), dr("title"), dr("description").ToString, cameraposition, cameratarget, hyperlink)
                annoText &= anno & vbCrLf
            Next
            strHTML = strHTML.Replace("//annotations", annoText)
        End If

        If chkVolume.Checked = True Then
            ' The visibility flag is lowered to "true" or "false" for the script.
            Dim volumeText As String = CreateClippingVolume(txtVolumePosition.Text, txtVolumeScale.Text, txtVolumeRotation.Text, chkVolumeVisible.Checked.ToString.ToLower)
            strHTML = strHTML.Replace("//volume feature", volumeText)
        End If
        Dim multiplepointclouds As String = ""
        ' A failure while reading a listed cloud drops that cloud only. The other clouds are
        ' kept.
        Try
            ' Each extra cloud uses an add-cloud snippet template, chosen by the same g_Ver,
            ' local-server and version rules as the main template.
            Dim addPCFile As String = Application.StartupPath & "\potree\html\cdp_addpc.html.txt"
            If g_Ver = 2 And chkUseLocalWebServer.Checked = False Then
                addPCFile = Application.StartupPath & "\potree\html\cdp_addpc2.html.txt"
                If potreeVersion = "1.6" Then
                    addPCFile = Application.StartupPath & "\potree\html\cdp_addpc2_16.html.txt"
                End If
            End If
            Dim pcList As String = ""

            Dim localPath As String = txtLocalPath.Text
            If txtPointCloudList.Text <> "" Then
                ' The list is comma-separated folder names. Each name is used both as the folder
                ' under txtLocalPath and as the subfolder holding that cloud's XML.
                Dim pointCloudsArray() As String = txtPointCloudList.Text.Split(",")
                For Each pc As String In pointCloudsArray
                    Try
                    ' The snippet is re-read for every cloud because the previous iteration's
                    ' Replace calls consumed its tokens.
                    pcList = IO.File.ReadAllText(addPCFile)
                    Dim config3dsetting As New DataSet
                    ' Each cloud's settings and data are read from the first row of its own
                    ' 3d_settings.xml and 3d_data.xml. A missing file or row throws and skips that
                    ' cloud.
                    config3dsetting.ReadXml(localPath & "\" & pc & "\3dviewer\xml\" & pc & "\3d_settings.xml", XmlReadMode.ReadSchema)
                    Dim dr3dsetting As DataRow
                    dr3dsetting = config3dsetting.Tables(0).Rows(0)
                    Dim config3dpc As New DataSet
                    config3dpc.ReadXml(localPath & "\" & pc & "\3dviewer\xml\" & pc & "\3d_data.xml", XmlReadMode.ReadSchema)
                    Dim dr3dpc As DataRow = config3dpc.Tables(0).Rows(0)
                    pcList = pcList.Replace("<FOV>", dr3dsetting("fov").ToString)
                    pcList = pcList.Replace("<EDLENABLED>", dr3dsetting("edl").ToString)
                    pcList = pcList.Replace("<FOLDERNAME>", pc)
                    pcList = pcList.Replace("<NAME>", dr3dpc("name").ToString)
                    If dr3dsetting("colortype").ToLower.StartsWith("color:") Then
                        pcList = pcList.Replace("<POINTCOLORTYPE>", "COLOR")
                        Select Case dr3dsetting("colortype").ToLower
                            Case "color:purple"
                                pcList = pcList.Replace("<COLOR>", "0x8a2be2")
                            Case "color:red"
                                pcList = pcList.Replace("<COLOR>", "0xcc0000")
                            Case "color:blue"
                                pcList = pcList.Replace("<COLOR>", "0x003366")
                            Case "color:white"
                                pcList = pcList.Replace("<COLOR>", "0xffffff")
                            Case "color:green"
                                pcList = pcList.Replace("<COLOR>", "0x00ff7f")
                            Case "color:yellow"
                                pcList = pcList.Replace("<COLOR>", "0xffff00")
                            Case "color:black"
                                pcList = pcList.Replace("<COLOR>", "0x000000")
                        End Select
                    Else
                        pcList = pcList.Replace("<COLOR>", "0xffffff")
                        pcList = pcList.Replace("<POINTCOLORTYPE>", dr3dsetting("colortype").ToString)
                    End If
                    pcList = pcList.Replace("<POINTSIZE>", dr3dsetting("pointsize").ToString)
                    pcList = pcList.Replace("<POINTSIZETYPE>", dr3dsetting("sizetype").ToString)
                    ' The stored opacity is a percentage. For example, 50 gives 0.5, written as
                    ' "0.5" in invariant culture.
                    pcList = pcList.Replace("<OPACITY>", CDbl(dr3dsetting("opacity") / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    Try
                        ' With Option Strict Off the column value is converted to String late. A
                        ' DBNull throws here and the defaults below apply. Defaults only fill
                        ' tokens still present, since Replace on an already-replaced token changes
                        ' nothing.
                        pcList = pcList.Replace("<HTMIN>", dr3dsetting("htmin"))
                        pcList = pcList.Replace("<HTMAX>", dr3dsetting("htmax"))
                    Catch ex As Exception
                        pcList = pcList.Replace("<HTMIN>", "0")
                        pcList = pcList.Replace("<HTMAX>", "10000")
                    End Try
                    Try
                        pcList = pcList.Replace("<GRADIENT>", dr3dsetting("matgradient"))
                    Catch ex As Exception
                        pcList = pcList.Replace("<GRADIENT>", "GRAYSCALE")
                    End Try

                    Try
                        pcList = pcList.Replace("<GAMMA>", dr3dsetting("gamma"))
                        pcList = pcList.Replace("<BRIGHTNESS>", dr3dsetting("brightness"))
                        pcList = pcList.Replace("<CONTRAST>", dr3dsetting("contrast"))
                    Catch ex As Exception
                        pcList = pcList.Replace("<GAMMA>", "1")
                        pcList = pcList.Replace("<BRIGHTNESS>", "0")
                        pcList = pcList.Replace("<CONTRAST>", "0")
                    End Try
                    Try
                        pcList = pcList.Replace("<INTGAMMA>", dr3dsetting("intgamma"))
                        pcList = pcList.Replace("<INTBRIGHTNESS>", dr3dsetting("intbrightness"))
                        pcList = pcList.Replace("<INTCONTRAST>", dr3dsetting("intcontrast"))
                        pcList = pcList.Replace("<INTENSITYRANGE>", dr3dsetting("intmin").ToString & "," & dr3dsetting("intmax").ToString)
                    Catch ex As Exception
                        pcList = pcList.Replace("<INTGAMMA>", "1")
                        pcList = pcList.Replace("<INTBRIGHTNESS>", "0")
                        pcList = pcList.Replace("<INTCONTRAST>", "0")
                        ' The fallback intensity range is "0,64000", used when any intensity
                        ' column is missing or null.
                        pcList = pcList.Replace("<INTENSITYRANGE>", "0,64000")
                    End Try
                    multiplepointclouds &= pcList
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
        ' The "//multiplepointclouds" marker is left in place when no extra cloud was read
        ' successfully.
        If multiplepointclouds <> "" Then
            strHTML = strHTML.Replace("//multiplepointclouds", multiplepointclouds)
        End If
        ' The desktop page is written first and triggers the mobile pass. The mobile pass writes
        ' beside it with "-15" inserted before ".html".
        If isMobile = False Then
            System.IO.File.WriteAllText(htmlFile, strHTML)
            MakeHTML(True)
        Else
            System.IO.File.WriteAllText(htmlFile.Replace(".html", "-15.html"), strHTML)
        End If


    End Sub
    ''' <summary>
    ''' Lays out "&lt;GoUID&gt;-3d\3dviewer" with "xml" and "pointclouds" subfolders under the local
    ''' web path. When a folder name is set it adds the cloud's pointclouds folder, its "data"
    ''' subfolder and its xml folder. Paths mix "\" and "/", which Windows accepts as separators.
    ''' </summary>
    Private Sub CreateLocal3dContainer()
        If System.IO.Directory.Exists(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d") = False Then
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d")
        End If
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer")
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer/xml")
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer/pointclouds")
        If m_FolderName <> "" Then
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer/pointclouds/" & m_FolderName)
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer/pointclouds/" & m_FolderName & "/data")
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d" & "/3dviewer/xml/" & m_FolderName)
        End If
    End Sub
    ''' <summary>
    ''' Copies a file into a folder relative to the web root, creating the folder if needed. The
    ''' target name is lowercased and an existing file is overwritten. Copy errors are caught and
    ''' ignored.
    ''' </summary>
    Private Sub UploadFiletoLocal3dServer(ByVal argFolder As String, ByVal argFile As String)
        Dim folderName As String = txtLocalWebPath.Text & "\" & argFolder
        Dim strPath As String
        Dim strFile As String
        If Directory.Exists(folderName) = False Then
            CreateFolder(folderName)
        End If

        GetFileName(argFile, strFile, strPath)
        Try
            System.IO.File.Copy(argFile, folderName & "\" & strFile.ToLower, True)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Deletes a file relative to the web root through DeleteFile2. Any exception is caught.
    ''' </summary>
    Private Sub DeleteFilefromLocal3dServer(ByVal argFolder As String, ByVal argFileName As String)
        Dim s As String
        Try
            s = txtLocalWebPath.Text & "\" & argFolder & "\" & argFileName
            DeleteFile2(s)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as UploadFiletoLocal3dServer, but the folder is relative to the user's
    ''' "&lt;GoUID&gt;-3d" container rather than the web root.
    ''' </summary>
    Private Sub UploadFiletoLocal3dContainer(ByVal argFolder As String, ByVal argFile As String)
        Dim folderName As String = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/" & argFolder
        Dim strPath As String
        Dim strFile As String
        If Directory.Exists(folderName) = False Then
            CreateFolder(folderName)
        End If

        GetFileName(argFile, strFile, strPath)
        Try
            System.IO.File.Copy(argFile, folderName & "\" & strFile.ToLower, True)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Deletes a file inside the user's "&lt;GoUID&gt;-3d" container. Any exception is caught.
    ''' </summary>
    Private Sub DeleteFilefromLocal3dContainer(ByVal argFolder As String, ByVal argFileName As String)
        Dim s As String
        Try
            s = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/" & argFolder & "\" & argFileName
            DeleteFile2(s)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The three flags select page generation, page and XML copy, and point publishing. The data
    ''' XML step is controlled by chkPublishData, not by an argument.
    ''' </summary>
    Private Sub PublishtoWebServer(ByVal argMakeHTML As Boolean, ByVal argPublishHTML As Boolean, ByVal argPublishPoints As Boolean)

        If argMakeHTML = True Then
            MakeHTML()
            If g_Local3D > 0 Then
                ' The local-viewer page is generated only when g_Local3D is positive.
                MakeHTMLLocal()
            End If
        End If
        If argPublishHTML = True Then
            Dim htmlFile As String = m_3dFolder & "\" & m_FolderName.ToLower & ".html"
            ' The container tree must exist before the copies, although each copy also creates its
            ' own target folder.
            CreateLocal3dContainer()
            UploadFiletoLocal3dContainer("3dviewer", htmlFile)
            ' The old JSON copy is deleted first, so a JSON removed from the source folder does
            ' not linger in the container. A current one is then copied back if it exists.
            DeleteFilefromLocal3dContainer("3dviewer", m_FolderName & ".json")
            If File.Exists(m_3dFolder & "\" & m_FolderName & ".json") = True Then
                UploadFiletoLocal3dContainer("3dviewer", m_3dFolder & "\" & m_FolderName & ".json")
            End If
            UploadFiletoLocal3dContainer("3dviewer\xml\" & m_FolderName, m_XMLFolder & "\3d_annotations.xml")
            UploadFiletoLocal3dContainer("3dviewer\xml\" & m_FolderName, m_XMLFolder & "\3d_settings.xml")
        End If
        If chkPublishData.Checked = True Then
            Dim config3ddata As New DataSet
            ' A missing data XML is created first so ReadXml has a file to load.
            If File.Exists(m_XMLFolder & "\3d_data.xml") = False Then
                Create3d_DataXML(m_XMLFolder, m_FolderName)
            End If
            config3ddata.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
            ' Only "latitude" is checked, and both coordinate columns are added together. The
            ' values come from the selected row, and a missing selection or column leaves them
            ' unchanged.
            If DataTableColumnExists(config3ddata.Tables(0), "latitude") = False Then
                config3ddata.Tables(0).Columns.Add("latitude")
                config3ddata.Tables(0).Columns.Add("longitude")
            End If
            Try
                config3ddata.Tables(0).Rows(0)("latitude") = m_SelRow("latitude")
                config3ddata.Tables(0).Rows(0)("longitude") = m_SelRow("longitude")
            Catch ex As Exception

            End Try
            ' The publish flags are added as Boolean columns initialised to False on the first
            ' row. The selected row's values then overwrite them when available.
            If DataTableColumnExists(config3ddata.Tables(0), "pub3dviewer") = False Then
                config3ddata.Tables(0).Columns.Add("pub3dviewer", GetType(Boolean))
                config3ddata.Tables(0).Columns.Add("pub3dmedia", GetType(Boolean))
                config3ddata.Tables(0).Rows(0)("pub3dviewer") = False
                config3ddata.Tables(0).Rows(0)("pub3dmedia") = False
            End If
            Try
                config3ddata.Tables(0).Rows(0)("pub3dviewer") = m_SelRow("pub3dviewer")
                config3ddata.Tables(0).Rows(0)("pub3dmedia") = m_SelRow("pub3dmedia")
            Catch ex As Exception

            End Try
            ' Written with its schema so the added columns keep their types when the file is read
            ' back with ReadSchema.
            config3ddata.WriteXml(m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
            UploadFiletoLocal3dContainer("3dviewer\xml\" & m_FolderName, m_XMLFolder & "\3d_data.xml")

        End If


        If argPublishPoints = True Then
            'pointcloud work sheet
            statusRunning.Text = "Running..."
            statusRunning.ForeColor = System.Drawing.Color.Red
            ' Button2 is disabled while the worker runs. RunWorkerAsync throws if the worker is
            ' already busy.
            Button2.Enabled = False

            ' The worker argument packs the folder name and a "localwebserver" mode tag, separated
            ' by a pipe.
            m_worker3dpulish.RunWorkerAsync(m_FolderName & "|localwebserver")
        End If



    End Sub

End Class
