' Manages the scene-map layers of the 3D tools form: it opens the published map, adds GeoJSON and
' tile layers, deletes layers, and round-trips layers through a local editor. New layers are
' copied into the _temp folder under g_RootData and uploaded to
' "3dviewer/xml/<m_FolderName>/sources". lsvSceneLayers lists those blobs by file name. Editing
' downloads every listed layer into a per-user scenemap folder, turns each GeoJSON into an XML
' dataset and a CSV, and then opens frmEditSceneLayers; that form's SaveSceneLayer event rebuilds
' the CSV, converts it back to GeoJSON and uploads it again. m_MapEditor also acts as the "editor
' is open" flag, which the edit and export buttons read and the FormClosed handler clears.
#Region "Imports"

Imports NorvoTor.GalveRio
Imports System.Xml
Imports System.IO
Imports System
Imports System.Random
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Imports Microsoft.WindowsAzure


Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


Imports System.Threading.Thread

#End Region


Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


#Region "Fields"

    ''' <summary>
    ''' Declared WithEvents so the FormClosed and SaveSceneLayer handlers below fire. It is Nothing
    ''' whenever no editor window is open.
    ''' </summary>
    Private WithEvents m_MapEditor As frmEditSceneLayers

#End Region

    ''' <summary>
    ''' Nothing happens until m_FolderName is set. With the checkbox on, the link goes to the shell,
    ''' which opens it in the default browser; otherwise it goes to OpenGSViewer.
    ''' </summary>
    Private Sub butViewSceneMap_Click(sender As System.Object, e As System.EventArgs) Handles butViewSceneMap.Click

        If chkUseDefaultBrowser.Checked = True Then
            If m_FolderName <> "" Then
                Dim psi As New ProcessStartInfo
                psi.UseShellExecute = True
                psi.FileName = txtSceneMapLink.Text
                Process.Start(psi)
            End If
        Else
            If m_FolderName <> "" Then
                OpenGSViewer(txtSceneMapLink.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Whatever the chosen file is called, it is stored as lines.geojson and overwrites any earlier
    ''' upload of that name. In the edit path that exact name also turns toLL on.
    ''' </summary>
    Private Sub butAddLineJson_Click(sender As System.Object, e As System.EventArgs) Handles butAddLineJson.Click
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Filter = "Layers|*.geojson"


        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim fileNames As String() = OpenFileDialog1.FileNames
        Dim Filename As String = ""
        Filename = OpenFileDialog1.FileName

        Dim fol As String = g_RootData & "\_temp"
        File.Copy(Filename, fol & "\lines.geojson", True)
        g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName & "/sources", fol & "\lines.geojson", "", "", "")

    End Sub

    ''' <summary>
    ''' Each chosen file gets its own frmPickLayerType dialog, preset from the file's contents. The
    ''' user's geometry, label field and colour choices are then encoded into the uploaded file
    ''' name.
    ''' </summary>
    Private Sub Button21_Click(sender As System.Object, e As System.EventArgs) Handles Button21.Click

        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Filter = "Layers|*.geojson"
        OpenFileDialog1.FileName = ""

        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim fileNames As String() = OpenFileDialog1.FileNames
        Dim fn As String
        For Each fn In fileNames
            Dim frm2 As New frmPickLayerType
            Dim q As New clsQGISXML
            Dim jar As List(Of geo_json) = q.JsontoList(fn)
            ' Only the first feature is read to guess the geometry, so the list must hold at least
            ' one feature.
            Dim gj As geo_json = jar.Item(0)
            Dim ext As String = gj.type.ToLower
            Dim c As String = ""
            If ext.Contains("point") Then
                frm2.RadioButton1.Checked = True
            ElseIf ext.Contains("linestring") Then
                frm2.RadioButton2.Checked = True
            ElseIf ext.Contains("polygon") Then
                frm2.RadioButton3.Checked = True
            End If
            ' Each comma-separated property piece contributes the text before its first colon as a
            ' field name; "name: A, id: 3" gives "name" and "id". Setting SelectedIndex to 0 below
            ' needs at least one field.
            Dim j As String() = gj.properties.Split(",")
            Dim s As String
            For Each s In j
                Dim x As String() = s.Split(":")
                frm2.ComboBox1.Items.Add(x(0).Trim)
            Next
            frm2.ComboBox1.SelectedIndex = 0
            ' "_p" stays the suffix when no radio button is checked after the dialog closes.
            Dim e2 As String = "_p"
            frm2.ShowDialog()
            If frm2.RadioButton1.Checked = True Then e2 = "_p" 'point
            If frm2.RadioButton2.Checked = True Then e2 = "_l" 'line
            If frm2.RadioButton3.Checked = True Then e2 = "_fp" 'filled polygon
            If frm2.RadioButton4.Checked = True Then e2 = "_f" 'fill
            If frm2.RadioButton5.Checked = True Then e2 = "_t" 'text
            Dim col As String = frm2.ComboBox2.Text.ToLower
            ' "auto" and any colour not listed here leave the colour code empty.
            Select Case col
                Case "auto"
                Case "red"
                    c = "r"
                Case "blue"
                    c = "b"
                Case "yellow"
                    c = "y"
                Case "orange"
                    c = "o"
                Case "lightblue"
                    c = "lb"
                Case "cyan"
                    c = "c"
                Case "magenta"
                    c = "m"
                Case "brown"
                    c = "br"
                Case "violet"
                    c = "v"
                Case "purple"
                    c = "p"
            End Select

            e2 = "(" & frm2.ComboBox1.Text & ")" & c & e2

            frm2.Dispose()
            frm2 = Nothing
            Dim fn2 As String
            Dim p As String
            GetFileName(fn, fn2, p)
            ' The name is lowercased first, then e2 (which already holds the color code and the
            ' suffix) goes before ".geojson". With "roads.geojson", field "name", red and line,
            ' this gives "roads(name)r_l.geojson". With "auto" the color code is empty, giving
            ' "roads(name)_l.geojson".
            fn2 = fn2.ToLower.Replace(".geojson", e2 & ".geojson")
            Dim fol As String = g_RootData & "\_temp"
            File.Copy(fn, fol & "\" & fn2, True)
            g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName & "/sources", fol & "\" & fn2, "", "", "")
            ' The new row shows the file name, an empty status and "18"; Tag holds the same 18
            ' with a leading comma.
            Dim lv As ListViewItem = lsvSceneLayers.Items.Add(fn2)
            lv.SubItems.Add("") 'status string
            lv.SubItems.Add("18")
            lv.Tag = ",18"

        Next

    End Sub

    ''' <summary>
    ''' The blob list is fetched once. For each checked row, both the blob with the row's name and a
    ''' companion blob with ".txt" appended are deleted and the row is removed. The publish handler
    ''' then runs so the published map drops those layers.
    ''' </summary>
    Private Sub Button22_Click(sender As System.Object, e As System.EventArgs) Handles Button22.Click
        If lsvSceneLayers.CheckedItems.Count > 0 Then
            Dim sr As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName & "/sources")
            For Each item In lsvSceneLayers.CheckedItems

                For Each it In sr
                    If item.text = it.Name Then
                        it.Blob.DeleteIfExists()
                    End If
                    If item.text & ".txt" = it.Name Then
                        it.Blob.DeleteIfExists()
                    End If


                Next


                lsvSceneLayers.Items.Remove(item)

            Next
            butPublishSceneMap_Click(butPublishSceneMap, New System.EventArgs)
        End If

    End Sub

    Private Sub llManageDR_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llManageDR.LinkClicked
        Dim m As New frmDRManage
        m.ShowDialog()
        m.Dispose()
        m = Nothing
    End Sub

    ''' <summary>
    ''' Only tile folders whose last path segment matches a folder in m_Data.Tables(0) are offered,
    ''' each shown with that row's name.
    ''' </summary>
    Private Sub Button23_Click(sender As System.Object, e As System.EventArgs) Handles Button23.Click

        Dim m As New frmPickTiles
        Dim sr As List(Of String) = g_Blob.QueryBlobsFoldersPub("tile")
        Dim subf() As String
        For Each item In sr
            subf = item.Split("/")
            Dim id As String = subf(subf.Length - 1)

            ' Quotes are doubled so the id stays a literal in the Select filter; O'Hara becomes
            ' 'O''Hara'.
            Dim dr() As DataRow = m_Data.Tables(0).Select("folder = '" & id.Replace("'", "''") & "'")
            If dr.Length > 0 Then
                Dim lv As ListViewItem = m.lsvTiles.Items.Add(id)
                lv.SubItems.Add(dr(0)("name").ToString)
            End If
        Next
        m.ShowDialog()

        Dim fol As String = g_RootData & "\_temp"
        For Each item In m.lsvTiles.CheckedItems
            ' The endpoint loses any trailing slash before GoUID, "-pub/tile/" and the folder id
            ' are appended, and the tile template "/{z}/{x}/{y}.png" is added below.
            Dim u As String = g_Blob.cloudaccount.BlobEndpoint.ToString.TrimEnd("/"c) & "/" & g_Blob.GoUID & "-pub/tile/" & item.text
            Dim tmp As String = My.Resources.tile_json
            Dim nm As String = item.subitems(1).text
            ' Fills the placeholders of the tile_json resource, with zoom levels fixed to 14
            ' through 21.
            tmp = tmp.Replace("<MIN>", "14")
            tmp = tmp.Replace("<MAX>", "21")
            tmp = tmp.Replace("<URL>", u & "/{z}/{x}/{y}.png")
            tmp = tmp.Replace("<NAME>", nm)
            ' Spaces become underscores, so "North Site" gives North_Site.json. The same name is
            ' used for the local file, the blob and the list row.
            DeleteFile2(fol & "\" & nm.Replace(" ", "_") & ".json")
            File.WriteAllText(fol & "\" & nm.Replace(" ", "_") & ".json", tmp)

            g_Blob.UploadTo3d("3dviewer/xml/" & m_FolderName & "/sources", fol & "\" & nm.Replace(" ", "_") & ".json", "", "", "")
            Dim lv As ListViewItem = lsvSceneLayers.Items.Add(nm.Replace(" ", "_") & ".json")
            lv.SubItems.Add("") 'status string
            lv.SubItems.Add("18")
            lv.Tag = ",18"

        Next

        m.Dispose()
        m = Nothing

    End Sub

    Private Sub lsvSceneLayers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lsvSceneLayers.SelectedIndexChanged

    End Sub

    Private Sub butEditSceneLayers_Click(sender As System.Object, e As System.EventArgs) Handles butEditSceneLayers.Click
        'download layers, label them correctly and open tool for editing
        ' Only one editor may be open at a time. m_MapEditor returns to Nothing only in its
        ' FormClosed handler.
        If m_MapEditor Is Nothing = False Then Exit Sub
        ' ClearFolder removes files from an earlier session, so SceneLayerFileName later sees only
        ' this download.
        Dim fol As String = g_LocalSourcePath & "\" & g_Blob.GoUser.WebID & "\" & m_FolderName & "\scenemap"
        CreateFolder(fol)
        ClearFolder(fol)
        'download layers first

        For Each Item In lsvSceneLayers.Items
            Dim layer As String = Item.name
            ' The blob list is queried again for every row. Exit For stops at the first blob whose
            ' name matches the row.
            Dim lst As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName & "/sources")
            For Each itm In lst
                If itm.Name = Item.text Then
                    itm.Blob.DownloadToFile(fol & "\" & Item.text)

                    If Item.text.ToString.ToLower.EndsWith(".geojson") = True Then
                        Dim q As New clsQGISXML
                        Dim ds2 As DataSet
                        ' Only these three exact file names pass True as the third ProcessJSON
                        ' argument; every other GeoJSON passes False.
                        Dim toLL As Boolean = False
                        Dim ext As String = Item.text.ToString.ToLower
                        Select Case ext
                            Case "points.geojson", "lines.geojson", "fills.geojson"
                                toLL = True
                        End Select

                        'export to csv file too so we can edit it's values
                        ds2 = q.ProcessJSON(fol & "\" & Item.text, "", toLL)
                        If ds2 Is Nothing = False Then
                            ' The dataset and its schema are saved beside the download under the
                            ' layer name plus ".shp.gse.xml".
                            ds2.WriteXml(fol & "\" & Item.text & ".shp.gse.xml", XmlWriteMode.WriteSchema)
                            ' Dots become underscores, so "points.geojson" gives "points_geojson".
                            ' SaveSceneLayer finds the downloaded file whose name matches this
                            ' form, so the original name comes back.
                            ExportXMLtoCSV(fol, Item.text.ToString.Replace(".", "_"), ds2.Tables(0), True, True)
                        End If

                    End If


                    Exit For
                End If
            Next
        Next

        m_MapEditor = New frmEditSceneLayers
        m_MapEditor.SetFolder(fol, m_FolderName)
        m_MapEditor.Show()

    End Sub

    ''' <summary>
    ''' Runs the same download and conversion as the edit button but opens the folder in the shell
    ''' instead of the editor. It refuses to run while the editor is open because both use the same
    ''' folder, and ClearFolder would empty it under the editor.
    ''' </summary>
    Private Sub butSceneMapExport_Click(sender As System.Object, e As System.EventArgs) Handles butSceneMapExport.Click

        If m_MapEditor Is Nothing = False Then Exit Sub

        Dim fol As String = g_LocalSourcePath & "\" & g_Blob.GoUser.WebID & "\" & m_FolderName & "\scenemap"
        CreateFolder(fol)
        ClearFolder(fol)
        'download layers first

        For Each Item In lsvSceneLayers.Items
            Dim layer As String = Item.name
            Dim lst As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/xml/" & m_FolderName & "/sources")
            For Each itm In lst
                If itm.Name = Item.text Then
                    itm.Blob.DownloadToFile(fol & "\" & Item.text)

                    If Item.text.ToString.ToLower.EndsWith(".geojson") = True Then
                        Dim q As New clsQGISXML
                        Dim ds2 As DataSet
                        Dim toLL As Boolean = False
                        Dim ext As String = Item.text.ToString.ToLower
                        Select Case ext
                            Case "points.geojson", "lines.geojson", "fills.geojson"
                                toLL = True
                        End Select

                        'export to csv file too so we can edit it's values
                        ds2 = q.ProcessJSON(fol & "\" & Item.text, "", toLL)
                        If ds2 Is Nothing = False Then
                            ds2.WriteXml(fol & "\" & Item.text & ".shp.gse.xml", XmlWriteMode.WriteSchema)
                            ExportXMLtoCSV(fol, Item.text.ToString.Replace(".", "_"), ds2.Tables(0), True, True)
                        End If

                    End If


                    Exit For
                End If
            Next
        Next
        'just open folder for now
        Dim psi As New ProcessStartInfo
        psi.UseShellExecute = True
        psi.FileName = fol
        Process.Start(psi)

    End Sub

    ''' <summary>
    ''' Clearing m_MapEditor lets the edit and export buttons run again. Any exception here is
    ''' swallowed.
    ''' </summary>
    Private Sub m_MapEditor_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_MapEditor.FormClosed
        Try
            m_MapEditor.Dispose()
            m_MapEditor = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' argLayer has the underscore form, such as "points_geojson", so the CSV read is
    ''' "points_geojson.csv". Its first line is kept as the header and every data line is rebuilt
    ''' from the editor's rows.
    ''' </summary>
    Private Sub m_MapEditor_SaveSceneLayer(argLayer As String, argFolder As String, argMakeText As Boolean) Handles m_MapEditor.SaveSceneLayer

        Dim fol As String = g_LocalSourcePath & "\" & g_Blob.GoUser.WebID & "\" & argFolder & "\scenemap"
        Dim lns As String()
        lns = File.ReadAllLines(fol & "\" & argLayer & ".csv")
        Dim s As String = lns(0)
        Dim n As String
        n = s & vbNewLine
        '"Name","styleUrl","Label","Comment","scale","min","max"
        For Each item As ListViewItem In m_MapEditor.ListView1.Items
            ' Text fields and item.Name are quoted. Scale and min are written unquoted in
            ' invariant culture so decimals use a period, and Tag is quoted last. Val turns "1.5"
            ' into 1.5 and non-numeric text into 0.
            n &= """" & item.Text & """,""" & item.SubItems(1).Text & """,""" & item.SubItems(2).Text & """,""" & item.SubItems(3).Text & """,""" & item.Name & ""","
            Dim scale As Double = Val(item.SubItems(4).Text)
            Dim min As Double = Val(item.SubItems(5).Text)
            n &= scale.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & min.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & """" & item.Tag & """"c & vbNewLine
        Next
        File.WriteAllText(fol & "\" & argLayer & ".csv", n)


        ' Maps the underscore name back to the original downloaded file name, which becomes the
        ' GeoJSON output and upload name.
        Dim lyr As String = SceneLayerFileName(fol, argLayer)
        ProcessCSVtoGeoJSON(fol & "\" & argLayer & ".csv", fol & "\" & lyr, "-select name,label,comment,url")

        Dim fol2 As String = g_RootData & "\_temp"
        File.Copy(fol & "\" & lyr, fol2 & "\" & lyr, True)
        g_Blob.UploadTo3d("3dviewer/xml/" & argFolder & "/sources", fol2 & "\" & lyr, "", "", "")

        ' The label layer is a copy of the same GeoJSON under a "(label)_t" name: "points_geojson"
        ' becomes "points(label)_t.geojson".
        If argMakeText = True Then
            File.Copy(fol & "\" & lyr, fol2 & "\" & argLayer.Replace("_geojson", "(label)_t.geojson"), True)
            g_Blob.UploadTo3d("3dviewer/xml/" & argFolder & "/sources", fol2 & "\" & argLayer.Replace("_geojson", "(label)_t.geojson"), "", "", "")
            Try
                ' Any existing row with the label-layer name is removed first so it is not listed
                ' twice. The new row gets no status, scale subitems or Tag, unlike rows added
                ' elsewhere.
                For Each itm In lsvSceneLayers.Items

                    If itm.text.ToString.ToLower = argLayer.Replace("_geojson", "(label)_t.geojson") Then
                        lsvSceneLayers.Items.Remove(itm)
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
            lsvSceneLayers.Items.Add(argLayer.Replace("_geojson", "(label)_t.geojson"))
        End If


        Select Case argLayer
            Case "points_geojson"

            Case "lines_geojson"

                Exit Sub

            Case "fills_geojson"

        End Select

    End Sub

    ''' <summary>
    ''' Returns the first file whose name, with dots turned into underscores, equals argLayer, so
    ''' "points.geojson" matches "points_geojson". The fallback turns every underscore into a dot,
    ''' so "my_roads_geojson" would give "my.roads.geojson"; that is why the folder search runs
    ''' first.
    ''' </summary>
    Private Function SceneLayerFileName(argFolder As String, argLayer As String) As String
        For Each f As String In Directory.GetFiles(argFolder)
            Dim nm As String = Path.GetFileName(f)
            If nm.Replace(".", "_") = argLayer Then Return nm
        Next
        Return argLayer.Replace("_", ".")
    End Function

    ''' <summary>
    ''' The browser starts at the LAS path. On confirm, the JPG list is cleared so it no longer
    ''' shows images from the previous folder.
    ''' </summary>
    Private Sub but360Pth_Click(sender As System.Object, e As System.EventArgs) Handles but360Pth.Click
        Dim frm As New FolderBrowserDialog
        frm.SelectedPath = txtLocalLASPath.Text
        If frm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txt360ImagePath.Text = frm.SelectedPath
            lsvJPGImages.Items.Clear()
        End If
        frm.Dispose()
        frm = Nothing

    End Sub

End Class
