' Turns three kinds of source file into one layer DataSet with the same shape: GeoJSON feature
' collections (ProcessJSON via JsontoList), files read through an ODBC query (ProcessCSV), and
' layer XML whose records are split on "<GsLayer>" (ProcessXML). Each Process method builds its
' column list and passes it to BuildGseXMLDataset2. It then adds one row per feature to table 0
' with centroid, bounds, length, area and XML geometry. Last, it adds a single layer row to table
' 1 holding the overall extent as a rectangle polygon. GeoJSON coordinates are flattened to comma
' lists and turned into points by coordinatestopoints, with optional PROJ4 reprojection. All three
' Process methods store their result in the shared m_DS field and return it, so each call replaces
' the dataset built by the previous call.
Imports System.Data.Services.Client
Imports System.IO
Imports System.Data
Imports DotSpatial.Projections
Imports System.Runtime.Serialization.Json
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Friend Class clsQGISXML
    ''' <summary>
    ''' Holds the dataset built by the most recent ProcessJSON, ProcessCSV or ProcessXML call; each
    ''' of them reassigns it through BuildGseXMLDataset2 before filling rows.
    ''' </summary>
    Private m_DS As DataSet = Nothing
    ''' <summary>
    ''' Whole text of the last file read by ProcessXML, later overwritten in place with its
    ''' "&lt;GsLayer&gt;" markers replaced by "|".
    ''' </summary>
    Private m_Raw As String = ""

    ''' <summary>
    ''' Turns a flattened coordinate list such as "x,y,z,x,y,z" or "x,y,x,y" into 2D points, keeping
    ''' only X and Y; when the value count divides by three it first tries triples and falls back to
    ''' pairs if the resulting path is implausibly long.
    ''' </summary>
    Private Function coordinatestopoints(ByVal argXY As String) As PNT2D()
        Dim aPNT As New PNT2D
        Dim sXY As String = argXY
        Dim aCnt As Integer
        Dim amod As Double

        Dim aStr() As String = sXY.Split(",")

        ' aCnt is an Integer, so the division is rounded while amod keeps the exact quotient; for
        ' 6 values both are 2 and the triple reading is tried, for 4 values aCnt is 1 but amod is
        ' 1.333, so pairs are used.
        aCnt = aStr.Length / 3
        amod = aStr.Length / 3

        If aCnt = amod Then
            Dim aLst(aCnt - 1) As PNT2D
            Dim N As Integer = 0

            ' Steps over X,Y,Z triples and ignores every third value, so "1,2,3,4,5,6" gives (1,2)
            ' and (4,5).
            For i As Integer = 0 To aStr.Length - 1 Step 3
                aPNT.X = Val(aStr(i))
                aPNT.Y = Val(aStr(i + 1))
                aLst(N) = aPNT
                N += 1
            Next

            ' A pair list whose length happens to divide by three, such as "10,20,11,21,12,22",
            ' reads as (10,20),(21,12) when taken as triples, mixing X and Y values; the large
            ' distance from MeasureDistanceLL2 (over 1000000) detects that and the same values are
            ' re-read as pairs.
            Dim aDist As Double = GalbeVel.modGeometry.MeasureDistanceLL2(aLst)
            If aDist > 1000000 Then
                aCnt = aStr.Length / 2
                ReDim aLst(aCnt - 1)
                N = 0
                For i As Integer = 0 To aStr.Length - 1 Step 2
                    aPNT.X = Val(aStr(i))
                    aPNT.Y = Val(aStr(i + 1))
                    aLst(N) = aPNT
                    N += 1
                Next
            End If
            Return aLst

        Else
            ' Value counts not divisible by three are read as X,Y pairs; aStr(i + 1) needs an even
            ' count here.
            aCnt = aStr.Length / 2
            Dim aLst(aCnt - 1) As PNT2D

            Dim N As Integer = 0
            For i As Integer = 0 To aStr.Length - 1 Step 2
                aPNT.X = Val(aStr(i))
                aPNT.Y = Val(aStr(i + 1))
                aLst(N) = aPNT
                N += 1
            Next
            Return aLst
        End If
    End Function
    ''' <summary>
    ''' Like JsontoList but takes a JSON string, uses the last property of the root object as the
    ''' feature array instead of "features", and reads each feature's "Elevation_Query" token in
    ''' place of "properties".
    ''' </summary>
    Friend Function JsontoList2(ByVal argString As String) As Generic.List(Of geo_json)
        Dim aList As New Generic.List(Of geo_json)
        Dim abContinue As Boolean = False
        Dim sGeom As String
        Dim aitem As JToken
        Dim ajson As String
        Dim aObj As JObject
        Dim onelinejson As JToken
        Dim onelinechildren As List(Of JToken)
        Dim allfeatures As List(Of JToken)
        Dim sType As String
        Dim avalue As Object
        Dim ageo As New modFeaturestoPointCloud.geo_json

        abContinue = False
        ajson = argString
        aObj = Newtonsoft.Json.Linq.JObject.Parse(ajson)
        ' The root's last JProperty is expected to hold the feature array; its Children give the
        ' array and their Children give the individual features.
        Dim xx As JToken = aObj.Last
        onelinejson = xx
        onelinechildren = onelinejson.Children().ToList
        allfeatures = onelinechildren.Children.ToList
        For Each aitem In allfeatures
            ' A feature without geometry type or coordinates raises here and is swallowed, so
            ' sGeom and sType keep the values of the previous feature.
            Try


                avalue = (aitem.SelectToken("geometry"))
                sType = avalue.SelectToken("type").ToString
                sGeom = avalue.SelectToken("coordinates").ToString
            Catch ex As Exception
            End Try
            Dim sProp As String = aitem.SelectToken("Elevation_Query").ToString
            ' Removing spaces, quotes, line breaks and all brackets flattens nested coordinate
            ' arrays into one comma list for coordinatestopoints, so part and ring boundaries are
            ' not kept.
            sGeom = sGeom.Replace(" ", "")
            sGeom = sGeom.Replace(Chr(34), "")
            sGeom = sGeom.Replace(vbCrLf, "")
            sGeom = sGeom.Replace("[", "")
            sGeom = sGeom.Replace("]", "")
            ageo.geometry = sGeom
            ageo.type = sType
            sProp = sProp.Replace(vbCrLf, "")

            Dim aProps As Char() = sProp.ToArray
            Dim aList1 As New List(Of Integer)
            Dim aList2 As New List(Of Integer)
            Dim acnt As Integer = 0
            Dim j As Integer

            ' Finds each ":" whose value begins with a quote (directly or after one space) and
            ' records the positions of commas before the closing quote, so commas inside string
            ' values are not later taken as property separators.
            For i As Integer = 0 To aProps.Length - 1
                acnt = 0

                If aProps(i) = ":" Then
                    If aProps(i + 1) = Chr(34) Or aProps(i + 2) = Chr(34) Then

                        For j = i To aProps.Length - 1
                            If aProps(j) = Chr(34) Then acnt += 1

                            If acnt < 2 Then
                                If aProps(j) = "," Then aList1.Add(j)
                            Else
                                Exit For
                            End If

                        Next
                        ' Jumps past the scanned string value so its characters are not examined
                        ' again as possible ":" markers.
                        i = j
                    End If
                End If
            Next

            ' Removing one character and inserting one at the same index keeps the string length,
            ' so every recorded comma position stays valid for the next replacement.
            If aList1.Count > 0 Then
                For Each b In aList1
                    sProp = sProp.Remove(b, 1)
                    sProp = sProp.Insert(b, "_")
                Next
            End If

            ' Leaves "name: value, name: value" text with quotes and outer braces gone; embedded
            ' commas already became "_", e.g. {"name": "A, B", "n": 1} becomes name: A_ B, n: 1.
            sProp = sProp.Replace(Chr(34), "")
            sProp = sProp.Trim("{")
            sProp = sProp.Trim("}")
            sProp = sProp.Trim(" ")
            sProp = sProp.Replace("}", "")
            ageo.properties = sProp
            aList.Add(ageo)
        Next
        Return aList

    End Function

    ''' <summary>
    ''' Parses JSON to a List of geo_json Class
    ''' </summary>
    ''' <param name="argFile">File containing GeoJSON</param>
    ''' <returns>List of geo_json Class</returns>
    Friend Function JsontoList(ByVal argFile As String) As Generic.List(Of geo_json)

        Dim aList As New Generic.List(Of geo_json)
        Dim abContinue As Boolean = False
        Dim sGeom As String
        Dim aitem As JToken
        Dim ajson As String
        Dim aObj As JObject
        Dim onelinejson As JToken
        Dim onelinechildren As List(Of JToken)
        Dim allfeatures As List(Of JToken)
        Dim sType As String
        Dim avalue As Object
        Dim ageo As New modFeaturestoPointCloud.geo_json

        abContinue = False
        ' An empty file gives an empty list, which ProcessJSON turns into a Nothing result.
        ajson = System.IO.File.ReadAllText(argFile)
        Dim acnt As Integer = 0
        If ajson = "" Then Return aList
        aObj = JObject.Parse(ajson)
        ' The root object must have a "features" property; its value array's children are the
        ' individual feature objects.
        Dim xx As JToken = aObj.Property("features")
        onelinejson = xx
        onelinechildren = onelinejson.Children().ToList
        allfeatures = onelinechildren.Children.ToList


        acnt = 0
        For Each aitem In allfeatures
            acnt += 1
            avalue = (aitem.SelectToken("geometry"))
            ' Any feature whose geometry, coordinates or properties cannot be read is left out of
            ' the result without notice, since the Add sits inside this Try.
            Try

                sType = avalue.SelectToken("type").ToString
                sGeom = avalue.SelectToken("coordinates").ToString
                Dim sProp As String = aitem.SelectToken("properties").ToString

                sGeom = sGeom.Replace(" ", "")
                sGeom = sGeom.Replace(Chr(34), "")
                sGeom = sGeom.Replace(vbCrLf, "")
                sGeom = sGeom.Replace("[", "")
                sGeom = sGeom.Replace("]", "")
                ageo.geometry = sGeom
                Debug.WriteLine(acnt & "  " & ageo.geometry)
                ageo.type = sType
                ' Both CRLF and bare LF are removed, so pretty-printed properties from either
                ' line-ending style collapse to one line before the comma scan.
                sProp = sProp.Replace(vbCrLf, "").Replace(vbLf, "")

                Dim aProps As Char() = sProp.ToArray
                Dim aList1 As New List(Of Integer)
                Dim aList2 As New List(Of Integer)
                Dim aQuotes As Integer = 0
                Dim j As Integer

                ' Same string-value comma scan as in JsontoList2: commas between a ":" followed by
                ' a quote and that value's closing quote are recorded for replacement by "_".
                For i As Integer = 0 To aProps.Length - 1
                    aQuotes = 0
                    abContinue = aProps(i) = ":"
                    If abContinue Then
                        If aProps(i + 1) = Chr(34) Or aProps(i + 2) = Chr(34) Then

                            For j = i To aProps.Length - 1
                                If aProps(j) = Chr(34) Then aQuotes += 1

                                abContinue = aQuotes < 2
                                If abContinue Then
                                    abContinue = aProps(j) = ","
                                    If abContinue Then
                                        aList1.Add(j)
                                    End If
                                Else
                                    Exit For
                                End If

                            Next
                            i = j
                        End If
                    End If
                Next

                abContinue = aList1.Count > 0
                If abContinue Then
                    For Each b In aList1
                        sProp = sProp.Remove(b, 1)
                        sProp = sProp.Insert(b, "_")
                    Next
                End If

                sProp = sProp.Replace(Chr(34), "")
                sProp = sProp.Trim("{")
                sProp = sProp.Trim("}")
                sProp = sProp.Trim(" ")
                sProp = sProp.Replace("}", "")
                ageo.properties = sProp
                aList.Add(ageo)
            Catch ex As Exception

            End Try

        Next
        Return aList

    End Function
    ''' <summary>
    ''' Builds a layer dataset from a GeoJSON file. Columns come from the first feature's
    ''' properties, and only features whose type matches the first feature's type become rows. When
    ''' argPROJ4 is given, each coordinate is passed through PROJ4toNAD83.
    ''' </summary>
    Friend Function ProcessJSON(ByVal argFile As String, Optional ByVal argPROJ4 As String = "") As DataSet
        Dim strFN As String
        Dim strPath As String
        modFeaturestoPointCloud.GetFileName(argFile, strFN, strPath)
        Dim aList As Generic.List(Of geo_json) = Me.JsontoList(argFile)
        Dim aColFields As New Generic.List(Of String)
        Dim strType As String
        Dim aLayerType As String

        ' With no features Nothing is returned, not an earlier call's dataset.
        If aList.Count = 0 Then Return Nothing
        Try

            Dim aColNames As New Generic.List(Of String)
            Dim aColVals As New Generic.List(Of String)
            Dim aGPts(aList.Count - 1) As PNT2D
            Dim aMINMAX(aList.Count - 1) As PNT2D
            Dim aGeo As geo_json = aList(0)

            ' Column names are taken from the first feature only; every later feature's property
            ' names must exist among them, because values are assigned by column name.
            Dim aProps() As String = aGeo.properties.Split(",")
            For Each a In aProps
                Dim aal() As String = a.Split(":")
                Try
                    aColFields.Add(aal(0).ToLower)
                    aColNames.Add(aal(0).Trim())
                    ' A value containing colons is split into extra pieces and rejoined, e.g.
                    ' "time: 12:30:00" splits into "time", " 12", "30", "00" and is rebuilt as
                    ' "12:30:00".
                    If aal.Length > 2 Then
                        Dim astr As String = ""
                        For i As Integer = 1 To aal.Length - 1
                            astr &= aal(i) & ":"
                        Next

                        aColVals.Add(astr.TrimEnd(":").Trim())
                    Else
                        aColVals.Add(aal(1).Trim())
                    End If

                Catch ex As Exception
                    Debug.WriteLine(aal(0))
                End Try
            Next
            ' The plain property names are passed as the user columns; the geometry and
            ' bookkeeping columns written below (x1, minx, geometry, gsarea and so on) are filled
            ' by name on each row.
            m_DS = BuildGseXMLDataset2(aColNames)

            Dim N As Integer = 0
            Dim aType As String = ""
            Dim aXYminmax As New PNT2D
            Dim aPntList() As PNT2D

            For Each g In aList
                ' The first feature fixes the layer's geometry type, and features of any other
                ' type are skipped, so one layer holds one kind of geometry.
                If aType = "" Then aType = g.type.ToLower
                If g.type.ToLower <> aType.ToLower Then
                    Continue For
                End If

                ' The row is added before its type is checked against the supported cases, and N
                ' counts rows so aGPts and aMINMAX are filled at index N - 1.
                Dim r As DataRow = m_DS.Tables(0).Rows.Add


                aColNames.Clear()
                aColVals.Clear()
                aProps = g.properties.Split(",")

                For Each a In aProps
                    Dim aal() As String = a.Split(":")
                    Try
                        aColFields.Add(aal(0).ToLower)
                        aColNames.Add(aal(0).Trim())
                        If aal.Length > 2 Then
                            Dim astr As String = ""
                            For i As Integer = 1 To aal.Length - 1
                                astr &= aal(i) & ":"
                            Next

                            aColVals.Add(astr.TrimEnd(":").Trim())
                        Else
                            aColVals.Add(aal(1).Trim())
                        End If

                    Catch ex As Exception
                        Debug.WriteLine(aal(0))
                    End Try
                Next
                N += 1
                For i As Integer = 0 To aColNames.Count - 1
                    ' Indexing the row by name throws for a property not present in the first
                    ' feature; the outer handler rethrows it and the whole conversion stops.
                    r(aColNames(i)) = aColVals(i)
                Next

                aPntList = coordinatestopoints(g.geometry)
                ' Reprojection is applied point by point after parsing, so all measurements and
                ' bounds below use the converted coordinates.
                If argPROJ4 <> "" Then
                    For j As Integer = 0 To aPntList.Length - 1
                        aPntList(j) = PROJ4toNAD83(aPntList(j).X, aPntList(j).Y, argPROJ4)
                    Next
                End If

                strType = g.type.ToLower
                ' A point is its own bounding box, so its min and max are both the point and
                ' length, area and vertex count are zero.
                If strType = "point" Then
                    Dim ax As Double
                    Dim ay As Double

                    ax = aPntList(0).X
                    ay = aPntList(0).Y

                    r("x1") = ax
                    r("y1") = ay
                    r("minx") = ax
                    r("maxx") = ax
                    r("miny") = ay
                    r("maxy") = ay
                    aXYminmax.X = ax
                    aXYminmax.Y = ay

                    aGPts(N - 1) = aXYminmax
                    aMINMAX(N - 1) = aXYminmax

                    r("geometrytype") = "point"
                    aLayerType = "point"
                    r("gslength") = 0
                    r("gsarea") = 0
                    r("flagreview") = 0
                    r("geocnt") = 0
                    r("m_arc") = ""
                    r("m_arctype") = ""
                ElseIf (strType = "polygon") Or (strType = "multipolygon") Then

                    Dim aGeom As String = ""
                    Dim aclass As New clsToByteArray
                    ' Multipolygon vertices arrive as one flattened list from coordinatestopoints,
                    ' so they are written as a single polygon.
                    aGeom = aclass.PointstoXML2(aPntList, "polygon")

                    ' x1 and y1 hold the centroid for polygons, while aGPts takes the feature's
                    ' maximum corner and aMINMAX its minimum corner for the layer extent.
                    Dim aPnt As PNT2D = FindCentroid2(aPntList)
                    r("x1") = aPnt.X
                    r("y1") = aPnt.Y
                    aPnt = aclass.GetMaxXY(aPntList)

                    aGPts(N - 1) = aPnt
                    r("maxx") = aPnt.X
                    r("maxy") = aPnt.Y
                    aPnt = aclass.GetMinXY(aPntList)
                    r("minx") = aPnt.X
                    r("miny") = aPnt.Y
                    aMINMAX(N - 1) = aPnt
                    r("geometrytype") = "polygon"
                    aLayerType = "polygon"
                    ' gslength is the path measure over the vertex list and gsarea comes from
                    ' GetArea2LL2, both on the same possibly reprojected points.
                    r("gslength") = MeasureDistanceLL2(aPntList)
                    r("gsarea") = GetArea2LL2(aPntList)
                    r("flagreview") = 0
                    r("geocnt") = aPntList.Length
                    r("m_arc") = ""
                    r("m_arctype") = ""

                    r("geometry") = aGeom

                ElseIf (strType = "polyline") Or (strType = "linestring") Or (strType = "multilinestring") Then
                    ' Linestrings, multilinestrings and polylines all become "polyline" rows;
                    ' multipart lines are joined into one vertex list by the earlier flattening.
                    Dim aGeom As String = ""
                    Dim aclass As New clsToByteArray
                    aGeom = aclass.PointstoXML2(aPntList, "polyline")
                    Dim aPnt As PNT2D = FindCentroid2(aPntList)
                    r("x1") = aPnt.X
                    r("y1") = aPnt.Y
                    aPnt = aclass.GetMaxXY(aPntList)

                    aGPts(N - 1) = aPnt
                    r("maxx") = aPnt.X
                    r("maxy") = aPnt.Y
                    aPnt = aclass.GetMinXY(aPntList)
                    r("minx") = aPnt.X
                    r("miny") = aPnt.Y
                    aMINMAX(N - 1) = aPnt

                    r("geometrytype") = "polyline"

                    aLayerType = "polyline"
                    r("gslength") = MeasureDistanceLL2(aPntList)
                    r("gsarea") = MeasureDistanceLL2(aPntList)
                    r("flagreview") = 0
                    r("geocnt") = aPntList.Length
                    r("m_arc") = ""
                    r("m_arctype") = ""
                    r("geometry") = aGeom

                Else
                    ' Undoes the increment for unsupported types so the next supported feature
                    ' reuses the same aGPts and aMINMAX slot.
                    N -= 1
                End If

            Next
            ' Shrinks the extent arrays to the N slots actually filled so unused default entries
            ' do not take part in the layer minimum and maximum.
            If N > 0 AndAlso N < aList.Count Then ReDim Preserve aGPts(N - 1), aMINMAX(N - 1)
            ' Table 1 gets exactly one row describing the layer; its geometrytype is the type of
            ' the last supported feature processed.
            Dim R2 As DataRow = m_DS.Tables(1).Rows.Add
            R2("projection") = "Geographic"
            R2("minimumzoom") = 1
            R2("maximumzoom") = 19
            R2("sdate") = Date.Now
            R2("geometrytype") = aLayerType
            R2("MaxDrawFeatures") = 500
            ' The prompt is built from the caption of the first column of the "gslayer" table as
            ' set up by BuildGseXMLDataset2.
            R2("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            R2("Description") = "GeoSearch Layer"
            R2("connectionstring") = "'"
            R2("table") = ""
            R2("xsourcefield") = ""
            R2("ysourcefield") = ""
            R2("allowodbcedit") = 0
            R2("allowxmledit") = 0

            Dim aclass2 As New clsToByteArray
            ' The layer maximum is taken over the per-feature maxima and the minimum over the
            ' per-feature minima, which gives the extent of all kept features.
            Dim aPoint As PNT2D = aclass2.GetMaxXY(aGPts)
            R2("maxx") = aPoint.X
            R2("maxy") = aPoint.Y
            aPoint = aclass2.GetMinXY(aMINMAX)
            R2("miny") = aPoint.Y
            R2("minx") = aPoint.X

            ' The extent becomes a four-corner polygon in the order min-min, min-max, max-max,
            ' max-min; for min (1,2) and max (5,7) that is (1,2),(1,7),(5,7),(5,2).
            Dim aPolygon(3) As PNT2D
            aPolygon(0).X = R2("minx")
            aPolygon(0).Y = R2("miny")
            aPolygon(1).X = R2("minx")
            aPolygon(1).Y = R2("maxy")
            aPolygon(2).X = R2("maxx")
            aPolygon(2).Y = R2("maxy")
            aPolygon(3).X = R2("maxx")
            aPolygon(3).Y = R2("miny")

            R2("geometry") = aclass2.PointstoXML2(aPolygon, "polygon")

        Catch ex As Exception
            Throw
        End Try
        Return m_DS
    End Function
    ''' <summary>
    ''' Builds a point layer from a table read through GetODBCDataSet: every source row becomes a
    ''' point feature located by longitude/latitude or xlong/ylat columns.
    ''' </summary>
    Friend Function ProcessCSV(ByVal argFile As String) As DataSet

        Dim strFN As String
        Dim strPath As String
        modFeaturestoPointCloud.GetFileName(argFile, strFN, strPath)
        Dim aDS As DataSet
        Try
            Dim aColNames As New Generic.List(Of String)
            ' The file name is used as a bracketed table name, with any "]" doubled so it stays
            ' inside the brackets; "a]b" becomes "[a]]b]".
            Dim aSQL As String = "Select * from [" & strFN.Replace("]", "]]") & "]"
            aDS = modFeaturestoPointCloud.GetODBCDataSet(argFile, aSQL, strFN)
            Dim aGPts(aDS.Tables(0).Rows.Count - 1) As PNT2D
            Dim aMINMAX(aDS.Tables(0).Rows.Count - 1) As PNT2D
            ' Source columns named like the geometry and bookkeeping columns are kept out of the
            ' user column list, since those values are computed per row below.
            For Each f As DataColumn In aDS.Tables(0).Columns
                Select Case f.Caption.ToLower
                    Case "muid_g", "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                    Case Else
                        aColNames.Add(f.Caption)
                End Select
            Next
            m_DS = BuildGseXMLDataset2(aColNames)
            Dim N As Integer = 0
            ' N tracks the row count so each row's point goes into aGPts and aMINMAX at N - 1;
            ' both arrays are sized to the source row count.
            For Each r As DataRow In aDS.Tables(0).Rows
                Dim R2 As DataRow = m_DS.Tables(0).Rows.Add
                N += 1
                For Each F As DataColumn In m_DS.Tables(0).Columns
                    Select Case F.Caption.ToLower
                        Case "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                        Case "muid_g"
                            ' An existing non-null muid_g is copied; otherwise the column reads as
                            ' "" and a new GUID is generated, so every row ends with an
                            ' identifier.
                            If DataTableColumnExists(aDS.Tables(0), "muid_g") AndAlso IsDBNull(r("muid_g")) = False Then R2(F.Caption) = r("muid_g")
                            If R2(F.Caption).ToString = "" Then R2(F.Caption) = Guid.NewGuid.ToString
                        Case Else
                            ' Null source values leave the target column unset, and double quotes
                            ' are removed from any value containing them.
                            If IsDBNull(r(F.Caption)) = False Then
                                If r(F.Caption).ToString.Contains(Chr(34)) Then
                                    R2(F.Caption) = Replace(r(F.Caption), Chr(34), "")

                                Else
                                    R2(F.Caption) = r(F.Caption)
                                End If
                            End If

                    End Select
                Next
                Dim ax As Double
                Dim ay As Double
                ' latitude/longitude take precedence over ylat/xlong; since the test is per table,
                ' a source with neither pair gives every row 0,0.
                If DataTableColumnExists(aDS.Tables(0), "latitude") And DataTableColumnExists(aDS.Tables(0), "longitude") Then
                    ax = r("longitude")
                    ay = r("latitude")
                ElseIf DataTableColumnExists(aDS.Tables(0), "ylat") And DataTableColumnExists(aDS.Tables(0), "xlong") Then
                    ax = r("xlong")
                    ay = r("ylat")
                End If

                R2("x1") = ax
                R2("y1") = ay
                R2("minx") = ax
                R2("maxx") = ax
                R2("miny") = ay
                R2("maxy") = ay
                Dim aXYminmax As New PNT2D
                aXYminmax.X = ax
                aXYminmax.Y = ay
                aGPts(N - 1) = aXYminmax
                aMINMAX(N - 1) = aXYminmax
                R2("geometrytype") = "point"
                R2("gslength") = 0
                R2("gsarea") = 0
                R2("flagreview") = 0
                R2("geocnt") = 0
                R2("m_arc") = ""
                R2("m_arctype") = ""

            Next

            ' Same layer row as ProcessJSON, fixed to point geometry with the extent taken from
            ' all row points.
            Dim R3 As DataRow = m_DS.Tables(1).Rows.Add
            R3("projection") = "Geographic"
            R3("minimumzoom") = 1
            R3("maximumzoom") = 19
            R3("sdate") = Date.Now
            R3("geometrytype") = "point"
            R3("MaxDrawFeatures") = 500
            R3("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            R3("Description") = "GeoSearch Layer"
            R3("connectionstring") = "'"
            R3("table") = ""
            R3("xsourcefield") = ""
            R3("ysourcefield") = ""
            R3("allowodbcedit") = 0
            R3("allowxmledit") = 0

            Dim aclass As New clsToByteArray
            Dim aPoint As PNT2D = aclass.GetMaxXY(aGPts)
            R3("maxx") = aPoint.X
            R3("maxy") = aPoint.Y
            aPoint = aclass.GetMinXY(aMINMAX)
            R3("miny") = aPoint.Y
            R3("minx") = aPoint.X

            Dim aPolygon(3) As PNT2D
            aPolygon(0).X = R3("minx")
            aPolygon(0).Y = R3("miny")
            aPolygon(1).X = R3("minx")
            aPolygon(1).Y = R3("maxy")
            aPolygon(2).X = R3("maxx")
            aPolygon(2).Y = R3("maxy")
            aPolygon(3).X = R3("maxx")
            aPolygon(3).Y = R3("miny")

            R3("geometry") = aclass.PointstoXML2(aPolygon, "polygon")
        Catch ex As Exception
            Throw
        End Try
        Return m_DS
    End Function
    ''' <summary>
    ''' Builds a layer from XML text in which the part before the first "&lt;GsLayer&gt;" describes
    ''' the fields and each later part is one feature record read by tag name.
    ''' </summary>
    Friend Function ProcessXML(ByVal argFile As String) As DataSet
        m_Raw = System.IO.File.ReadAllText(argFile)
        Debug.WriteLine(m_Raw)
        ' After replacing each "<GsLayer>" with "|", aStr(0) is the field description and aStr(1)
        ' onward are the records, one per layer entry.
        m_Raw = m_Raw.Replace("<GsLayer>", "|")
        Dim aStr() As String = m_Raw.Split("|")
        Dim aNM As String = aStr(0)
        aNM = aNM.Replace(Chr(34), "")
        ' Quotes are removed and "<" becomes ",", so the header splits into pieces whose text
        ' before ":" is read below as a key such as "element name", "type" or "length".
        aNM = aNM.Replace("<", ",")
        Dim aRaw() As String = aNM.Split(",")

        Debug.WriteLine(aNM)
        Dim aFRaw As String = ""
        Dim sDataTypes(2) As String
        Dim aColFields As New Generic.List(Of String)

        ' Keys are expected in the order element name, type, length; only "length" emits a field
        ' spec, using the most recent name and type seen.
        For Each Item In aRaw
            Item = Item.Replace(">", "")
            Dim acol() As String = Item.Split(":")
            Select Case acol(0).ToLower
                Case "element name"
                    sDataTypes(0) = acol(1).Trim

                Case "type"
                    Select Case acol(1).Trim.ToLower
                        ' Source type names collapse to three kinds; any type not listed,
                        ' including unknown or missing ones, becomes "(string)".
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            sDataTypes(1) = "(number)"
                        Case "date"
                            sDataTypes(1) = "(date)"
                        Case Else
                            sDataTypes(1) = "(string)"
                    End Select
                Case "length"
                    sDataTypes(2) = acol(1).Trim
                    ' Each field is passed on as "name^(kind)^length", e.g. element name pop, type
                    ' Integer64, length 10 gives "pop^(number)^10".
                    aFRaw = sDataTypes(0) & "^" & sDataTypes(1) & "^" & sDataTypes(2)
                    Dim col As String = sDataTypes(0).ToLower
                    Select Case col
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview"
                        Case Else
                            aColFields.Add(aFRaw)
                    End Select
            End Select
        Next
        Debug.WriteLine(aColFields.Count)
        m_DS = BuildGseXMLDataset2(aColFields)
        Dim aValue As String = ""
        Dim aType As String = ""
        ' Arrays hold one slot per record (aStr.Length - 1), indexed by i - 1 - gaps so skipped
        ' records leave no holes.
        Dim aMINMAX(aStr.Length - 2) As PNT2D
        Dim aGPts(aStr.Length - 2) As PNT2D
        Dim gaps As Integer = 0
        For i As Integer = 1 To aStr.Length - 1

            Dim aDatarow As DataRow = m_DS.Tables(0).Rows.Add
            Dim newraw As String = aStr(i)
            ' The record's geometrytype decides which geometry branch below runs; aType ends
            ' holding the last record's type.
            aValue = GetXMLStringValue("geometrytype", newraw)

            aType = aValue

            For Each aDataCol As DataColumn In m_DS.Tables(0).Columns
                Select Case aDataCol.Caption.ToLower
                    Case "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry", "geometrytype", "gslength", "gsarea", "flagreview", "geocnt"
                    Case Else
                        If aDataCol.Caption.ToLower = "muid_g" Then
                            aValue = ""
                            aValue = GetXMLStringValue(aDataCol.Caption.ToLower, newraw)
                            ' A muid_g shorter than three characters, including a missing one, is
                            ' replaced by a new GUID.
                            If aValue.Length < 3 Then
                                Dim aGuid As Guid = Guid.NewGuid
                                aValue = aGuid.ToString

                            End If
                            aDatarow(aDataCol.Caption) = aValue
                        Else


                            aValue = GetXMLStringValue(aDataCol.Caption.ToLower, newraw)
                            ' Empty values and the literal "NULL" leave the column unset; date
                            ' columns only take values that IsDate accepts.
                            If aValue <> "" And aValue <> "NULL" Then
                                If aDataCol.DataType.Name.ToLower = "datetime" Then
                                    If IsDate(aValue) Then
                                        aDatarow(aDataCol.Caption) = aValue
                                    End If
                                Else
                                    ' Text longer than the column's MaxLength is cut to fit, e.g.
                                    ' MaxLength 5 turns "Springfield" into "Sprin".
                                    If aDataCol.MaxLength > 0 Then
                                        If aValue.Length > aDataCol.MaxLength Then
                                            aDatarow(aDataCol.Caption) = aValue.Substring(0, aDataCol.MaxLength)
                                        Else
                                            aDatarow(aDataCol.Caption) = aValue
                                        End If
                                    Else
                                        ' Columns without a length limit take the raw text, and a
                                        ' value the column type cannot convert is dropped
                                        ' silently.
                                        Try
                                            aDatarow(aDataCol.Caption) = aValue
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                            End If

                        End If
                End Select


            Next
            Select Case aType.ToLower
                Case "point"
                    aValue = GetXMLStringValue("x1", newraw)
                    ' Val reads the leading number and returns 0 for text that does not start with
                    ' one, so a missing x1 or y1 places the point at 0.
                    Dim ax As Double = Val(aValue)
                    aValue = GetXMLStringValue("y1", newraw)
                    Dim ay As Double = Val(aValue)
                    aDatarow("x1") = ax
                    aDatarow("y1") = ay
                    aDatarow("minx") = ax
                    aDatarow("maxx") = ax
                    aDatarow("miny") = ay
                    aDatarow("maxy") = ay
                    Dim aXYminmax As New PNT2D
                    aXYminmax.X = ax
                    aXYminmax.Y = ay
                    aGPts(i - 1 - gaps) = aXYminmax
                    aMINMAX(i - 1 - gaps) = aXYminmax

                    aDatarow("geometrytype") = "point"
                    aDatarow("gslength") = 0
                    aDatarow("gsarea") = 0
                    aDatarow("flagreview") = 0
                    aDatarow("geocnt") = 0
                    aDatarow("m_arc") = ""
                    aDatarow("m_arctype") = ""
                Case "polygon"
                    aValue = GetXMLStringValue("xy", newraw)
                    ' The raw "xy" text is also kept in a raw_wkt column when BuildGseXMLDataset2
                    ' created one.
                    If modFeaturestoPointCloud.DataTableColumnExists(m_DS.Tables(0), "raw_wkt") = True Then aDatarow("raw_wkt") = aValue
                    Dim aPoly() As PNT2D = GeoListtoPolygon(aValue)
                    Dim aGeom As String = ""
                    Dim aclass As New clsToByteArray
                    aGeom = aclass.PointstoXML2(aPoly, "polygon")
                    Dim aPnt As PNT2D = FindCentroid2(aPoly)
                    aDatarow("x1") = aPnt.X
                    aDatarow("y1") = aPnt.Y
                    aPnt = aclass.GetMaxXY(aPoly)

                    aGPts(i - 1 - gaps) = aPnt
                    aDatarow("maxx") = aPnt.X
                    aDatarow("maxy") = aPnt.Y
                    aPnt = aclass.GetMinXY(aPoly)
                    aDatarow("minx") = aPnt.X
                    aDatarow("miny") = aPnt.Y
                    aMINMAX(i - 1 - gaps) = aPnt
                    aDatarow("geometrytype") = "polygon"
                    aDatarow("gslength") = MeasureDistanceLL2(aPoly)
                    aDatarow("gsarea") = GetArea2LL2(aPoly)
                    aDatarow("flagreview") = 0
                    aDatarow("geocnt") = aPoly.Length
                    aDatarow("m_arc") = ""
                    aDatarow("m_arctype") = ""

                    aDatarow("geometry") = aGeom
                Case "polyline"
                    aValue = GetXMLStringValue("xy", newraw)
                    Dim aLine() As PNT2D
                    ' Multilinestring text goes through GeoListtoPolygon and other line text
                    ' through GeoListtoPolyline; both give one vertex array.
                    If aValue.ToLower.StartsWith("multilinestring") Then
                        aLine = GeoListtoPolygon(aValue)
                    Else
                        aLine = GeoListtoPolyline(aValue)
                    End If
                    Dim aGeom As String = ""
                    Dim aclass As New clsToByteArray
                    aGeom = aclass.PointstoXML2(aLine, "polyline")
                    ' Lines use the point from GetMidPointofPolyline2 for x1 and y1 instead of a
                    ' centroid.
                    Dim aPnt As PNT2D = GetMidPointofPolyline2(aLine)
                    aDatarow("x1") = aPnt.X
                    aDatarow("y1") = aPnt.Y
                    aPnt = aclass.GetMaxXY(aLine)
                    aGPts(i - 1 - gaps) = aPnt
                    aDatarow("maxx") = aPnt.X
                    aDatarow("maxy") = aPnt.Y
                    aPnt = aclass.GetMinXY(aLine)
                    aDatarow("minx") = aPnt.X
                    aDatarow("miny") = aPnt.Y
                    aMINMAX(i - 1 - gaps) = aPnt

                    aDatarow("geometrytype") = "polyline"
                    aDatarow("gslength") = MeasureDistanceLL2(aLine)
                    aDatarow("gsarea") = GetArea2LL2(aLine)
                    aDatarow("flagreview") = 0
                    aDatarow("geocnt") = aLine.Length
                    aDatarow("m_arc") = ""
                    aDatarow("m_arctype") = ""

                    aDatarow("geometry") = aGeom
                Case Else
                    ' Counting skipped records keeps the arrays packed: with record 2 of 4
                    ' skipped, records 1, 3 and 4 land at indexes 0, 1 and 2.
                    gaps += 1
            End Select


        Next
        ' Arrays are cut to the filled slots, e.g. 5 pieces and 1 gap give upper bound 5 - 2 - 1 =
        ' 2; when every record was skipped they keep full size.
        If gaps > 0 AndAlso gaps < aStr.Length - 1 Then ReDim Preserve aGPts(aStr.Length - 2 - gaps), aMINMAX(aStr.Length - 2 - gaps)


        Dim R3 As DataRow = m_DS.Tables(1).Rows.Add
        R3("projection") = "Geographic"
        R3("minimumzoom") = 1
        R3("maximumzoom") = 19
        R3("sdate") = Date.Now
        ' The layer's geometry type comes from the last record read.
        R3("geometrytype") = aType
        R3("MaxDrawFeatures") = 500
        R3("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
        R3("Description") = "GeoSearch Layer"
        R3("connectionstring") = "'"
        R3("table") = ""
        R3("xsourcefield") = ""
        R3("ysourcefield") = ""
        R3("allowodbcedit") = 0
        R3("allowxmledit") = 0

        Dim aclass2 As New clsToByteArray
        Dim aPoint As PNT2D = aclass2.GetMaxXY(aGPts)
        R3("maxx") = aPoint.X
        R3("maxy") = aPoint.Y
        aPoint = aclass2.GetMinXY(aMINMAX)
        R3("miny") = aPoint.Y
        R3("minx") = aPoint.X

        Dim aPolygon(3) As PNT2D
        aPolygon(0).X = R3("minx")
        aPolygon(0).Y = R3("miny")
        aPolygon(1).X = R3("minx")
        aPolygon(1).Y = R3("maxy")
        aPolygon(2).X = R3("maxx")
        aPolygon(2).Y = R3("maxy")
        aPolygon(3).X = R3("maxx")
        aPolygon(3).Y = R3("miny")

        R3("geometry") = aclass2.PointstoXML2(aPolygon, "polygon")

        Return m_DS
    End Function

    ''' <summary>
    ''' Converts a Unix timestamp string to local time, or returns 1/1/1900 when the string has
    ''' fewer than 10 characters.
    ''' </summary>
    Friend Function GPSTimestampToDateTime(ByVal strUnixTime As String) As DateTime
        Dim strTime As String = ""
        Dim myDTime As DateTime
        myDTime = CDate("1/1/1900")
        If IsDBNull(strUnixTime) = False Then
            If Len(strUnixTime) >= 10 Then
                ' Only the first 10 characters are used as whole seconds, so a 13-digit
                ' millisecond value is cut to its seconds part; non-numeric text makes this
                ' conversion throw.
                Dim intUnixTime As Double = Left(strUnixTime, 10)
                myDTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
                myDTime = myDTime.AddSeconds(intUnixTime)
                ' The epoch value has unspecified kind, which ToLocalTime treats as UTC before
                ' shifting to the machine's time zone.
                myDTime = myDTime.ToLocalTime()
            End If
        End If
        Return myDTime
    End Function
    ''' <summary>
    ''' Returns the text between the first &lt;name&gt; and the following &lt;/name&gt; in a record,
    ''' or "" when the opening tag is absent.
    ''' </summary>
    Private Function GetXMLStringValue(ByVal argSearchString As String, ByVal argDataString As String) As String

        Dim s As String = ""
        Dim strRaw As String = argDataString
        Dim ascan As Integer
        Dim bscan As Integer
        Dim retval As String = ""
        s = "<" & argSearchString & ">"
        ' Only the data is lower-cased, so argSearchString must already be lower case; all callers
        ' pass lower-case names.
        ascan = strRaw.ToLower.IndexOf(s)

        If ascan >= 0 Then
            ascan += s.Length
            s = "</" & argSearchString & ">"
            bscan = strRaw.ToLower.IndexOf(s)

            ' The closing tag must be present after the opening one; the positions found in the
            ' lower-cased copy are applied to the original text, so the value keeps its case.
            retval = strRaw.Substring(ascan, bscan - ascan)
        End If
        Return retval
    End Function


End Class
