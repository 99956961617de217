' Turns GeoJSON, CSV and XML layer files into a DataSet built by BuildGseXMLDataset2, with feature
' rows in its first table and a single layer row in its second. Each Process method first collects
' the attribute field names and builds the dataset from them. It then fills the feature rows with
' attribute values plus computed geometry columns: a representative point in x1/y1, min and max
' corners, geometry XML, length, area and point count. Per-feature corners are gathered into
' minPts and maxPts arrays, and the layer row's extent and rectangle geometry are derived from
' them once all features are read. JsontoList and coordinatestopoints prepare GeoJSON text for
' ProcessJSON, and GetXMLStringValue extracts tag contents for ProcessXML.
Imports System.Data.OleDb
Imports System.IO
Imports System.IO.Compression
Imports Newtonsoft.Json.Linq
Friend Class clsQGISXML
    ''' <summary>
    ''' Set by each Process method to a new dataset from BuildGseXMLDataset2 and returned at the
    ''' end, so a later call replaces it rather than adding to it.
    ''' </summary>
    Dim m_DS As DataSet = Nothing
    ''' <summary>
    ''' Raw text of the last file read by ProcessXML; its GsLayer tags are replaced by pipe
    ''' characters before the text is split into records.
    ''' </summary>
    Dim m_Raw As String = ""
    ''' <summary>
    ''' Turns a flat comma list of numbers into points. A count divisible by three is read as x,y,z
    ''' triples, keeping x and y and dropping z; any other count is read as x,y pairs. For
    ''' "1.5,2.5,0,3,4,0" the six tokens give two points, (1.5,2.5) and (3,4); six is also even, but
    ''' the triple test comes first.
    ''' </summary>
    Private Function coordinatestopoints(ByVal argXY As String) As PNT2D()
        Dim tokens() As String = argXY.Split(New Char() {","c})
        Dim i As Integer, ctr As Integer, popTRG(), pop As PNT2D


        ' The division is floating point, so it equals its rounded value only when the count is an
        ' exact multiple of three; JsontoList writes positions as triples, which take this branch.
        If tokens.Length / 3 = CInt(tokens.Length / 3) Then
            Dim tcnt As Integer = CInt(tokens.Length / 3)
            ReDim popTRG(tcnt - 1)
            ctr = 0
            For i = 0 To tokens.Length - 1 Step 3
                ' Invariant culture keeps the period as the decimal separator whatever the
                ' machine's regional settings are, matching how the JSON numbers were written.
                pop.X = Double.Parse(tokens(i), System.Globalization.CultureInfo.InvariantCulture)
                pop.Y = Double.Parse(tokens(i + 1), System.Globalization.CultureInfo.InvariantCulture)
                popTRG(ctr) = pop
                ctr = ctr + 1
            Next
            Return popTRG
        Else
            ' Pair branch: the string tokens are converted to Double implicitly, which follows the
            ' current culture rather than the invariant one.
            Dim tcnt As Integer = CInt(tokens.Length / 2)
            ReDim popTRG(tcnt - 1)
            ctr = 0
            For i = 0 To tokens.Length - 1 Step 2
                pop.X = tokens(i)
                pop.Y = tokens(i + 1)
                popTRG(ctr) = pop
                ctr = ctr + 1
            Next
            Return popTRG
        End If
    End Function
    ''' <summary>
    ''' Reads a GeoJSON file and returns one geo_json per feature, holding its geometry type, its
    ''' positions as a flat x,y,z comma list, and its properties flattened into a name: value comma
    ''' list. An empty file returns Nothing, which ProcessJSON checks for. The root object needs a
    ''' features property, and each feature needs geometry with type and coordinates, plus a
    ''' properties member.
    ''' </summary>
    Friend Function JsontoList(ByVal argFile As String) As List(Of geo_json)
        Dim outList As New List(Of geo_json)
        Dim geo As String
        Dim j As Integer, prp As String
        Dim escape As Boolean = False

        Dim rawstr As String = File.ReadAllText(argFile)
        If rawstr = "" Then Exit Function

        Dim matches As Integer
        Dim geojson As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(rawstr)
        ' The root object's "features" property is taken as the feature array. Its children are
        ' then the feature objects.
        Dim val As Newtonsoft.Json.Linq.JToken = geojson.Property("features")
        Dim featlist As List(Of Newtonsoft.Json.Linq.JToken) = val.Children.ToList
        Dim tflist As List(Of Newtonsoft.Json.Linq.JToken) = featlist.Children.ToList
        Dim geotype As String
        Dim info As geo_json
        For Each JT As Newtonsoft.Json.Linq.JToken In tflist
            Dim flist As Object = JT.SelectToken("geometry")
            geotype = flist.SelectToken("type").ToString
            Dim crd As Newtonsoft.Json.Linq.JContainer = CType(flist.SelectToken("coordinates"), Newtonsoft.Json.Linq.JContainer)
            Dim posl As New List(Of String)
            ' Each position is written as x,y,z, with z 0 when absent, so the token count is
            ' always a multiple of three.
            For Each ps As Newtonsoft.Json.Linq.JToken In crd.DescendantsAndSelf
                ' A position is an array whose first element is not itself an array.
                ' DescendantsAndSelf includes the coordinates token itself, so a Point, whose
                ' coordinates are a single position, is also caught.
                If ps.Type = JTokenType.Array AndAlso ps.First IsNot Nothing AndAlso ps.First.Type <> JTokenType.Array Then
                    Dim pa As JArray = CType(ps, JArray)
                    ' Formatting.None writes each value compactly. Only the first three entries
                    ' are read, so any fourth value in a position is dropped.
                    posl.Add(pa(0).ToString(Newtonsoft.Json.Formatting.None) & "," & pa(1).ToString(Newtonsoft.Json.Formatting.None) & "," & If(pa.Count > 2, pa(2).ToString(Newtonsoft.Json.Formatting.None), "0"))
                End If
            Next
            ' Example: a LineString with coordinates [[1,2],[3,4]] yields "1,2,0,3,4,0".
            geo = String.Join(",", posl)
            ' ToString on the properties object gives indented JSON text, one member per line.
            prp = JT.SelectToken("properties").ToString
            ' Listing the positions flattens every ring and part into one comma list, so inner rings
            ' and multipart members are joined into a single run of points.
            geo = geo.Replace(" ", "")
            geo = geo.Replace("""", "")
            geo = geo.Replace(vbCrLf, "")
            geo = geo.Replace("[", "")
            geo = geo.Replace("]", "")
            info.geometry = geo
            info.type = geotype
            ' Removing the line breaks puts all members on one line before the character scan
            ' below.
            prp = prp.Replace(vbCrLf, "")
            Dim cc() As Char = prp.ToArray
            Dim idx As New List(Of Integer)
            Dim commas As New List(Of Integer)
            matches = 0
            ' The scan marks commas that sit inside string values, so they are not taken later as
            ' separators between properties.
            For k As Integer = 0 To cc.Length - 1
                matches = 0
                If cc(k) = ":" Then
                    ' In the indented text a string value follows its colon after one space, so a
                    ' quote at k+1 or k+2 means the value is a string; numbers, booleans and nulls
                    ' are passed over.
                    If cc(k + 1) = """"c Or cc(k + 2) = """"c Then
                        ' The scan starts at the colon and counts quotes. Commas seen before the
                        ' value's closing quote lie inside it and become ChrW(1), so the later
                        ' split on commas keeps the value whole.
                        For j = k To cc.Length - 1
                            If cc(j) = """"c Then matches = matches + 1
                            If matches < 2 Then
                                If cc(j) = "," Then
                                    'the next comma is one of interest
                                    idx.Add(j)
                                End If
                            Else
                                If idx.Count > 0 Then
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                        ' Moving k to where the inner scan stopped resumes the outer scan after
                        ' the value's closing quote, so colons inside the value, as in a URL, are
                        ' not read as new members.
                        k = j
                    End If
                End If
            Next
            If idx.Count > 0 Then
                ' Each swap removes and inserts one character at the same index, so the string
                ' length never changes and the remaining recorded positions stay valid.
                For Each pos As Integer In idx
                    prp = prp.Remove(pos, 1)
                    prp = prp.Insert(pos, ChrW(1))
                Next
            End If
            ' Example: the members "name": "a,b" and "n": 5 end as name: a, ChrW(1), b, then n: 5,
            ' with a real comma only between the two members.
            prp = prp.Replace("""", "")
            prp = prp.Trim(New Char() {"{"})
            prp = prp.Trim(New Char() {"}"})
            prp = prp.Trim(New Char() {" "})
            ' Trim only removes braces at the ends; this Replace also drops any closing braces
            ' left inside, such as those of nested objects.
            prp = prp.Replace("}", "")
            info.properties = prp
            outList.Add(info)
        Next
        Return outList
    End Function
    ''' <summary>
    ''' Builds the layer dataset from a GeoJSON file. Column names come from the first feature's
    ''' properties only, and only features whose geometry type matches the first feature's type are
    ''' added as rows. With argPROJ4 set, each point is passed through PROJ4toNAD83 before
    ''' measurements are taken. add3DFields adds label, comment and url columns when the first
    ''' feature lacks them.
    ''' </summary>
    Friend Function ProcessJSON(ByVal argFile As String, Optional ByVal argPROJ4 As String = "", Optional ByVal add3DFields As Boolean = False) As DataSet

        Dim tname, tname2 As String
        GetFileName(argFile, tname, tname2)
        Dim tglist As List(Of geo_json) = JsontoList(argFile)
        ' JsontoList returns Nothing for an empty file, and this function then returns Nothing as
        ' well.
        If tglist Is Nothing Then Exit Function
        Try
            Dim Gseflds As New List(Of String)
            Dim flds As New List(Of String)
            Dim recordcnt As Integer = 0
            ' Sized for every feature; slots keep their default value until filled, and are shrunk
            ' after the loop to the number actually filled.
            Dim minPts(tglist.Count - 1), maxPts(tglist.Count - 1), ptrg As PNT2D
            Dim geometrytype As String
            Dim jrow As DataRow
            Dim unitype As String
            Dim jtrg As geo_json = tglist(0)

            Dim props As String = jtrg.properties
            ' Splitting on commas keeps values whole because JsontoList turned commas inside
            ' string values into ChrW(1).
            Dim pcommas() As String = props.Split(New Char() {","c})
            For Each fld As String In pcommas
                Dim kflds() As String = fld.Split(New Char() {":"c})
                If kflds.Length > 2 Then
                    Dim val2 As String = ""
                    For i As Integer = 1 To kflds.Length - 1
                        val2 = val2 & kflds(i) & ":"
                    Next
                    val2 = val2.TrimEnd(New Char() {":"})
                    kflds(1) = val2
                End If
                Dim nval As String
                ' A piece with no colon throws on kflds(1) after its name was added to Gseflds, so
                ' in this first pass the name still becomes a column.
                Try
                    nval = kflds(0).ToLower
                    Gseflds.Add(kflds(0).Trim)
                    flds.Add(kflds(1).Trim)

                Catch ex As Exception
                    Debug.WriteLine(kflds(0))
                End Try
            Next
            If add3DFields = True Then
                If Gseflds.IndexOf("label") < 0 Then Gseflds.Add("label")
                If Gseflds.IndexOf("comment") < 0 Then Gseflds.Add("comment")
                If Gseflds.IndexOf("url") < 0 Then Gseflds.Add("url")
            End If

            ' Only the names matter here; flds from this pass is not read, as both lists are
            ' cleared and refilled for each feature below.
            m_DS = BuildGseXMLDataset2(Gseflds)
            recordcnt = 0
            Dim unique As String = ""
            For Each jtrg In tglist

                ' The first feature's type becomes the layer's type; features of any other type
                ' are passed over and get no row.
                If unique = "" Then unique = jtrg.type.ToLower
                If jtrg.type.ToLower = unique.ToLower Then

                    jrow = m_DS.Tables(0).Rows.Add

                    Gseflds.Clear()
                    flds.Clear()
                    props = jtrg.properties
                    pcommas = props.Split(New Char() {","c})
                    For Each fld As String In pcommas
                        Dim kflds() As String = fld.Split(New Char() {":"c})
                        If kflds.Length > 2 Then
                            Dim val2 As String = ""
                            For i As Integer = 1 To kflds.Length - 1
                                val2 = val2 & kflds(i) & ":"
                            Next
                            val2 = val2.TrimEnd(New Char() {":"})
                            kflds(1) = val2
                        End If
                        Try
                            Dim nval As String = kflds(0).ToLower
                            If kflds(0).Trim.ToLower.Contains("url") = True Then
                                Gseflds.Add(kflds(0).Trim)
                                ' ChrW(1) stood in for commas inside values, and only fields
                                ' whose name contains "url" get their commas back; others get underscores.
                                flds.Add(kflds(1).Trim.Replace(ChrW(1), ","))
                            Else
                                Gseflds.Add(kflds(0).Trim)
                                flds.Add(kflds(1).Trim.Replace(ChrW(1), "_"))
                            End If

                        Catch ex As Exception
                            Debug.WriteLine(kflds(0))
                        End Try
                    Next
                    ' recordcnt counts the features filled so far, so recordcnt - 1 is the extent
                    ' slot for this feature; the Case Else below takes the count back.
                    recordcnt = recordcnt + 1
                    ' Values are assigned by column name, so the order of properties may differ
                    ' between features.
                    For i As Integer = 0 To Gseflds.Count - 1
                        jrow(Gseflds(i)) = flds(i)
                    Next

                    ' A muid_g value in the properties is kept; otherwise a new GUID is generated.
                    If jrow("muid_g").ToString = "" Then jrow("muid_g") = Guid.NewGuid.ToString
                    Dim pops() As PNT2D = coordinatestopoints(jtrg.geometry)
                    ' Conversion runs before any measurement, so centroid, extent, length and area
                    ' are all taken from the converted points.
                    If argPROJ4 <> "" Then
                        For cnv As Integer = 0 To pops.Length - 1
                            pops(cnv) = PROJ4toNAD83(pops(cnv).X, pops(cnv).Y, argPROJ4)
                        Next
                    End If

                    geometrytype = jtrg.type.ToLower
                    Select Case geometrytype
                        Case "point"
                            ' A Point feature has one position, so only pops(0) is used and its
                            ' extent collapses to that position.
                            Dim newx As Double = pops(0).X
                            Dim newy As Double = pops(0).Y
                            jrow("x1") = newx
                            jrow("y1") = newy
                            jrow("minx") = newx
                            jrow("maxx") = newx
                            jrow("miny") = newy
                            jrow("maxy") = newy
                            ptrg.X = newx
                            ptrg.Y = newy
                            ' maxPts collects each feature's max corner and minPts its min
                            ' corner. The layer extent is taken from these two arrays.
                            maxPts(recordcnt - 1) = ptrg
                            minPts(recordcnt - 1) = ptrg
                            jrow("geometrytype") = "point"
                            unitype = "point"
                            jrow("gslength") = 0
                            jrow("gsarea") = 0
                            jrow("flagreview") = 0
                            jrow("geocnt") = 0

                            jrow("m_arc") = ""
                            jrow("m_arctype") = ""
                        Case "polygon", "multipolygon"
                            Dim geoxml As String = ""
                            Dim ppbc As New clsToByteArray
                            geoxml = ppbc.PointstoXML2(pops, "polygon")

                            ' Centroid, extent, length and area are all computed over the one flat
                            ' point list, with pops.Length stored as the point count.
                            ptrg = FindCentroid2(pops)
                            jrow("x1") = ptrg.X
                            jrow("y1") = ptrg.Y
                            ptrg = ppbc.GetMaxXY(pops)
                            maxPts(recordcnt - 1) = ptrg
                            jrow("maxx") = ptrg.X
                            jrow("maxy") = ptrg.Y
                            ptrg = ppbc.GetMinXY(pops)
                            jrow("minx") = ptrg.X
                            jrow("miny") = ptrg.Y
                            minPts(recordcnt - 1) = ptrg
                            jrow("geometrytype") = "polygon"
                            unitype = "polygon"
                            jrow("gslength") = MeasureDistanceLL2(pops)
                            jrow("gsarea") = GetArea2LL2(pops)
                            jrow("flagreview") = 0
                            jrow("geocnt") = pops.Length
                            jrow("m_arc") = ""
                            jrow("m_arctype") = ""

                            jrow("geometry") = geoxml
                        ' Lines follow the same steps as polygons but with polyline XML, and
                        ' gsarea is filled with the length measure.
                        Case "polyline", "linestring", "multilinestring"
                            Dim geoxml As String = ""
                            Dim ppbc As New clsToByteArray
                            geoxml = ppbc.PointstoXML2(pops, "polyline")
                            ptrg = FindCentroid2(pops)
                            jrow("x1") = ptrg.X
                            jrow("y1") = ptrg.Y
                            ptrg = ppbc.GetMaxXY(pops)
                            maxPts(recordcnt - 1) = ptrg
                            jrow("maxx") = ptrg.X
                            jrow("maxy") = ptrg.Y
                            ptrg = ppbc.GetMinXY(pops)
                            jrow("minx") = ptrg.X
                            jrow("miny") = ptrg.Y
                            minPts(recordcnt - 1) = ptrg
                            jrow("geometrytype") = "polyline"
                            unitype = "polyline"
                            jrow("gslength") = MeasureDistanceLL2(pops)
                            jrow("gsarea") = MeasureDistanceLL2(pops)
                            jrow("flagreview") = 0
                            jrow("geocnt") = pops.Length
                            jrow("m_arc") = ""
                            jrow("m_arctype") = ""
                            jrow("geometry") = geoxml
                        Case Else
                            ' A type with no case fills no extent slot, so its slot is reused.
                            recordcnt = recordcnt - 1
                    End Select
                End If
            Next
            ' Shrinking drops unfilled slots, whose default coordinates would otherwise take part
            ' in the extent. Example: 5 features with 3 filled leave arrays of 3. With none
            ' filled, the arrays are left at full size.
            If recordcnt > 0 AndAlso recordcnt < tglist.Count Then ReDim Preserve minPts(recordcnt - 1), maxPts(recordcnt - 1)

            ' Tables(1) receives a single layer row of fixed settings, with the geometry type
            ' taken from unitype, the type of the last feature filled.
            Dim layerRow As DataRow = m_DS.Tables(1).Rows.Add
            layerRow("projection") = "Geographic"
            layerRow("minimumzoom") = 1
            layerRow("maximumzoom") = 19
            layerRow("sdate") = DateTime.Now
            layerRow("geometrytype") = unitype
            layerRow("MaxDrawFeatures") = 500
            ' The search prompt names the first column of the gslayer table in capitals.
            layerRow("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerRow("Description") = "GeoSearch Layer"
            layerRow("connectionstring") = "'"
            layerRow("table") = ""
            layerRow("xsourcefield") = ""
            layerRow("ysourcefield") = ""
            layerRow("allowodbcedit") = 0
            layerRow("allowxmledit") = 0
            Dim pbcC As New clsToByteArray
            ' The layer's upper corner is taken from the per-feature max corners and its lower
            ' corner from the per-feature min corners.
            Dim pMax = pbcC.GetMaxXY(maxPts)
            layerRow("maxx") = pMax.X
            layerRow("maxy") = pMax.Y
            pMax = pbcC.GetMinXY(minPts)
            layerRow("miny") = pMax.Y
            layerRow("minx") = pMax.X
            ' Corners go min-min, min-max, max-max, max-min, tracing the extent rectangle in order
            ' so PointstoXML2 can store it as a polygon. Example: minx 1, miny 2, maxx 5, maxy 6
            ' gives (1,2), (1,6), (5,6), (5,2).
            Dim fourPoints(3) As PNT2D
            fourPoints(0).X = layerRow("minx")
            fourPoints(0).Y = layerRow("miny")
            fourPoints(1).X = layerRow("minx")
            fourPoints(1).Y = layerRow("maxy")
            fourPoints(2).X = layerRow("maxx")
            fourPoints(2).Y = layerRow("maxy")
            fourPoints(3).X = layerRow("maxx")
            fourPoints(3).Y = layerRow("miny")
            layerRow("geometry") = pbcC.PointstoXML2(fourPoints, "polygon")

        Catch ex As Exception
            Throw
        End Try
        ' Any failure inside the Try reaches the caller.
        Return m_DS
    End Function
    ''' <summary>
    ''' Builds a point layer from a CSV file read through GetODBCDataSet, with the table name from
    ''' GetFileName used in the query. Every source row becomes one point feature whose coordinates
    ''' come from longitude/latitude columns, or from xlong/ylat when the first pair is absent.
    ''' </summary>
    Friend Function ProcessCSV(ByVal argFile As String) As DataSet
        Dim tname, tname2 As String
        GetFileName(argFile, tname, tname2)
        Try
            Dim flds As New List(Of String)
            Dim csvDS As DataSet = GetODBCDataSet(argFile, "Select * from [" & tname & "]", tname)
            Dim maxPts(csvDS.Tables(0).Rows.Count - 1), minPts(csvDS.Tables(0).Rows.Count - 1), ptrg As PNT2D
            Dim csvx, csvy As Double
            Dim ff As String
            ' Reserved geometry and identity columns are left out of the field list; this function
            ' fills them for each row instead of copying them from the source.
            For Each dc As DataColumn In csvDS.Tables(0).Columns
                ff = dc.Caption.ToLower
                Select Case ff
                    Case "muid_g", "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                    Case Else
                        flds.Add(dc.Caption)
                End Select
            Next
            m_DS = BuildGseXMLDataset2(flds)
            Dim rcount As Integer = 0
            ' rcount gives each row its extent slot; every CSV row fills one, so the arrays need
            ' no shrinking afterwards.
            For Each drow1 As DataRow In csvDS.Tables(0).Rows
                Dim drow As DataRow = m_DS.Tables(0).Rows.Add
                rcount = rcount + 1
                ' Walking the new table's columns, each non-reserved column is looked up in the
                ' source row by the same caption.
                For Each dc As DataColumn In m_DS.Tables(0).Columns
                    ff = dc.Caption.ToLower
                    Select Case ff
                        Case "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                        Case "muid_g"
                            ' An existing non-null muid_g is copied; an empty one, or none at all,
                            ' gets a new GUID.
                            If DataTableColumnExists(csvDS.Tables(0), "muid_g") = True AndAlso IsDBNull(drow1.Item("muid_g")) = False Then drow.Item(dc.Caption) = drow1.Item("muid_g")
                            If drow.Item(dc.Caption).ToString = "" Then drow.Item(dc.Caption) = Guid.NewGuid.ToString
                        Case Else
                            ' Null source values are passed over, leaving the column empty.
                            If IsDBNull(drow1.Item(dc.Caption)) = False Then
                                If drow1.Item(dc.Caption).ToString.Contains("""") = True Then
                                    drow.Item(dc.Caption) = Replace(drow1.Item(dc.Caption), """", "")
                                Else
                                    drow.Item(dc.Caption) = drow1.Item(dc.Caption)
                                End If
                            End If
                    End Select
                Next
                ' The latitude/longitude pair is preferred. If neither pair exists, csvx and csvy
                ' keep the previous row's values, which start at 0.
                If DataTableColumnExists(csvDS.Tables(0), "latitude") = True _
                    And DataTableColumnExists(csvDS.Tables(0), "longitude") = True Then
                    csvx = drow1.Item("longitude")
                    csvy = drow1.Item("latitude")

                ElseIf DataTableColumnExists(csvDS.Tables(0), "ylat") = True And DataTableColumnExists(csvDS.Tables(0), "xlong") = True Then
                    csvx = drow1.Item("xlong")
                    csvy = drow1.Item("ylat")
                End If
                drow.Item("x1") = csvx
                drow.Item("y1") = csvy
                drow.Item("minx") = csvx
                drow.Item("maxx") = csvx
                drow.Item("miny") = csvy
                drow.Item("maxy") = csvy
                ptrg.X = csvx
                ptrg.Y = csvy
                maxPts(rcount - 1) = ptrg
                minPts(rcount - 1) = ptrg

                ' All CSV features are points, with zero length, area and point count.
                drow.Item("geometrytype") = "point"
                drow.Item("gslength") = 0
                drow.Item("gsarea") = 0
                drow.Item("flagreview") = 0
                drow.Item("geocnt") = 0

                drow.Item("m_arc") = ""
                drow.Item("m_arctype") = ""


            Next
            ' The layer row and extent rectangle are built as in ProcessJSON, with the geometry
            ' type fixed to point.
            Dim layerRow As DataRow = m_DS.Tables(1).Rows.Add
            layerRow("projection") = "Geographic"
            layerRow("minimumzoom") = 1
            layerRow("maximumzoom") = 19
            layerRow("sdate") = DateTime.Now
            layerRow("geometrytype") = "point"
            layerRow("MaxDrawFeatures") = 500
            layerRow("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerRow("Description") = "GeoSearch Layer"
            layerRow("connectionstring") = "'"
            layerRow("table") = ""
            layerRow("xsourcefield") = ""
            layerRow("ysourcefield") = ""
            layerRow("allowodbcedit") = 0
            layerRow("allowxmledit") = 0

            Dim pbcC As New clsToByteArray
            Dim pMax = pbcC.GetMaxXY(maxPts)
            layerRow("maxx") = pMax.X
            layerRow("maxy") = pMax.Y
            pMax = pbcC.GetMinXY(minPts)
            layerRow("miny") = pMax.Y
            layerRow("minx") = pMax.X
            Dim fourPoints(3) As PNT2D
            fourPoints(0).X = layerRow("minx")
            fourPoints(0).Y = layerRow("miny")
            fourPoints(1).X = layerRow("minx")
            fourPoints(1).Y = layerRow("maxy")
            fourPoints(2).X = layerRow("maxx")
            fourPoints(2).Y = layerRow("maxy")
            fourPoints(3).X = layerRow("maxx")
            fourPoints(3).Y = layerRow("miny")
            layerRow("geometry") = pbcC.PointstoXML2(fourPoints, "polygon")


        Catch ex As Exception
            Throw
        End Try
        Return m_DS
    End Function
    ''' <summary>
    ''' Rebuilds a layer from XML text using string operations rather than an XML parser. Text
    ''' before the first &lt;GsLayer&gt; tag holds the field definitions, and each piece after one
    ''' holds a single feature record whose values are read by tag name. Field names, types and
    ''' lengths become "name^type^length" entries for BuildGseXMLDataset2.
    ''' </summary>
    Friend Function ProcessXML(ByVal argFile As String) As DataSet
        m_Raw = File.ReadAllText(argFile)
        Debug.WriteLine(m_Raw)
        m_Raw = m_Raw.Replace("<GsLayer>", "|")

        ' rows(0) is the text before the first feature, and rows(1) onward are the feature
        ' records.
        Dim rows() As String = m_Raw.Split(New Char() {"|"c})
        Dim items As String = rows(0)
        items = items.Replace("""", "")
        ' Turning each < into a comma breaks the header at every tag, and each piece is then split
        ' on colon into a key and a value.
        items = items.Replace("<", ",")
        Dim flddefs() As String = items.Split(New Char() {","c})
        Debug.WriteLine(items)
        Dim FLDname As String = ""
        Dim FLDArray(2) As String
        Dim GSEFLDS As New List(Of String)
        For Each frd As String In flddefs
            frd = frd.Replace(">", "")
            Dim flddef() As String = frd.Split(New Char() {":"c})

            ' Keys are matched by the text before the first colon. Each field must give its
            ' element name and type before its length, since the length completes the entry.
            ' FLDArray is reused, so a field with no type key keeps the previous field's type.
            Select Case flddef(0).ToLower
                Case "element name"
                    FLDArray(0) = flddef(1).Trim
                Case "type"
                    Select Case flddef(1).Trim.ToLower
                        ' Numeric type names map to (number), date maps to (date), and anything
                        ' else to (string). Example: type Real gives (number).
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            FLDArray(1) = "(number)"
                        Case "date"
                            FLDArray(1) = "(date)"
                        Case Else
                            FLDArray(1) = "(string)"
                    End Select
                Case "length"
                    FLDArray(2) = flddef(1).Trim
                    ' Example: name ROADNAME, type string and length 50 give ROADNAME^(string)^50.
                    FLDname = FLDArray(0) & "^" & FLDArray(1) & "^" & FLDArray(2)

                    ' Reserved columns are not added as attribute fields.
                    Select Case FLDArray(0).ToLower
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview"
                        Case Else
                            GSEFLDS.Add(FLDname)
                    End Select
            End Select

        Next
        Debug.WriteLine(GSEFLDS.Count)

        m_DS = BuildGseXMLDataset2(GSEFLDS)
        Dim pname As String = ""
        Dim geoType As String = ""

        ' One slot per feature with geometry: maxPts holds max corners and minPts holds min corners.
        Dim maxPts(rows.Length - 2), minPts(rows.Length - 2), pt As PNT2D
        ' gaps counts records without a handled geometry type, and ctr - 1 - gaps keeps the filled
        ' slots contiguous. Example: 4 records with the second one unhandled fill slots 0, 1 and
        ' 2, and the arrays are shrunk to 3.
        Dim gaps As Integer = 0
        Dim lr As DataRow
        Dim xx, yy As Double
        For ctr As Integer = 1 To rows.Length - 1
            lr = m_DS.Tables(0).Rows.Add


            FLDname = rows(ctr)
            ' The record's geometrytype value picks the geometry case below, after the attribute
            ' columns are filled.
            pname = GetXMLStringValue("geometrytype", FLDname)
            geoType = pname
            For Each flds As DataColumn In m_DS.Tables(0).Columns

                Select Case flds.Caption.ToLower
                    Case "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                    Case "muid_g"

                        pname = ""
                        pname = GetXMLStringValue(flds.Caption.ToLower, FLDname)
                        ' A muid_g value shorter than three characters, including a missing one,
                        ' is replaced by a new GUID.
                        If pname.Length < 3 Then
                            Dim nGuid As Guid
                            nGuid = Guid.NewGuid
                            pname = nGuid.ToString
                        End If
                        lr(flds.Caption) = pname
                    Case Else

                        pname = GetXMLStringValue(flds.Caption.ToLower, FLDname)
                        ' Empty values and the literal NULL leave the column unset. Date columns
                        ' take only values that IsDate accepts.
                        If pname <> "" And pname <> "NULL" Then
                            If flds.DataType.Name.ToLower = "datetime" Then
                                If IsDate(pname) = False Then

                                Else
                                    lr(flds.Caption) = pname
                                End If
                            Else
                                If flds.MaxLength > 0 Then
                                    If pname.Length > flds.MaxLength Then
                                        ' Substring keeps MaxLength characters, so with
                                        ' MaxLength 10 a 12-character value keeps 10.
                                        lr(flds.Caption) = pname.Substring(0, flds.MaxLength)
                                    Else
                                        lr(flds.Caption) = pname
                                    End If
                                Else
                                    ' Columns without a length limit are assigned directly; a
                                    ' value the column cannot convert leaves it unset, as the
                                    ' error is ignored.
                                    Try
                                        lr(flds.Caption) = pname
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                        End If
                End Select
            Next
            Select Case geoType.ToLower
                Case "point"
                    pname = GetXMLStringValue("x1", FLDname)
                    ' Val reads the leading number with a period as the decimal separator and
                    ' gives 0 for text that does not start with a number, including a missing tag.
                    xx = Val(pname)
                    pname = GetXMLStringValue("y1", FLDname)
                    yy = Val(pname)
                    lr("x1") = xx
                    lr("y1") = yy
                    lr("minx") = xx
                    lr("maxx") = xx
                    lr("miny") = yy
                    lr("maxy") = yy
                    pt.X = xx
                    pt.Y = yy
                    minPts(ctr - 1 - gaps) = pt
                    maxPts(ctr - 1 - gaps) = pt
                    lr("geometrytype") = "point"
                    lr("gslength") = 0
                    lr("gsarea") = 0
                    lr("flagreview") = 0
                    lr("geocnt") = 0

                    lr("m_arc") = ""
                    lr("m_arctype") = ""
                Case "polygon"
                    ' The coordinates come from the record's xy element. GeoListtoPolygon turns
                    ' that text into points, and raw_wkt keeps the original text when the table
                    ' has that column.
                    pname = GetXMLStringValue("xy", FLDname)
                    If DataTableColumnExists(m_DS.Tables(0), "raw_wkt") = True Then lr("raw_wkt") = pname
                    Dim pops() As PNT2D = GeoListtoPolygon(pname)
                    Dim geoxml As String = ""
                    Dim ppbc As New clsToByteArray
                    geoxml = ppbc.PointstoXML2(pops, "polygon")
                    Dim ptrg = FindCentroid2(pops)
                    lr("x1") = ptrg.X
                    lr("y1") = ptrg.Y
                    ptrg = ppbc.GetMaxXY(pops)
                    maxPts(ctr - 1 - gaps) = ptrg
                    lr("maxx") = ptrg.X
                    lr("maxy") = ptrg.Y
                    ptrg = ppbc.GetMinXY(pops)
                    lr("minx") = ptrg.X
                    lr("miny") = ptrg.Y
                    minPts(ctr - 1 - gaps) = ptrg
                    lr("geometrytype") = "polygon"
                    lr("gslength") = MeasureDistanceLL2(pops)
                    lr("gsarea") = GetArea2LL2(pops)
                    lr("flagreview") = 0
                    lr("geocnt") = pops.Length
                    lr("m_arc") = ""
                    lr("m_arctype") = ""

                    lr("geometry") = geoxml
                Case "polyline"
                    pname = GetXMLStringValue("xy", FLDname)
                    Dim pops() As PNT2D
                    'Dealing with multilinestring geometries
                    If pname.ToLower.StartsWith("multilinestring") = True Then
                        pops = GeoListtoPolygon(pname)
                    Else
                        pops = GeoListtoPolyline(pname)
                    End If

                    Dim geoxml As String = ""
                    Dim ppbc As New clsToByteArray
                    geoxml = ppbc.PointstoXML2(pops, "polyline")
                    ' Polylines take x1/y1 from GetMidPointofPolyline2 rather than from a
                    ' centroid.
                    Dim ptrg = GetMidPointofPolyline2(pops)
                    lr("x1") = ptrg.X
                    lr("y1") = ptrg.Y
                    ptrg = ppbc.GetMaxXY(pops)
                    maxPts(ctr - 1 - gaps) = ptrg
                    lr("maxx") = ptrg.X
                    lr("maxy") = ptrg.Y
                    ptrg = ppbc.GetMinXY(pops)
                    lr("minx") = ptrg.X
                    lr("miny") = ptrg.Y
                    minPts(ctr - 1 - gaps) = ptrg
                    lr("geometrytype") = "polyline"
                    lr("gslength") = MeasureDistanceLL2(pops)
                    lr("gsarea") = GetArea2LL2(pops)
                    lr("flagreview") = 0
                    lr("geocnt") = pops.Length
                    lr("m_arc") = ""
                    lr("m_arctype") = ""
                    lr("geometry") = geoxml
                Case Else
                    ' An unhandled type still keeps its row; only its extent slot is given up.
                    gaps = gaps + 1
            End Select
        Next
        ' Shrinking removes the slots left over by gaps; if every record was unhandled, the arrays
        ' stay at full size.
        If gaps > 0 AndAlso gaps < rows.Length - 1 Then ReDim Preserve maxPts(rows.Length - 2 - gaps), minPts(rows.Length - 2 - gaps)

        Dim layerRow As DataRow = m_DS.Tables(1).Rows.Add
        layerRow("projection") = "Geographic"
        layerRow("minimumzoom") = 1
        layerRow("maximumzoom") = 19
        layerRow("sdate") = DateTime.Now
        ' geoType holds the last record's value, so the layer takes the geometry type of the final
        ' record.
        layerRow("geometrytype") = geoType
        layerRow("MaxDrawFeatures") = 500
        layerRow("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
        layerRow("Description") = "GeoSearch Layer"
        layerRow("connectionstring") = "'"
        layerRow("table") = ""
        layerRow("xsourcefield") = ""
        layerRow("ysourcefield") = ""
        layerRow("allowodbcedit") = 0
        layerRow("allowxmledit") = 0

        Dim pbcC As New clsToByteArray
        Dim pMax = pbcC.GetMaxXY(maxPts)
        layerRow("maxx") = pMax.X
        layerRow("maxy") = pMax.Y
        pMax = pbcC.GetMinXY(minPts)
        layerRow("miny") = pMax.Y
        layerRow("minx") = pMax.X
        Dim fourPoints(3) As PNT2D
        fourPoints(0).X = layerRow("minx")
        fourPoints(0).Y = layerRow("miny")
        fourPoints(1).X = layerRow("minx")
        fourPoints(1).Y = layerRow("maxy")
        fourPoints(2).X = layerRow("maxx")
        fourPoints(2).Y = layerRow("maxy")
        fourPoints(3).X = layerRow("maxx")
        fourPoints(3).Y = layerRow("miny")
        layerRow("geometry") = pbcC.PointstoXML2(fourPoints, "polygon")
        Return m_DS
    End Function
    ''' <summary>
    ''' Returns the text between the first &lt;tag&gt; and the first &lt;/tag&gt; in argDataString,
    ''' or an empty string when the opening tag is absent. The search lowercases the data, so
    ''' callers pass the tag in lowercase, and the returned text keeps its original case. Example:
    ''' "&lt;X1&gt;12.5&lt;/X1&gt;" searched with x1 gives idx 4 after the tag and eidx 8, and
    ''' returns 12.5.
    ''' </summary>
    Private Function GetXMLStringValue(ByVal argSearchString As String, ByVal argDataString As String) As String
        Dim sname As String = ""
        Dim rawData As String = argDataString
        Dim pname As String = ""
        Dim idx As Integer, eidx As Integer
        sname = "<" & argSearchString & ">"
        idx = rawData.ToLower.IndexOf(sname)
        If idx > -1 Then
            idx = idx + sname.Length
            sname = "</" & argSearchString & ">"
            eidx = rawData.ToLower.IndexOf(sname)
            pname = rawData.Substring(idx, eidx - idx)
        End If
        Return pname
    End Function
End Class
