' Exports a hotspot location set, read from an XML DataSet, to a CSV with a WKT point column,
' copies or downsizes each row's image into a media folder, then passes the CSV to
' ProcessCSVtoGeoJSON. The export link picks per-row export or grouped export by
' chkUniqueFeatures. Grouped export relies on m_Dups, m_SDups and m_GsOverlay.Markers sharing the
' same indexes, and MainMap's paint handler calls FindDupMarkers on every redraw. The add-hotspot
' and type-list handlers edit the shared m_HotSpotData DataSet and write all of it back to the XML
' named in cboHotSpot. Other handlers zoom, pick markers, list reference layers and set the tile
' source, and GMapMarker_Dups draws a small circle marker.
Imports Microsoft.VisualBasic.FileIO

Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grouped export writes one CSV row for each marker index p with m_Dups(p) &gt; 0. It takes
    ''' the coordinates from the marker, not the x/y columns. It puts the images of every marker
    ''' listed in m_SDups(p) into a media folder named after the matching row's muid_g.
    ''' </summary>
    Private Sub ExportHotspotLocations2(ByVal argXML As String)
        Try
            Dim filestring As String
            Dim xmlimport As New System.Data.DataSet
            xmlimport.ReadXml(argXML, XmlReadMode.ReadSchema)
            Dim foldername As String
            ' Values in the image column are resolved relative to this folder, which is
            ' project\hotspot\<folder setting>.
            Dim exportfolder As String = g_rootProjects & "\" & g_Project & "\hotspot\" & GetHSSetting("folder")
            CreateFolder(exportfolder)
            foldername = exportfolder & "\export"
            Dim mediafolder As String = foldername & "\media"
            ' The export subfolder is deleted with everything in it on each run, so output
            ' replaces the previous export instead of merging with it.
            If System.IO.Directory.Exists(foldername) Then
                My.Computer.FileSystem.DeleteDirectory(foldername, DeleteDirectoryOption.DeleteAllContents)
            End If
            CreateFolder(foldername)
            CreateFolder(mediafolder)
            ' The header is "wkt" followed by every column caption in table order. Data rows walk
            ' dt.Columns in the same order, which keeps values under their headers.
            filestring = "wkt,"
            Dim dt As System.Data.DataTable = xmlimport.Tables("locations")
            For Each dc As System.Data.DataColumn In dt.Columns
                filestring = filestring & dc.Caption & ","
            Next
            filestring = filestring.TrimEnd(",")
            filestring = filestring & vbNewLine
            Dim imagefile As String = ""
            Dim xval As Double
            Dim yval As Double
            For p As Integer = 0 To m_Dups.Length - 1
                If m_Dups(p) > 0 Then
                    xval = m_GsOverlay.Markers(p).Position.Lng
                    yval = m_GsOverlay.Markers(p).Position.Lat
                    Dim muid As String = CStr(m_GsOverlay.Markers(p).Tag)
                    ' Every row is scanned for every selected marker, so the work grows with rows
                    ' times markers.
                    For Each r As System.Data.DataRow In dt.Rows
                        If r("muid_g").ToString = muid Then
                            Dim img As String = r("muid_g").ToString

                            Dim mediaimagefolder As String = mediafolder & "\" & img

                            CreateFolder(mediaimagefolder)
                            ' m_SDups(p) is split on commas, and each part goes through CInt as a
                            ' marker index whose Tag finds a row through dt.Select. For example,
                            ' "3,7" puts the images of the rows tagged by markers 3 and 7 into
                            ' this marker's folder.
                            Dim dIndexes() As String = m_SDups(p).Split(",")
                            For Each i As String In dIndexes

                                Dim dr() As System.Data.DataRow = dt.Select("muid_g='" & m_GsOverlay.Markers(CInt(i)).Tag & "'")
                                If dr.Length > 0 Then
                                    imagefile = exportfolder & "\" & dr(0).Item("image").ToString


                                    ' Downsizing loads the image, resizes it with a 2400×1800
                                    ' target, and saves it as JPEG under the original file name
                                    ' whatever its extension. It then disposes it and forces a
                                    ' collection so large images are released between rows.
                                    If chkDownsizeImages.Checked Then
                                        Dim thumbimage As Image = Image.FromFile(imagefile.Replace("\", IO.Path.DirectorySeparatorChar))
                                        thumbimage = ResizeImage(thumbimage, New Size(2400, 1800), True)
                                        thumbimage.Save((mediaimagefolder & "\" & dr(0).Item("image").ToString).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
                                        thumbimage.Dispose()
                                        thumbimage = Nothing
                                        GC.Collect()
                                    Else
                                        ' Copy failures are swallowed, so a missing image leaves a
                                        ' gap without stopping the export. The downsize branch has
                                        ' no such guard, so a failure there reaches the rethrow
                                        ' below.
                                        Try
                                            System.IO.File.Copy(imagefile, mediaimagefolder & "\" & dr(0).Item("image").ToString, True)
                                        Catch ex As Exception

                                        End Try
                                    End If

                                End If
                            Next
                            ' WKT puts longitude before latitude and formats with the invariant
                            ' culture, so the decimal mark is always a dot. For example, Lng 4.35
                            ' and Lat 50.85 give "point (4.35 50.85)".
                            Dim sWkt As String = "point (" & xval.ToString(Globalization.CultureInfo.InvariantCulture) & " " & yval.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
                            filestring = filestring & sWkt & ","
                            For Each rc As System.Data.DataColumn In dt.Columns
                                ' The image column is matched without regard to case and written
                                ' as "<grouped>", because a group has several images in its media
                                ' folder.
                                If rc.Caption.ToLower = "image" Then
                                    filestring = filestring & "<grouped>,"
                                Else
                                    filestring = filestring & r(rc.Caption).ToString & ","
                                End If
                            Next

                            filestring = filestring.TrimEnd(",")
                            filestring = filestring & vbNewLine

                        End If
                    Next
                End If
            Next

            Dim fName As String
            Dim fPath As String
            GetFileName(argXML, fName, fPath)
            ' The output base name is fName with its dots replaced by underscores, so "sites.xml"
            ' becomes sites_xml.csv and sites_xml.geojson.
            Dim filepath As String = foldername & "\" & fName.Replace(".", "_")
            System.IO.File.WriteAllText(filepath & ".csv", filestring)

            ' The CSV and the GeoJSON share one base path. The third argument is a select list of
            ' seven column names passed to the converter.
            Call ProcessCSVtoGeoJSON(filepath & ".csv", filepath & ".geojson", "-select image,location,desc,url,typelist,folder,muid_g")
        Catch ex As Exception
            ' Errors are rethrown so linkExportHotspot_LinkClicked can show them and skip its
            ' completion message.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Per-row export: every row whose x lies strictly between -360 and 360 becomes one CSV line,
    ''' keeping its own image value. Its image is copied into media\&lt;muid_g&gt;.
    ''' </summary>
    Private Sub ExportHotspotLocations(ByVal argXML As String)
        Try
            Dim filestring As String
            Dim xmlimport As New System.Data.DataSet
            xmlimport.ReadXml(argXML, XmlReadMode.ReadSchema)
            Dim foldername As String
            Dim exportfolder As String = g_rootProjects & "\" & g_Project & "\hotspot\" & GetHSSetting("folder")
            CreateFolder(exportfolder)
            foldername = exportfolder & "\export"
            Dim mediafolder As String = foldername & "\media"
            If System.IO.Directory.Exists(foldername) Then
                My.Computer.FileSystem.DeleteDirectory(foldername, DeleteDirectoryOption.DeleteAllContents)
            End If
            CreateFolder(foldername)
            CreateFolder(mediafolder)
            filestring = "wkt,"
            Dim dt As System.Data.DataTable = xmlimport.Tables("locations")
            For Each dc As System.Data.DataColumn In dt.Columns
                filestring = filestring & dc.Caption & ","
            Next
            filestring = filestring.TrimEnd(",")
            filestring = filestring & vbNewLine
            Dim imagefile As String = ""
            Dim xval As Double
            Dim yval As Double
            For Each r As System.Data.DataRow In dt.Rows
                ' Val returns 0 for blank or non-numeric text, so a row with no coordinates passes
                ' the range check and exports as point (0 0). The y value is not range-checked.
                xval = Val(r.Item("x").ToString)
                yval = Val(r.Item("y").ToString)
                If xval > -360 And xval < 360 Then
                    imagefile = (exportfolder & "\" & r.Item("image").ToString)
                    Dim img As String = r.Item("muid_g").ToString
                    ' The image is copied only when the file exists, but the row is written to the
                    ' CSV either way.
                    If System.IO.File.Exists(imagefile) Then
                        Dim mediaimagefolder As String = mediafolder & "\" & img
                        CreateFolder(mediaimagefolder)
                        If chkDownsizeImages.Checked Then
                            Dim thumbimage As Image = Image.FromFile(imagefile.Replace("\", IO.Path.DirectorySeparatorChar))
                            thumbimage = ResizeImage(thumbimage, New Size(2400, 1800), True)
                            thumbimage.Save((mediaimagefolder & "\" & r.Item("image").ToString).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Jpeg)
                            thumbimage.Dispose()
                            thumbimage = Nothing
                            GC.Collect()
                        Else
                            Try
                                System.IO.File.Copy(imagefile, mediaimagefolder & "\" & r.Item("image").ToString, True)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    Dim sWkt As String = "point (" & xval.ToString(Globalization.CultureInfo.InvariantCulture) & " " & yval.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
                    filestring = filestring & sWkt & ","
                    For Each rc As System.Data.DataColumn In dt.Columns
                        filestring = filestring & r(rc.Caption).ToString & ","
                    Next

                    filestring = filestring.TrimEnd(",")
                    filestring = filestring & vbNewLine
                End If
            Next
            Dim fName As String
            Dim fPath As String
            GetFileName(argXML, fName, fPath)
            Dim filepath As String = foldername & "\" & fName.Replace(".", "_")
            System.IO.File.WriteAllText(filepath & ".csv", filestring)

            Call ProcessCSVtoGeoJSON(filepath & ".csv", filepath & ".geojson", "-select image,location,desc,url,typelist,folder,muid_g")
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Adds a row with a new GUID as muid_g and the current folder setting. x/y are filled only
    ''' when the pick point is visible and stay empty otherwise. Then the whole DataSet is saved
    ''' with its schema, the layer is rebuilt and the grid moves to its last row.
    ''' </summary>
    Private Sub linkAddHotspot_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            Dim fFolder As String

            fFolder = GetHSSetting("folder")
            Dim fXML As String = g_rootProjects & "\" & g_Project & "\hotspot\" & cboHotSpot.Text
            Dim dr As System.Data.DataRow = m_HotSpotData.Tables("locations").Rows.Add()
            dr.Item("muid_g") = Guid.NewGuid().ToString
            dr.Item("folder") = fFolder
            If m_PickPnt.IsVisible Then
                dr.Item("x") = m_PickPnt.Position.Lng
                dr.Item("y") = m_PickPnt.Position.Lat
            End If
            DataGridView1.Refresh()
            m_HotSpotData.WriteXml(fXML, XmlWriteMode.WriteSchema)
            BuildHotSpotLayer()
            ' This assumes the new row appears as the last grid row. Any error here is swallowed,
            ' including a failed save.
            Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(Me.DataGridView1.Rows.Count - 1).Cells(0)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub linkExportHotspot_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim fXML As String = g_rootProjects & "\" & g_Project & "\hotspot\" & cboHotSpot.Text
        If System.IO.File.Exists(fXML) Then
            Try
                ' Checked selects grouped export by marker; unchecked exports every location row.
                If chkUniqueFeatures.Checked = True Then
                    ExportHotspotLocations2(fXML)
                Else
                    ExportHotspotLocations(fXML)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            Dim frmM As New frmMessage
            frmM.label1.Text = "Export Complete..."
            frmM.ShowDialog()
            frmM.Dispose()
            frmM = Nothing
        End If
    End Sub
    Private Sub linkScanImageFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Both no selection (-1) and the first item (0) return without scanning.
        If cboHotSpot.SelectedIndex < 1 Then Exit Sub
        Dim fFolder As String = GetHSSetting("folder").ToString
        Dim fName As String = GetHSSetting("name").ToString
        ScanImageFolder(fFolder, fName)
        Dim dt As System.Data.DataTable = m_HotSpotData.Tables("locations")
        ' The grid is rebound to the locations table after the scan so any rows it added are shown
        ' before the layer is rebuilt.
        DataGridView1.DataSource = dt
        BuildHotSpotLayer()
    End Sub
    ''' <summary>
    ''' Replaces every typelist row with the given strings, one row per string in column 0, blank
    ''' lines included, then saves the whole DataSet to the selected hotspot XML.
    ''' </summary>
    Private Sub UpdateTypeList(ByVal argS() As String)
        Try
            Dim dt As System.Data.DataTable = m_HotSpotData.Tables("typelist")
            dt.Rows.Clear()
            For Each s As String In argS
                Dim dr As System.Data.DataRow = dt.Rows.Add()
                dr(0) = s
            Next
            m_HotSpotData.WriteXml(g_rootProjects & "\" & g_Project & "\hotspot\" & cboHotSpot.Text, XmlWriteMode.WriteSchema)
        Catch ex As Exception

        End Try
    End Sub
    Private Function GetTypeList() As List(Of String)
        Try
            Dim dt As System.Data.DataTable = m_HotSpotData.Tables("typelist")
            Dim oList As New List(Of String)
            For Each dr As System.Data.DataRow In dt.Rows
                ' Empty entries are skipped on read, so blank lines kept by UpdateTypeList never
                ' appear in the list.
                If dr(0) <> "" Then
                    oList.Add(dr(0))
                End If
            Next
            Return oList
        Catch ex As Exception
        End Try
        ' Reached only after an exception, returning an empty list rather than a partial one.
        Return New List(Of String)
    End Function
    ''' <summary>
    ''' Round trip: the type list is joined with newlines and trailing CR/LF trimmed for the editor.
    ''' Unless the editor's Cancel flag is set, its Lines replace the stored list.
    ''' </summary>
    Private Sub linkEditTypeList_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            Dim frmE As New frmEditTypeList
            Dim oTypeList() As String = GetTypeList.ToArray
            Dim sTypeList As String = ""
            For Each s As String In oTypeList
                sTypeList = sTypeList & s & vbNewLine
            Next
            frmE.TextBox1.Text = sTypeList.TrimEnd(vbCr, vbLf)
            frmE.ShowDialog()
            If frmE.Cancel = False Then
                Dim aArray() As String = frmE.TextBox1.Lines
                UpdateTypeList(aArray)
            End If
            frmE.Dispose()
            frmE = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MainMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Runs on every repaint of MainMap, so its cost is added to each redraw.
        FindDupMarkers()
    End Sub
    Private Sub butZoomTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The selection overlay is cleared first, so it holds at most one marker. On a failure it
        ' stays empty.
        m_SelOverlay.Markers.Clear()
        Try
            Dim x As Double = Val(DataGridView1.CurrentRow.Cells("x").Value)
            Dim y As Double = Val(DataGridView1.CurrentRow.Cells("y").Value)
            ' Both bounds are exclusive: x must lie in (-360, 360) and y in (-90, 90). PointLatLng
            ' takes latitude first, hence (y, x).
            If x > -360 And x < 360 Then
                If y > -90 And y < 90 Then
                    MainMap.Position = New GMap.NET.PointLatLng(y, x)

                    Dim markerGeoSearch As GMapMarker_GeoSearch = New GMapMarker_GeoSearch(MainMap.Position)
                    markerGeoSearch.ToolTipMode = MarkerTooltipMode.Never
                    m_SelOverlay.Markers.Add(markerGeoSearch)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts a 20×20 pixel box around the screen point to a lat/lng rectangle, adds every
    ''' overlay marker inside it to m_IDMarkersList, and returns that list's first entry. For
    ''' example, a click at (200,150) uses corners (190,140) and (210,160).
    ''' </summary>
    Private Function FindMarkerFeature(ByVal argMapPoint As GMap.NET.PointLatLng, ByVal argScreenPoint As GMap.NET.GPoint, ByVal argOverlay As GMap.NET.WindowsForms.GMapOverlay) As GMap.NET.WindowsForms.GMapMarker
        Dim oMarker As GMap.NET.WindowsForms.GMapMarker
        Dim iDist, iYdist, iXdist As Double
        Try
            Dim oPntList As New List(Of GMap.NET.PointLatLng)
            Dim px1, px2, py1, py2 As Single
            px1 = argScreenPoint.X - 10
            py2 = argScreenPoint.Y - 10
            px2 = px1 + 20
            py1 = py2 + 20

            Dim l1 As PointLatLng = MainMap.FromLocalToLatLng(CInt(px1), CInt(py2))
            Dim l2 As PointLatLng = MainMap.FromLocalToLatLng(CInt(px2), CInt(py1))
            iXdist = l2.Lng - l1.Lng
            ' Screen y grows downward while latitude grows upward, so the top corner's latitude
            ' minus the bottom's gives a positive height.
            iYdist = l1.Lat - l2.Lat
            iDist = (iXdist ^ 2 + iYdist ^ 2) ^ 0.5
            Dim thisRect As GMap.NET.RectLatLng = New GMap.NET.RectLatLng(l1.Lat, l1.Lng, iXdist, iYdist)
            oPntList.Add(l1)
            oPntList.Add(New GMap.NET.PointLatLng(l1.Lat, l2.Lng))
            oPntList.Add(l2)
            oPntList.Add(New GMap.NET.PointLatLng(l2.Lat, l1.Lng))
            For Each oMarker In argOverlay.Markers
                If thisRect.Contains(oMarker.Position) Then
                    ' m_IDMarkersList is not cleared here, so the returned first entry may come
                    ' from an earlier call unless it is emptied beforehand.
                    m_IDMarkersList.Add(oMarker)
                End If
            Next
            If m_IDMarkersList.Count > 0 Then
                Return m_IDMarkersList(0)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    Private Sub frmZMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub linkOpenXMLLayer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim frmX As New frmXML
        frmX.StartPosition = FormStartPosition.CenterParent
        frmX.ShowDialog()
        frmX.Dispose()
        frmX = Nothing
        CheckBox1.Checked = False
        Dim tText As String = ""
        ' When the tile source file is missing, tText stays empty, so Directory.Exists fails and
        ' CheckBox1 is disabled.
        Dim fsrc As String = g_rootProjects & "\" & g_Project & "\xml\xyz_tile_source.txt"
        If System.IO.File.Exists(fsrc) Then
            tText = System.IO.File.ReadAllText(fsrc)
        End If
        If System.IO.Directory.Exists(tText.Replace("/", "\")) Then
            CheckBox1.Enabled = True
        Else
            CheckBox1.Enabled = False
        End If
        Application.DoEvents()
        g_Form.Cursor = Cursors.WaitCursor
        System.Environment.SetEnvironmentVariable("GalveRioLocalProvider", "File://" & tText, EnvironmentVariableTarget.User)
        g_Form.Cursor = Cursors.Default
        FindTileLocation(tText)
    End Sub
    ''' <summary>
    ''' Rebuilds the list on each dropdown from project\xml, listing only layers whose geometrytype
    ''' is polygon or polyline in the first row of table index 1. Point layers are left out.
    ''' </summary>
    Private Sub cboReferenceLayer_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cboReferenceLayer.Items.Clear()
        Dim xmlLayerDir As String = g_rootProjects & "\" & g_Project & "\xml"
        Dim xmlLayer() As String = System.IO.Directory.GetFiles(xmlLayerDir, "*.xml")

        Dim sFNm As String
        Dim sFPth As String
        For Each sFile As String In xmlLayer

            GetFileName(sFile, sFNm, sFPth)

            ' A matching .qgis.xml file is converted one way: its DataSet is written as
            ' .shp.gse.xml and the source file is deleted, so a later dropdown reads it through
            ' the Else branch.
            If sFile.ToLower.EndsWith(".qgis.xml") Then
                Dim o As New clsQGISXML
                Dim ids As System.Data.DataSet = o.ProcessXML(sFile)
                If ids.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Or ids.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
                    ' The suffix is re-appended in lower case so the Replace calls match whatever
                    ' case the file had. For example, "Roads.QGIS.xml" becomes "Roads.qgis.xml"
                    ' and then "Roads.shp.gse.xml".
                    sFNm = sFNm.Substring(0, sFNm.Length - ".qgis.xml".Length) & ".qgis.xml"
                    ids.WriteXml(sFPth & "\" & sFNm.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                    System.IO.File.Delete(sFile)
                    o = Nothing
                    cboReferenceLayer.Items.Add(sFNm.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
            Else
                Dim ids As New System.Data.DataSet
                ids.ReadXml(sFile, XmlReadMode.ReadSchema)
                If ids.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Or ids.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polyline" Then
                    cboReferenceLayer.Items.Add(sFNm)
                End If
            End If
        Next

    End Sub
    Private Sub cboReferenceLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Fires on any text change, typed or selected, and passes the full path under project\xml to
    ''' AddBackgroundLayer.
    ''' </summary>
    Private Sub cboReferenceLayer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim xmlLayer As String = g_rootProjects & "\" & g_Project & "\xml\" & cboReferenceLayer.Text
        AddBackgroundLayer(xmlLayer)
    End Sub
    Private Sub linkZoomTileCenter_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        ' The comparison is against the type's default value, so the link does nothing until
        ' m_TileCenter has been given another value.
        If m_TileCenter = Nothing Then
        Else
            m_PickPnt.Position = m_TileCenter
            m_PickPnt.IsVisible = True
            ' The pick point is shown at the tile center, then the map zooms to fit the markers of
            ' the overlay whose Id comes from m_Top.
            MainMap.ZoomAndCenterMarkers(m_Top.Id)
        End If
    End Sub
End Class
''' <summary>
''' A marker that draws a 12-pixel cyan circle with a one-pixel black outline, centred on its screen
''' position.
''' </summary>
Public Class GMapMarker_Dups
    Inherits GMap.NET.WindowsForms.GMapMarker
    Private _image As Image
    Private _point As PointLatLng
    Public Sub New(ByVal iPoint As PointLatLng)
        MyBase.New(iPoint)
        _point = iPoint
    End Sub
    Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
        MyBase.OnRender(g)
        Dim myPen As Pen = New Pen(Color.Black)
        Dim myBrush As Brush = New SolidBrush(System.Drawing.Color.White)
        Dim myBrushText As Brush = New SolidBrush(System.Drawing.Color.Black)
        Dim myfont As New Font(FontFamily.GenericSansSerif, 11, FontStyle.Regular, GraphicsUnit.Pixel, 2)
        With g
            .SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
            Dim pnt As Point
            ' Offsetting by half of the 12-pixel size centres the circle on LocalPosition.
            pnt.X = LocalPosition.X - 6
            pnt.Y = LocalPosition.Y - 6
            Dim rect As New Rectangle
            rect.X = pnt.X
            rect.Y = pnt.Y
            rect.Width = 12
            rect.Height = 12
            myPen.Color = Drawing.Color.Black
            myPen.Width = 1
            .DrawEllipse(myPen, rect)
            ' Filling after the outline paints over the inner half of the stroke, leaving a
            ' thinner visible rim.
            .FillEllipse(Brushes.Cyan, rect)

        End With
        ' The pen, brushes and font are created on every render, so they are disposed here to
        ' avoid leaking GDI handles on each redraw.
        myPen.Dispose()
        myBrush.Dispose()
        myBrushText.Dispose()
        myfont.Dispose()
    End Sub
End Class
