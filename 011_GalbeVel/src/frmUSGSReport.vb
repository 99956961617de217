' Looks up which elevation datasets cover a latitude/longitude typed into the form and writes them
' to a text report. Button1 clears the three lists and fills them in a fixed order: DEM tiles from
' the 3DEP elevation image service into ListView1, LiDAR projects from the 3DEP elevation index
' into ListView2, then per-state source links from an embedded resource into ListView3. Both web
' lookups work in two stages: an ID-only point query, then one attribute query per returned object
' ID. The attribute queries are parsed by splitting the pretty-printed JSON text on brackets,
' braces, line feeds and colons, not by a JSON parser. Button2 turns the lists into a report file
' in the project folder and opens it.
Imports System.IO
Imports System.Net

Friend Class frmUSGSReport
    Dim m_env As String = ""

    ''' <summary>
    ''' The first row of the resource is skipped as a header, because onState is still 0 on that
    ''' pass. Each later non-blank row is split on tabs: field 0 is the state name, and fields 1 to
    ''' 3 are up to three links. Each non-empty link becomes its own ListView3 row, so
    ''' "Ohio&lt;tab&gt;A&lt;tab&gt;&lt;tab&gt;C" gives two rows. Every data row needs at least four
    ''' tab fields, or cr(c) goes out of range.
    ''' </summary>
    Private Sub GetStateResources()
        Dim onState As Integer

        Dim LiDARText = My.Resources.LiDAR_Sources


        Dim LiDARRows As String() = LiDARText.Split(vbCrLf)
        ListView3.Items.Clear()
        onState = 0

        For Each r In LiDARRows
            If onState > 0 Then
                If r.Trim <> "" Then
                    Dim cr = r.Split(vbTab)
                    Dim s = cr(0).Trim
                    For c = 1 To 3
                        Dim url = cr(c)
                        If url <> "" Then
                            Dim f = ListView3.Items.Add(s)

                            f.SubItems.Add(url)

                        End If

                    Next
                End If


            End If

            onState += 1
        Next


    End Sub

    ''' <summary>
    ''' The first request sets returnIdsOnly=true, so it returns only the object IDs of index
    ''' features that intersect the point. The point is in WGS84 (inSR=4326).
    ''' </summary>
    Private Sub GetLIDARFilesList(argLat As String, argLong As String)
        m_env = ""


        Dim url As String
        url = My.Settings.USGSIndexRoot & "3DEPElevationIndex/MapServer/8/query?where=&objectIds=&time=&geometry=+<ENV>&geometryType=esriGeometryPoint&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=*&returnGeometry=false&outSR=&returnIdsOnly=true&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"
        ' The ESRI point geometry is x,y, so longitude is written before latitude.
        url = url.Replace("<ENV>", argLong & "," & argLat)

        ' Create the web request  
        Dim request As HttpWebRequest = WebRequest.Create(url)
        Dim response As HttpWebResponse
        response = request.GetResponse() 'Assigns the response (the page) to the WebResponse object  
        Dim sReader As StreamReader = New StreamReader(response.GetResponseStream()) 'to readout the   response.       
        Dim results As String = sReader.ReadToEnd()
        sReader.Close() : response.Close()

        Dim objectIDsSection = results

        ' The ID list is taken as the text between the first "[" and the next "]", split on
        ' commas. For example, "objectIds" : [ 12, 57 ] gives " 12" and " 57", which are trimmed
        ' when placed in the URL. With no "[" in the response the method returns without adding
        ' rows.
        Dim objectIDs = objectIDsSection.Split("[")
        If objectIDs.Length = 1 Then
            Exit Sub
        End If

        objectIDs = objectIDs(1).Split("]")
        objectIDs = objectIDs(0).Split(",")

        For Each objectID In objectIDs

            url = My.Settings.USGSIndexRoot & "3DEPElevationIndex/MapServer/8/query?where=&objectIds=<OID>&time=&geometry=+<ENV>&geometryType=esriGeometryPoint&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=project_id,refsys,quality,state,e_date&returnGeometry=false&outSR=&returnIdsOnly=false&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"
            url = url.Replace("<ENV>", argLong & "," & argLat)
            url = url.Replace("<OID>", objectID.Trim)

            ' Create the web request  
            request = WebRequest.Create(url)

            response = request.GetResponse() 'Assigns the response (the page) to the WebResponse object  

            sReader = New StreamReader(response.GetResponseStream()) 'to readout the   response.       
            results = sReader.ReadToEnd()
            sReader.Close() : response.Close()

            ' InStr is 1-based, so Substring(pt) starts just after the "a" of "attributes". The
            ' text between the next "{" and "}" is that feature's attribute object. It is split
            ' into lines, which relies on pjson putting each attribute on its own line. If
            ' "attributes" is missing, InStr gives 0 and the whole response is scanned.
            Dim pt = InStr(results, "attributes")
            Dim src As String = results.Substring(pt)
            Dim attrs = src.Split("{")
            attrs = attrs(1).Split("}")
            attrs = attrs(0).Split(vbLf)
            Dim date1 = ""
            Dim proj_id = ""
            Dim state = ""
            Dim quality = ""
            Dim refsys = ""

            For Each attr In attrs
                ' Only the text between the first and second colon is kept as the value, so a
                ' value that holds a colon is cut short. Blank lines have no s(1), but they match
                ' no key, so s(1) is never read for them.
                Dim s = attr.Split(":")

                If s(0).ToLower.Contains("project_id") Then
                    ' With LF-only lines the value is ' "OH_X",' and the steps run as follows.
                    ' Trim(",") gives ' "OH_X"', quote-trim gives ' "OH_X', whitespace-trim gives
                    ' '"OH_X', and the final quote-trim gives OH_X.
                    proj_id = s(1).Trim(",").Trim(Chr(34))
                    proj_id = proj_id.Trim(Chr(34))
                    proj_id = proj_id.Trim
                    proj_id = proj_id.Trim(Chr(34))

                ElseIf s(0).ToLower.Contains("state") Then
                    state = s(1).Trim(",").Trim(Chr(34))
                    state = state.Trim(Chr(34))
                    state = state.Trim
                    state = state.Trim(Chr(34))

                ElseIf s(0).ToLower.Contains("quality") Then
                    quality = s(1).Trim(",").Trim(Chr(34))
                    quality = quality.Trim(Chr(34))
                    quality = quality.Trim
                    quality = quality.Trim(Chr(34))

                ElseIf s(0).ToLower.Contains("refsys") Then
                    refsys = s(1).Trim(",").Trim(Chr(34))
                    refsys = refsys.Trim(Chr(34))
                    refsys = refsys.Trim
                    refsys = refsys.Trim(Chr(34))

                ElseIf s(0).ToLower.Contains("e_date") Then
                    date1 = s(1).Trim(",").Trim(Chr(34))
                    date1 = date1.Trim
                    date1 = date1.Trim(Chr(34))
                    ' The raw e_date value is replaced by what clsQGISXML.GPSTimestampToDateTime
                    ' returns for it, so the Date column holds the converted text.
                    Dim q As New clsQGISXML
                    date1 = q.GPSTimestampToDateTime(date1)
                    q = Nothing
                End If


            Next
            ' One ListView2 row is added per object ID, even when no keys matched, in which case
            ' the fields stay empty. Its subitems are, in order, the queried point, refsys, date
            ' and quality; Button2 labels them by these column positions.
            Dim item = ListView2.Items.Add(proj_id)
            item.SubItems.Add(argLong & "," & argLat)

            item.SubItems.Add(refsys)
            item.SubItems.Add(date1)
            item.SubItems.Add(quality)

            Debug.WriteLine(attrs(0))
        Next


        g_Form.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Follows the same two-stage pattern as GetLIDARFilesList, but against the elevation
    ''' ImageServer. Each raster record becomes at most one ListView1 row, and rows without a
    ''' download URL or with a repeated name are pruned afterwards.
    ''' </summary>
    Private Sub GetDEMFilesList(argLat As String, argLong As String)
        m_env = ""

        Dim url As String
        url = My.Settings.USGSElevationRoot & "3DEPElevation/ImageServer/query?where=&objectIds=&time=&geometry=+<ENV>&geometryType=esriGeometryPoint&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=*&returnGeometry=false&outSR=&returnIdsOnly=true&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"
        url = url.Replace("<ENV>", argLong & "," & argLat)

        ' Create the web request  
        Dim request As HttpWebRequest = WebRequest.Create(url)
        Dim response As HttpWebResponse
        response = request.GetResponse() 'Assigns the response (the page) to the WebResponse object  
        Dim sReader As StreamReader = New StreamReader(response.GetResponseStream()) 'to readout the   response.       
        Dim results As String = sReader.ReadToEnd()
        sReader.Close() : response.Close()

        Dim objectIDsSection = results

        Dim objectIDs = objectIDsSection.Split("[")
        If objectIDs.Length = 1 Then
            Exit Sub
        End If
        objectIDs = objectIDs(1).Split("]")
        objectIDs = objectIDs(0).Split(",")

        For Each objectID In objectIDs
            url = My.Settings.USGSElevationRoot & "3DEPElevation/ImageServer/query?where=&objectIds=<OID>&time=&geometry=+<ENV>&geometryType=esriGeometryPoint&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=name,productname,url,centerx,centery,resolution_x,acquisitiondate,metadata&returnGeometry=false&outSR=&returnIdsOnly=false&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"

            url = url.Replace("<ENV>", argLong & "," & argLat)
            url = url.Replace("<OID>", objectID)
            ' Create the web request  
            request = WebRequest.Create(url)

            response = request.GetResponse() 'Assigns the response (the page) to the WebResponse object  

            sReader = New StreamReader(response.GetResponseStream()) 'to readout the   response.       
            results = sReader.ReadToEnd()
            sReader.Close() : response.Close()

            Dim pt = InStr(results, "attributes")
            Dim src As String = results.Substring(pt)

            Dim attrs = src.Split("{")
            attrs = attrs(1).Split("}")
            attrs = attrs(0).Split(vbLf)
            Dim date1 = ""
            Dim tileX = "" 'centerx
            Dim tileY = "" 'centery
            Dim resolution = ""
            Dim lName = "" 'productName
            Dim lMeta = ""

            For Each attr In attrs
                ' "productname" is tested first because it also contains "name". Without this
                ' branch the product name line would overwrite lName.
                If attr.ToLower.Contains("productname") Then
                    Dim s = attr.Split(":")
                ElseIf attr.ToLower.Contains("name") Then
                    Dim s = attr.Split(":")
                    lName = s(1).Trim(",").Trim(Chr(34))
                    lName = lName.Trim
                    lName = lName.Trim(Chr(34))
                    ' Records whose name is "null" or empty are skipped, as are names ending in
                    ' .tif. Only the remaining records get a row, and the whole attribute list is
                    ' then rescanned to fill that row's other columns.
                    If lName.ToLower.Trim <> "null" And lName.ToLower.Trim <> "" Then
                        If lName.ToLower.EndsWith(".tif") = False Then
                            Dim item = ListView1.Items.Add(lName)

                            tileX = "0"
                            tileY = "0"

                            resolution = "0"
                            For Each a1 In attrs
                                If a1.ToLower.Contains("url") Then
                                    Dim uL = a1.Split(":")
                                    Try
                                        Dim tile = uL(2).Trim(",").Trim(Chr(34))
                                        tile = tile.Trim
                                        tile = tile.Trim(Chr(34))


                                        ' The download URL is kept in the item's Name, not in a
                                        ' visible column. An empty Name marks the row for removal
                                        ' in the pruning pass below.
                                        item.Name = "https:" & tile
                                    Catch ex As Exception

                                    End Try

                                End If
                                ' Resolution, centre X and centre Y start as "0", so a record
                                ' without these keys is still converted at 0,0.
                                If a1.ToLower.Contains("resolution_x") Then
                                    Dim uL = a1.Split(":")
                                    Dim tile = uL(1).Trim(",").Trim(Chr(34))
                                    tile = tile.Trim
                                    tile = tile.Trim(Chr(34))


                                    resolution = tile
                                End If
                                If a1.ToLower.Contains("centerx") Then
                                    Dim uL = a1.Split(":")
                                    Dim tile = uL(1).Trim(",").Trim(Chr(34))
                                    tile = tile.Trim
                                    tile = tile.Trim(Chr(34))


                                    tileX = tile
                                End If
                                If a1.ToLower.Contains("centery") Then
                                    Dim uL = a1.Split(":")
                                    Dim tile = uL(1).Trim(",").Trim(Chr(34))
                                    tile = tile.Trim
                                    tile = tile.Trim(Chr(34))


                                    tileY = tile
                                End If
                                ' The whole metadata line is kept, lowercased, so the product
                                ' folder can be matched below.
                                If a1.ToLower.Contains("metadata") Then
                                    lMeta = a1.ToLower
                                End If
                                If a1.ToLower.Contains("acquisitiondate") Then
                                    Dim d = a1.Split(":")
                                    Dim tile = d(1).Trim(",").Trim(Chr(34))
                                    tile = tile.Trim
                                    tile = tile.Trim(Chr(34))

                                    date1 = tile
                                    Dim q As New clsQGISXML
                                    date1 = q.GPSTimestampToDateTime(date1)
                                    q = Nothing
                                End If
                            Next

                            ' The tile centre is passed with g_3857 to PROJ4toNAD83. The returned
                            ' X/Y are then used as longitude/latitude, both for the displayed
                            ' point and for the UTM zone.
                            Dim p1 = PROJ4toNAD83(tileX, tileY, g_3857)



                            Dim gpsLat = New GPS.Coordinate(p1.Y, GPS.CoordinateType.Latitude)
                            Dim gpsLon = New GPS.Coordinate(p1.X, GPS.CoordinateType.Longitude)
                            Dim gps1 = New GPS.UTM(gpsLat, gpsLon)
                            item.SubItems.Add(p1.X.ToString & "," & p1.Y.ToString)
                            Dim UTMZone As Integer = gps1.Zone
                            ' Under late binding the string is converted to a number for the
                            ' comparison, so "1" or "1.0" selects the UTM zone label. Any other
                            ' number gives "4326", and a non-numeric resolution throws.
                            If resolution = 1 Then
                                item.SubItems.Add("UTM" & UTMZone.ToString)
                            Else
                                item.SubItems.Add("4326")
                            End If

                            item.SubItems.Add(date1)
                            ' The JSON text escapes backslashes, so a path folder appears as
                            ' \\13\\ in the raw line; these literals match that doubled form. The
                            ' first match wins, and "unk" is used when none of the folders appear.
                            If lMeta.Contains("\\1\\") Then
                                item.SubItems.Add("1")
                            ElseIf lMeta.Contains("\\13\\") Then
                                item.SubItems.Add("13")
                            ElseIf lMeta.Contains("\\19\\") Then
                                item.SubItems.Add("19")
                            ElseIf lMeta.Contains("\\1m\\") Then
                                item.SubItems.Add("1m")
                            Else
                                item.SubItems.Add("unk")
                            End If
                        End If
                    End If

                End If
            Next
            Debug.WriteLine(attrs(0))
        Next

        ' The first pass collects rows with no URL for removal. It also renames every later row
        ' whose name repeats an earlier one (ignoring case) to "DELETE", so the first occurrence
        ' is kept.
        Dim dontDuplicateName As New List(Of String)

        Dim removeItems As New List(Of ListViewItem)
        For g = 0 To ListView1.Items.Count - 1
            Dim item = ListView1.Items(g)
            If item.Name.ToString = "" Then
                removeItems.Add(item)
            Else
                If dontDuplicateName.IndexOf(item.Text.ToLower) < 0 Then
                    dontDuplicateName.Add(item.Text.ToLower)
                Else
                    item.Text = "DELETE"

                End If


            End If
        Next

        For Each item In removeItems
            ListView1.Items.Remove(item)
        Next
        ' The sweep that drops rows renamed DELETE runs as many times as there were rows when the
        ' loop started.
        For g = 0 To ListView1.Items.Count - 1

            For Each item As ListViewItem In ListView1.Items
                If item.Text = "DELETE" Then
                    ListView1.Items.Remove(item)
                End If

            Next


        Next

        g_Form.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' The lookups run one after another on the UI thread, with one synchronous request per object
    ''' ID, so the form waits until all of them finish. A network error ends the handler with an
    ''' exception.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ListView1.Items.Clear()
        ListView2.Items.Clear()
        ListView3.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Dim argLat = txtLatitude.Text
        Dim argLong = txtLongitude.Text
        GetDEMFilesList(argLat, argLong)
        GetLIDARFilesList(argLat, argLong)
        GetStateResources()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The TextBox1 text appears both in the report title and in the file name built below.
        Dim MyLogFile = Date.Now.ToString & vbCrLf & "Elevation Data Availability Report..." & TextBox1.Text & vbCrLf
        MyLogFile &= "[" & txtLatitude.Text & "," & txtLongitude.Text & "]" & vbCrLf & vbCrLf

        Dim parts As String = ""
        'DEM
        For Each demItem As ListViewItem In ListView1.Items
            parts = ""

            parts &= demItem.Text & vbCrLf
            ' Each subitem is labelled with the header of the column at the same index. This
            ' requires ListView1 to have at least as many columns as the DEM rows have subitems,
            ' which is four plus the name.
            For p = 1 To demItem.SubItems.Count - 1
                parts &= vbTab & ListView1.Columns(p).Text & ":" & demItem.SubItems(p).Text & vbCrLf
            Next
            MyLogFile &= parts & vbCrLf
        Next
        'LIDAR

        For Each demItem As ListViewItem In ListView2.Items
            parts = ""

            parts &= demItem.Text & vbCrLf
            For p = 1 To demItem.SubItems.Count - 1
                parts &= vbTab & ListView2.Columns(p).Text & ":" & demItem.SubItems(p).Text & vbCrLf
            Next
            MyLogFile &= parts & vbCrLf
        Next
        'STATE
        For Each demItem As ListViewItem In ListView3.CheckedItems
            parts = ""

            parts &= demItem.Text & " " & demItem.SubItems(1).Text

            MyLogFile &= parts & vbCrLf
        Next

        Debug.WriteLine(MyLogFile)
        ' The path is g_rootProjects\g_Project\g_Project_<TextBox1>_report.txt. For project P and
        ' text "site" that gives ...\P\P_site_report.txt, and an existing file of that name is
        ' overwritten.
        System.IO.File.WriteAllText(g_rootProjects & "\" & g_Project & "\" & g_Project & "_" & Me.TextBox1.Text & "_report.txt", MyLogFile)

        ' The report opens in the shell's default handler for .txt files, and any failure to start
        ' it is ignored.
        Try
            Dim psi As New ProcessStartInfo
            psi.UseShellExecute = True
            psi.FileName = g_rootProjects & "\" & g_Project & "\" & g_Project & "_" & Me.TextBox1.Text & "_report.txt"
            Diagnostics.Process.Start(psi)
            psi = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a state row hands the link in subitem 1 to the shell, which opens it with
    ''' the default handler for that link.
    ''' </summary>
    Private Sub ListView3_DoubleClick(sender As Object, e As EventArgs) Handles ListView3.DoubleClick
        If ListView3.SelectedItems.Count > 0 Then
            Dim ls = ListView3.SelectedItems(0)


            Dim psi As New ProcessStartInfo
            psi.UseShellExecute = True
            psi.FileName = ls.SubItems(1).Text
            Diagnostics.Process.Start(psi)
            psi = Nothing
        End If
    End Sub

    Private Sub ListView3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView3.SelectedIndexChanged

    End Sub
End Class
