' Clips point-cloud tiles listed from a folder against polygon features read from a project XML
' dataset, and writes text, LAZ, raster and shapefile results. Each extract routine fills a PDAL
' pipeline template from the resources, writes it to pipeline.json and runs pdal.exe once per
' checked tile, waiting for each run to finish. Text results then pass through las2las, optional
' gridding, a merged master file and ogr2ogr. The form's controls hold the shared state: txtOut
' and txtOut2 name the text and LAZ folders under g_rootProjects, txtQGIS names the tool folder,
' and cboProj4 holds a name|proj4 pair. butGetFeatures_Click chooses among four extract routines
' and then may merge the results.
Imports System.Xml
Imports System.IO
Imports System.Data
Imports System.Data.DataTable
Imports System.Diagnostics
Imports System.ComponentModel

Imports DeedRun10

Public Class frmExtractbyPolygon

    ''' <summary>
    ''' Clips each checked tile to the axis-aligned box of the first polygon in the XML dataset, not
    ''' to the polygon itself. It writes one _clip.txt per tile to txtOut and, when that text has
    ''' points, a matching .laz in txtOut2. The box is projected with NAD83PointstoKYSingleZone, not
    ''' with the cboProj4 projection that the other extract routines use.
    ''' </summary>
    Private Sub ExtractbyBnd()
        ' The button is disabled and the label set before the long blocking work. DoEvents lets
        ' the label and cursor repaint, because the UI thread is not released again until the
        ' routine ends.
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        Dim strclipfilename As String


        'List of LAS files
        'x,y,z,red,green,blue
        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        ' Both output folders are created and emptied first, so files from an earlier run cannot
        ' be taken for results of this one by the later steps that read whatever the folders hold.
        ClearFolder(g_rootProjects & "\" & txtOut.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
        ClearFolder(g_rootProjects & "\" & txtOut2.Text)

        'Extract all points into one text file - punt on the shapefile idea for now - DEM last option
        Dim strXMLFIle As String
        Dim ds2 As DataSet
        Dim dt2 As DataTable


        If cboXML.Text = "" Then Exit Sub

        Dim bolStart As Boolean = True
        Dim strData As String
        strData = ""
        'Read the polygons
        ds2 = Nothing
        Dim datStart As DateTime = DateTime.Now
        Dim strStart As String = datStart.ToString

        Dim dirO As String = g_rootProjects & "\" & txtOut.Text

        Dim strtype2 As String = ""
        CreateFolder(dirO)
        ClearFolder(dirO)
        ds2 = New DataSet


        ' ReadSchema keeps the column types stored in the file. Table 1, row 0 supplies the
        ' geometry for the bounds, and table 0 holds the feature rows.
        ds2.ReadXml(g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        'geometry
        Dim wkt As String = ""
        wkt = ds2.Tables(1).Rows(0)("geometry")
        Dim p() As PNT2D = GetPNTF(wkt)
        p = NAD83PointstoKYSingleZone(p)
        Dim strbounds As String

        ' This is PDAL bounds text of the form ([minx,maxx],[miny,maxy]), built from three ring
        ' vertices: X comes from vertices 0 and 2, Y from vertices 0 and 1. For the ring
        ' (0,0),(0,10),(20,10),(20,0) this gives ([0,20],[0,10]). The result depends on the ring
        ' starting at one corner and reaching the other Y corner first.
        strbounds = "([" & p(0).X & "," & p(2).X & "],[" & p(0).Y & "," & p(1).Y & "])"

        'Get the first row, only one rec
        Dim strtype As String = ""
        Dim c As clsToByteArray
        c = New clsToByteArray

        ' Only the first feature row is read here, so strtype2 describes that row alone.
        Dim dr2 As DataRow = ds2.Tables(0).Rows(0)

        strtype = dr2("geometrytype").ToString.ToLower

        ' Points come from the x1 and y1 columns with invariant formatting, so a comma-decimal
        ' culture cannot alter the WKT. Polylines are rebuilt from their geometry text. Only
        ' polygons are reprojected before GetGeomList.
        If strtype = "point" Then
            strtype2 = "point (" & Convert.ToString(dr2("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(dr2("y1"), Globalization.CultureInfo.InvariantCulture) & ")"

        ElseIf strtype = "polyline" Then
            strtype2 = dr2("geometry")
            Dim pLine() As PNT2D = GetPNTF(strtype2)
            strtype2 = GetGeomList("polyline", pLine)

        ElseIf strtype = "polygon" Then

            strtype2 = dr2("geometry")
            Dim p3() As PNT2D = GetPNTF(strtype2)
            p3 = NAD83PointstoKYSingleZone(p3)

            strtype2 = GetGeomList("polygon", p3)

        End If


        Dim wkt2 As String = strtype2

        Dim strTxt As String
        Dim n As String
        Dim strFolder As String
        Dim strClipFile As String
        Dim strPDALexe As String

        strTxt = My.Resources.pdal_extract_txt
        strFolder = ""
        strClipFile = ""
        strFolder = ""

        ' Every external tool except las2las is looked up in the folder typed in txtQGIS. If
        ' pdal.exe is not there, the tile loop is skipped and the routine ends with no output.
        strPDALexe = txtQGIS.Text & "\pdal.exe"
        If System.IO.File.Exists(strPDALexe) Then
            ' One Process object serves every tile. Start followed by WaitForExit runs the
            ' pipelines strictly one after another, which matters because each run overwrites the
            ' same pipeline.json.
            Dim newProc As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            newProc.StartInfo.FileName = strPDALexe


            For Each li As ListViewItem In ListView1.CheckedItems
                ' Tiles whose version column reads 1.4 are first passed to ProcessLAZ14 together
                ' with their folder. Button2_Click fills that column from the file header.
                If li.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & li.Text, txtFolder.Text)
                Else

                End If

                Dim strFile As String

                strFile = txtFolder.Text & "\" & li.Text
                strTxt = My.Resources.pdal_extract_txt_bounds
                Dim strPath As String
                GetFileName(strFile, n, strPath)

                strFolder = strFile
                ' The last four characters of the file name are dropped before the suffix is
                ' added, which assumes a three-letter extension: tile01.laz becomes
                ' tile01_clip.txt.
                strClipFile = n.Substring(0, n.Length - 4) & "_clip.txt"

                strTxt = strTxt.Replace("<LAS>", strFolder)
                strTxt = strTxt.Replace("<WKT>", strbounds)
                strTxt = strTxt.Replace("<OUT>", g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                ' Backslashes become forward slashes after every path has been inserted, because a
                ' backslash inside a JSON string starts an escape sequence. The conversion also
                ' reaches any backslash already in the template.
                strTxt = strTxt.Replace("\", "/")

                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")
                File.WriteAllText(g_rootProjects & "\" & txtOut.Text & "\pipeline.json", strTxt)

                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' The pipeline path is quoted so that a project folder containing spaces stays a
                ' single argument.
                newProc.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\pipeline.json" & Chr(34)
                newProc.Start()
                newProc.WaitForExit()

                ' A tile that yields no clip file makes ReadAllLines throw, and the empty Catch
                ' moves on to the next tile. The same Catch also hides las2las failures.
                Try
                    'Clean up zero sized files
                    Dim lines() As String = File.ReadAllLines(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    ' Fewer than two lines means at most a header line and no points, so the file
                    ' is removed instead of converted.
                    If lines.Length < 2 Then
                        DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    Else
                        'Lets make a LAZ output out of this...
                        CreateFolder(g_rootProjects & "\" & txtOut2.Text)

                        Dim strLas2LasPath As String
                        ' las2las is taken from the application's potree subfolder, not from
                        ' txtQGIS.
                        strLas2LasPath = Application.StartupPath & "\potree\las2las.exe"

                        Dim newProc3 As New Process
                        newProc3.StartInfo.FileName = strLas2LasPath
                        newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        ' -iparse xyz reads the first three columns as coordinates. The output
                        ' keeps the text name and adds .laz, so tile01_clip.txt becomes
                        ' tile01_clip.txt.laz in txtOut2.
                        newProc3.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\" & strClipFile & Chr(34) & " -iparse xyz -o " & Chr(34) & _
                        g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz" & Chr(34)

                        newProc3.Start()
                        newProc3.WaitForExit()
                        newProc3.Dispose()
                        newProc3 = Nothing

                    End If
                Catch ex As Exception
                End Try
                ' A full garbage collection runs after each tile, because each pass loads whole
                ' files as line arrays.
                GC.Collect()

            Next
        End If
        Dim datFinish As DateTime = DateTime.Now
        Dim strFin As String = datFinish.ToString
        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Runs when the first XML entry, No Clip - All Points, is chosen with text output. Each
    ''' checked tile goes through one of the pdal_all templates, which take no polygon, to a
    ''' _clip.txt in txtOut. Non-empty results then become LAZ files, optional rasters, a master
    ''' text file and a shapefile.
    ''' </summary>
    Private Sub ExtractbyPolyAll()
        'Extract all points into one text file - punt on the shapefile idea for now - DEM last option
        Dim OrderRGB As String = "X,Y,Z,Red,Green,Blue"
        ' This is the dimension order for the text writer. With RGB, the colour columns follow X,
        ' Y and Z. Without RGB, each name carries a :n suffix, which PDAL's text writer reads as
        ' the number of decimals, so X and Y keep 3 places and Z keeps 5.
        Dim OrderNoRGB As String = "X:3,Y:3,Z:5"
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        Dim proj4 As String = ""


        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        ClearFolder(g_rootProjects & "\" & txtOut.Text)

        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
        ClearFolder(g_rootProjects & "\" & txtOut2.Text)
        ' The dtm subfolder is cleared too, because LAZtoDEM and LAZtoDTM write their rasters
        ' there.
        CreateFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")
        ClearFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")

        ' The shp subfolder receives the .csv, the .csvt and the shapefile built from the master
        ' text file at the end.
        CreateFolder(g_rootProjects & "\" & txtOut.Text & "\shp")
        ClearFolder(g_rootProjects & "\" & txtOut.Text & "\shp")

        ' This check comes after the folders are cleared, so an empty XML choice still empties
        ' them. butGetFeatures_Click tests the same condition before calling.
        If cboXML.Text = "" Then Exit Sub
        Dim strTxt As String
        Dim strFolder As String
        Dim strClipFile As String
        Dim strPDALexe As String

        strTxt = My.Resources.pdal_extract_txt
        strFolder = ""
        strClipFile = ""
        strFolder = ""

        strPDALexe = txtQGIS.Text & "\pdal.exe"
        If System.IO.File.Exists(strPDALexe) Then
            Dim newProc As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            newProc.StartInfo.FileName = strPDALexe


            For Each li As ListViewItem In ListView1.CheckedItems

                If li.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & li.Text, txtFolder.Text)
                Else

                End If

                Dim strFile As String

                strFile = txtFolder.Text & "\" & li.Text
                strTxt = My.Resources.pdal_all_txt

                ' The grid flag picks the template family, and within it SMRF takes precedence
                ' over the class filter. For example, grid on, SMRF off and class filter on
                ' selects pdal_all_txtgrnd_grid, while all three off keeps pdal_all_txt.
                If chkGrid.Checked Then
                    strTxt = My.Resources.pdal_all_txt_grid
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_all_txtgrnd_smrf_grid
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_all_txtgrnd_grid
                        End If
                    End If
                Else
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_all_txtgrnd_smrf
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_all_txtgrnd
                        End If
                    End If
                End If

                Dim n As String
                Dim strPath As String
                GetFileName(strFile, n, strPath)

                strFolder = strFile
                strClipFile = n.Substring(0, n.Length - 4) & "_clip.txt"

                ' Boolean.ToString gives True or False, so lowercasing yields the true or false
                ' literal that JSON expects.
                strTxt = strTxt.Replace("<CLIPOUTSIDE>", chkClipOutside.Checked.ToString.ToLower)
                strTxt = strTxt.Replace("<LAS>", strFolder)

                ' numGrid's text is inserted as typed; numGrid_LostFocus adds a leading zero, so a
                ' typed .5 arrives as 0.5.
                strTxt = strTxt.Replace("<RADIUS>", numGrid.Text)
                strTxt = strTxt.Replace("<CLASS>", numClass.Value.ToString)

                strTxt = strTxt.Replace("<OUT>", g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                If chkHasRGB.Checked Then
                    strTxt = strTxt.Replace("<ORDER>", OrderRGB)
                Else
                    strTxt = strTxt.Replace("<ORDER>", OrderNoRGB)
                End If
                strTxt = strTxt.Replace("\", "/")

                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")
                File.WriteAllText(g_rootProjects & "\" & txtOut.Text & "\pipeline.json", strTxt)

                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\pipeline.json" & Chr(34)
                newProc.Start()
                newProc.WaitForExit()
                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")

                'Lets make a LAZ output out of this...
                Try
                    'Clean up zero sized files
                    Dim lines As IEnumerable(Of String) = File.ReadLines(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    ' ReadLines streams the file, and the loop stops once a third line is seen, so
                    ' a large clip is not read in full just to learn that it has points. A
                    ' header-only file counts 1 and is deleted; a header plus one point counts 2
                    ' and is converted.
                    Dim lineCount As Integer = 0
                    For Each line In lines
                        lineCount += 1
                        If lineCount > 2 Then
                            Exit For
                        End If
                    Next

                    If lineCount < 2 Then
                        DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    Else
                        'Lets make a LAZ output out of this...
                        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
                        Dim strLas2LasPath As String
                        strLas2LasPath = Application.StartupPath & "\potree\las2las.exe"

                        Dim newProc3 As New Process
                        newProc3.StartInfo.FileName = strLas2LasPath
                        newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        ' xyzRGB reads three colour columns after the coordinates, matching the
                        ' OrderRGB column order given to the pipeline.
                        If chkHasRGB.Checked Then
                            newProc3.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\" & strClipFile & Chr(34) & " -iparse xyzRGB -o " & Chr(34) & _
                       g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz" & Chr(34)
                        Else
                            newProc3.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\" & strClipFile & Chr(34) & " -iparse xyz -o " & Chr(34) & _
                        g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz" & Chr(34)
                        End If
                        newProc3.Start()
                        newProc3.WaitForExit()
                        newProc3.Dispose()
                        newProc3 = Nothing

                    End If
                Catch ex As Exception
                End Try
                GC.Collect()

                'DTM?
                Dim strDTMFolder As String = g_rootProjects & "\" & txtOut2.Text & "\dtm"

                If chkDTM.Checked Then
                    ' Only index 1 builds a raster here, through LAZtoDEM with the min statistic
                    ' on the .laz just produced; index 0 does nothing in this routine. Val turns
                    ' non-numeric text into 0 instead of throwing, and any raster failure is
                    ' ignored.
                    If cboTif.SelectedIndex = 0 Then
                    ElseIf cboTif.SelectedIndex = 1 Then
                        Try
                            LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz", Val(numDTM.Text), Val(numDTM.Text), "min")
                        Catch ex As Exception
                        End Try
                    End If
                End If

            Next
        End If
        Dim datFinish As DateTime = DateTime.Now
        Dim strFin As String = datFinish.ToString

        ' MergeTxtFiles runs once, after all tiles, and its count must exceed 1 before shapefile
        ' output is attempted.
        Dim iCount As Integer = MergeTxtFiles()

        If chkShp.Checked And iCount > 1 Then
            '.csv to .shp
            Dim inFolder = g_rootProjects & "\" & txtOut.Text & "\shp"

            ' Only files directly in txtOut are scanned. The name test picks the master_N.txt copy
            ' left by MergeTxtFiles.
            Dim s() As String = Directory.GetFiles(g_rootProjects & "\" & txtOut.Text)

            For Each file As String In s
                Dim n As String
                Dim ex As String
                GetFileName(file, n, ex)
                If n.ToLower.EndsWith(".txt") And n.ToLower.StartsWith("master") Then
                    MasterAddWKT(file, inFolder)
                    ' The .csvt sidecar gives OGR the column types of the .csv that MasterAddWKT
                    ' writes: three reals for X, Y and Z and a string for the WKT column.
                    Dim strSite As String = "real,real,real,string"
                    DeleteFile2(inFolder & "\" & n.ToLower.Replace(".txt", ".csvt"))
                    System.IO.File.WriteAllText(inFolder & "\" & n.ToLower.Replace(".txt", ".csvt"), strSite)
                    ' ProcessCSVtoSHP reads the .csv from the shp folder and writes its shapefile
                    ' into that same folder.
                    ProcessCSVtoSHP(inFolder & "\" & n.ToLower.Replace(".txt", ".csv"), inFolder)
                End If

            Next
        End If

        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Clips each checked tile to all polygon features of the chosen XML file at once and produces
    ''' text output with the same post-steps as ExtractbyPolyAll. All features are joined into one
    ''' MULTIPOLYGON in the cboProj4 projection, so each tile is processed once however many
    ''' features the file holds.
    ''' </summary>
    Private Sub ExtractbyPoly()
        'Extract all points into one text file - punt on the shapefile idea for now - DEM last option
        Dim OrderRGB As String = "X,Y,Z,Red,Green,Blue"
        ' Without RGB, the plain X,Y,Z order is used, with no precision suffixes.
        Dim OrderXYZ As String = "X,Y,Z"
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        ' The text after the first | in cboProj4, up to any second |, is the proj4 definition.
        ' Text with no | makes ts(1) throw before any work starts.
        Dim proj4 As String = ts(1)


        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        ClearFolder(g_rootProjects & "\" & txtOut.Text)

        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
        ClearFolder(g_rootProjects & "\" & txtOut2.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")
        ClearFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")

        CreateFolder(g_rootProjects & "\" & txtOut.Text & "\shp")
        ClearFolder(g_rootProjects & "\" & txtOut.Text & "\shp")


        Dim strXMLFIle As String
        Dim ds2 As DataSet
        Dim dt2 As DataTable


        If cboXML.Text = "" Then Exit Sub

        Dim bolStart As Boolean = True
        Dim strData As String
        strData = ""
        'Read the polygons
        ds2 = Nothing
        Dim datStart As DateTime = DateTime.Now
        Dim strStart As String = datStart.ToString

        Dim dirO As String = g_rootProjects & "\" & txtOut.Text
        Dim strtype As String = ""
        Dim strtype2 As String
        Dim strFolder As String
        CreateFolder(dirO)
        ClearFolder(dirO)
        ds2 = New DataSet


        ds2.ReadXml(g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        'geometry
        Dim wkt As String = ""
        wkt = ds2.Tables(1).Rows(0)("geometry")
        Dim p() As PNT2D = GetPNTF(wkt)
        ' The first polygon of table 1 is reprojected with the chosen proj4 definition, and its
        ' box is then built with the same vertex 0, 1 and 2 rule as ExtractbyBnd.
        p = NAD83PointstoProj4(p, proj4)
        Dim strbounds As String

        strbounds = "([" & p(0).X & "," & p(2).X & "],[" & p(0).Y & "," & p(1).Y & "])"

        'Do the MULTIPOLY part of the wkt/bounds
        Dim strBoundsMULTIPOLYGON As String = "MULTIPOLYGON ("
        strtype2 = ""
        Dim c As clsToByteArray
        c = New clsToByteArray
        ' Each feature row in table 0 adds one member to the MULTIPOLYGON text. strtype2 is not
        ' reset per row, so a row whose type is none of the three re-appends the previous row's
        ' member.
        For Each dr2 As DataRow In ds2.Tables(0).Rows
            strtype = dr2("geometrytype").ToString.ToLower
            If strtype = "point" Then
                strtype2 = "point (" & Convert.ToString(dr2("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(dr2("y1"), Globalization.CultureInfo.InvariantCulture) & ")"

            ElseIf strtype = "polyline" Then
                strtype2 = dr2("geometry")
                Dim pLine() As PNT2D = GetPNTF(strtype2)
                strtype2 = GetGeomList("polyline", pLine)

            ElseIf strtype = "polygon" Then

                strtype2 = dr2("geometry")
                Dim p3() As PNT2D = GetPNTF(strtype2)
                ' Only polygon rows are reprojected; point and polyline rows keep their stored
                ' coordinates.
                p3 = NAD83PointstoProj4(p3, proj4)

                strtype2 = GetGeomList("polygon", p3)

            End If

            ' Lowercasing and removing the polygon prefix leaves only the ring list. If
            ' GetGeomList returns polygon ((0 0,1 0,1 1,0 0)), the row contributes ((0 0,1 0,1 1,0
            ' 0)). Text that does not start with polygon followed by a space is appended
            ' unchanged.
            Dim wktC As String = strtype2.ToLower.Replace("polygon ", "")
            strBoundsMULTIPOLYGON = strBoundsMULTIPOLYGON & wktC & ","
        Next

        ' The trailing comma is trimmed. <POLY> then receives the text without its closing
        ' parenthesis, and <WKT> receives the closed form. With two members, strWKT3 reads
        ' MULTIPOLYGON (((...)),((...))).
        strBoundsMULTIPOLYGON = strBoundsMULTIPOLYGON.TrimEnd(",")
        Dim strWKT3 As String = strBoundsMULTIPOLYGON & ")"


        Dim strTxt As String
        Dim n As String
        Dim strFolder2 As String
        Dim strClipFile As String
        Dim strPDALexe As String

        strTxt = My.Resources.pdal_extract_txt
        strFolder2 = ""
        strClipFile = ""
        strFolder = ""

        strPDALexe = txtQGIS.Text & "\pdal.exe"
        If System.IO.File.Exists(strPDALexe) Then
            Dim newProc As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            newProc.StartInfo.FileName = strPDALexe
            For Each li As ListViewItem In ListView1.CheckedItems
                If li.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & li.Text, txtFolder.Text)
                Else
                End If

                Dim strFile As String

                strFile = txtFolder.Text & "\" & li.Text
                ' The template is chosen again for each tile, because the Replace calls below
                ' consume the placeholders.
                strTxt = My.Resources.pdal_extract_txt

                If chkGrid.Checked Then
                    strTxt = My.Resources.pdal_extract_txt_grid
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_extract_txtgrnd_smrf_grid
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_extract_txtgrnd_grid
                        End If
                    End If
                Else
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_extract_txtgrnd_smrf
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_extract_txtgrnd
                        End If
                    End If
                End If


                Dim strPath As String
                GetFileName(strFile, n, strPath)

                strFolder2 = strFile
                strClipFile = n.Substring(0, n.Length - 4) & "_clip.txt"

                strTxt = strTxt.Replace("<CLIPOUTSIDE>", chkClipOutside.Checked.ToString.ToLower)
                strTxt = strTxt.Replace("<LAS>", strFolder2)
                ' <WKT> and <POLY> carry the same features in closed and open form; the chosen
                ' template decides which one it uses.
                strTxt = strTxt.Replace("<WKT>", strWKT3)
                strTxt = strTxt.Replace("<RADIUS>", numGrid.Text)
                strTxt = strTxt.Replace("<POLY>", strBoundsMULTIPOLYGON)

                strTxt = strTxt.Replace("<CLASS>", numClass.Value.ToString)
                If chkHasRGB.Checked Then
                    strTxt = strTxt.Replace("<ORDER>", OrderRGB)
                Else
                    strTxt = strTxt.Replace("<ORDER>", OrderXYZ)
                End If
                strTxt = strTxt.Replace("<OUT>", g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                strTxt = strTxt.Replace("\", "/")

                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")
                File.WriteAllText(g_rootProjects & "\" & txtOut.Text & "\pipeline.json", strTxt)

                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\pipeline.json" & Chr(34)
                newProc.Start()
                newProc.WaitForExit()
                ' Here the pipeline file is also removed after each run, not only before the next
                ' write.
                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")

                GC.Collect()

                'Lets make a LAZ output out of this...
                Try
                    'Clean up zero sized files
                    Dim lines As IEnumerable(Of String) = File.ReadLines(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    Dim lineCount As Integer = 0
                    For Each line In lines
                        lineCount += 1
                        If lineCount > 2 Then
                            Exit For
                        End If
                    Next

                    If lineCount < 2 Then
                        DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\" & strClipFile)
                    Else
                        'Lets make a LAZ output out of this...
                        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
                        Dim strLas2LasPath As String
                        strLas2LasPath = Application.StartupPath & "\potree\las2las.exe"

                        Dim newProc3 As New Process
                        newProc3.StartInfo.FileName = strLas2LasPath
                        newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        If chkHasRGB.Checked Then
                            newProc3.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\" & strClipFile & Chr(34) & " -iparse xyzRGB -o " & Chr(34) & _
                            g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz" & Chr(34)
                        Else
                            newProc3.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & txtOut.Text & "\" & strClipFile & Chr(34) & " -iparse xyz -o " & Chr(34) & _
                            g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz" & Chr(34)
                        End If
                        newProc3.Start()
                        newProc3.WaitForExit()
                        newProc3.Dispose()
                        newProc3 = Nothing
                    End If
                Catch ex As Exception

                End Try
                GC.Collect()

                'DTM?
                Dim strDTMFolder As String = g_rootProjects & "\" & txtOut2.Text & "\dtm"

                ' Raster output follows the same rule as in ExtractbyPolyAll: only index 1
                ' produces a min DEM from the converted .laz.
                If chkDTM.Checked Then
                    If cboTif.SelectedIndex = 0 Then
                    ElseIf cboTif.SelectedIndex = 1 Then
                        Try
                            LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile & ".laz", Val(numDTM.Text), Val(numDTM.Text), "min")
                        Catch ex As Exception
                        End Try
                    End If
                End If

            Next
        End If
        Dim datFinish As DateTime = DateTime.Now
        Dim strFin As String = datFinish.ToString

        ' The merge, and the shapefile built from it, cover the clips of every checked tile
        ' together.
        Dim iCount As Integer = MergeTxtFiles()

        If chkShp.Checked And iCount > 1 Then
            '.csv to .shp
            Dim inFolder = g_rootProjects & "\" & txtOut.Text & "\shp"

            Dim s() As String = Directory.GetFiles(g_rootProjects & "\" & txtOut.Text)

            For Each file As String In s
                Dim n2 As String
                Dim ex As String
                GetFileName(file, n2, ex)
                If n2.ToLower.EndsWith(".txt") And n2.ToLower.StartsWith("master") Then
                    MasterAddWKT(file, inFolder)
                    Dim strSite As String = "real,real,real,string"
                    DeleteFile2(inFolder & "\" & n2.ToLower.Replace(".txt", ".csvt"))
                    System.IO.File.WriteAllText(inFolder & "\" & n2.ToLower.Replace(".txt", ".csvt"), strSite)
                    ProcessCSVtoSHP(inFolder & "\" & n2.ToLower.Replace(".txt", ".csv"), inFolder)
                End If
            Next
        End If

        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Runs the executable named by g_CCexe silently on argLAZ, building a Delaunay mesh with edges
    ''' no longer than argLength. The mesh is exported as PLY beside the input, named by replacing
    ''' .laz with .ply. That replacement is case-sensitive, so an input ending in .LAZ keeps its
    ''' name in the FILE argument. Start failures are shown in a message box instead of propagating.
    ''' </summary>
    Private Sub DelauneyProcess(ByVal argLAZ As String, ByVal argLength As String)
        Dim strCC As String
        Dim ciInfo As System.Diagnostics.ProcessStartInfo
        strCC = g_CCexe

        Try

            ciInfo = New System.Diagnostics.ProcessStartInfo()
            ciInfo.FileName = strCC
            ciInfo.Arguments = "-SILENT -M_EXPORT_FMT PLY -O -GLOBAL_SHIFT AUTO " & Chr(34) & argLAZ & Chr(34) & _
                    "  -NO_TIMESTAMP -SAVE_MESHES  -DELAUNAY -BEST_FIT -MAX_EDGE_LENGTH " & argLength & " ' FILE " & Chr(34) & argLAZ.Replace(".laz", ".ply") & Chr(34)
            Dim p As New Process
            ' Process.Start returns the started process, which replaces the Process created on the
            ' line above. WaitForExit blocks until the tool finishes.
            p = Process.Start(ciInfo)
            p.WaitForExit()
            ciInfo = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Merges every .laz in argFolder into one file through the pdal_merge_las template. It can
    ''' then build a raster from the merged file and a mesh copied into a mesh subfolder.
    ''' butGetFeatures_Click calls it with the txtOut2 path after an extract run.
    ''' </summary>
    Private Sub MergeLAZ(ByVal argFolder As String)
        Dim strPDALexe As String = txtQGIS.Text & "\pdal.exe"
        Dim strTxt2 As String = My.Resources.pdal_merge_las
        Dim newProc As New System.Diagnostics.Process
        Dim n As String
        Dim strFolder As String
        GetFileName(argFolder, n, strFolder)
        Dim strMergLAS As String
        ' The second GetFileName call runs on the folder part returned by the first, so the merged
        ' name comes from that path and not from argFolder's own last segment.
        GetFileName(strFolder.TrimEnd("\"), n, strFolder)
        strMergLAS = n & ".laz"

        Dim lazFiles() As String = Directory.GetFiles(argFolder, "*.laz")
        If lazFiles.Length > 0 Then

            Dim str As String = ""
            For Each laz As String In lazFiles
                GetFileName(laz, n, strFolder)
                ' Each path is quoted and followed by a comma, so two files give "a.laz","b.laz",
                ' for the <LAS> placeholder, trailing comma included.
                str = str & Chr(34) & laz & Chr(34) & ","

            Next

            strTxt2 = strTxt2.Replace("<LAS>", str)
            strTxt2 = strTxt2.Replace("<OUT>", argFolder & "\" & strMergLAS)
            strTxt2 = strTxt2.Replace("\", "/")
            File.WriteAllText(argFolder & "\pipeline.json", strTxt2)
            newProc.StartInfo.FileName = strPDALexe
            newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            newProc.StartInfo.Arguments = "pipeline " & Chr(34) & argFolder & "\pipeline.json" & Chr(34)
            newProc.Start()
            newProc.WaitForExit()
            GC.Collect()
            DeleteFile2(argFolder & "\pipeline.json")

            If chkDTM.Checked Then
                If cboTif.SelectedIndex = 0 Then
                    ' numDTM.Text reaches the Double parameters by implicit conversion, so
                    ' non-numeric text throws here, unlike the Val calls in the extract routines.
                    ' Index 0 builds a DTM; any other index builds a min DEM.
                    LAZtoDTM(argFolder & "\" & strMergLAS, numDTM.Text, numDTM.Text)
                Else
                    LAZtoDEM(argFolder & "\" & strMergLAS, numDTM.Text, numDTM.Text, "min")
                End If
            End If

            If chkMesh.Checked Then
                'Make the mesh
                Dim intPause As Integer = 20000
                Try
                    'Do CCScan
                    DelauneyProcess(argFolder & "\" & strMergLAS, 100)

                    'Playing a game with async and sync
                    Dim sw2 As New Stopwatch
                    sw2.Start()
                    ' Each of these loops spins the UI thread for intPause milliseconds (20 s)
                    ' with no DoEvents, so the window does not repaint. Together they delay the
                    ' .ply copy by about 40 s after DelauneyProcess has already returned.
                    While sw2.ElapsedMilliseconds < intPause
                    End While
                    sw2 = Nothing
                Catch ex As Exception
                End Try
                Dim strFolderMesh = argFolder & "\mesh"
                CreateFolder(strFolderMesh)
                Dim sw As New Stopwatch
                sw.Start()
                While sw.ElapsedMilliseconds < intPause
                End While
                Try
                    ' The mesh is copied into the mesh subfolder with overwrite. A missing .ply
                    ' makes Copy throw, and that is ignored.
                    File.Copy(argFolder & "\" & Replace(strMergLAS, ".laz", ".ply"), argFolder & "\mesh\" & Replace(strMergLAS, ".laz", ".ply"), True)
                Catch ex As Exception
                End Try
                sw.Stop()
                sw = Nothing

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs gdal_contour on argDEM with the gdal_contour_dxf argument template, writing contour
    ''' lines at argInterval to a .dxf beside the raster. The output path is the whole argDEM path
    ''' lowercased, with .tif replaced.
    ''' </summary>
    Private Sub ContoursDXF(ByVal argDEM As String, ByVal argInterval As Integer)
        'http://www.gdal.org/gdal_contour.html
        Dim strContour As String = txtQGIS.Text & "\gdal_contour.exe"

        Dim strTxt, p1, p2 As String

        strTxt = My.Resources.gdal_contour_dxf

        GetFileName(txtQGIS.Text, p1, p2)
        ' share\gdal is appended directly to the folder part of the txtQGIS path, so that part
        ' must end with a separator. The <GDALDATA> value uses forward slashes.
        p2 = p2 & "share\gdal"
        p2 = p2.Replace("\", "/")
        Dim strDXF As String = argDEM.ToLower.Replace(".tif", ".dxf")

        Dim newProc3 As New System.Diagnostics.Process

        newProc3.StartInfo.FileName = strContour

        newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        strTxt = strTxt.Replace("<INTERVAL>", argInterval.ToString)
        strTxt = strTxt.Replace("<TIF>", argDEM)
        strTxt = strTxt.Replace("<SHP>", strDXF)
        strTxt = strTxt.Replace("<GDALDATA>", p2)
        newProc3.StartInfo.Arguments = strTxt

        newProc3.Start()
        newProc3.WaitForExit()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Works like ContoursDXF but fills the gdal_contour template, writes a .shp, and sets no GDAL
    ''' data path.
    ''' </summary>
    Private Sub Contours(ByVal argDEM As String, ByVal argInterval As Integer)
        'http://www.gdal.org/gdal_contour.html
        Dim strContour As String = txtQGIS.Text & "\gdal_contour.exe"

        Dim strTxt As String
        strTxt = My.Resources.gdal_contour
        Dim strSHP As String = argDEM.ToLower.Replace(".tif", ".shp")

        Dim newProc3 As New System.Diagnostics.Process

        newProc3.StartInfo.FileName = strContour

        newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden


        strTxt = strTxt.Replace("<INTERVAL>", argInterval.ToString)
        strTxt = strTxt.Replace("<TIF>", argDEM)
        strTxt = strTxt.Replace("<SHP>", strSHP)
        newProc3.StartInfo.Arguments = strTxt


        newProc3.Start()
        newProc3.WaitForExit()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Grids argLAS into a GeoTIFF in txtOut2's dtm folder, using the pdal_dem_radius template and
    ''' the argType statistic; the callers pass min or max. Bounds come from the min and max lines
    ''' of the ReadLASHeader text. The cell size and the search radius both equal argXGrid.
    ''' </summary>
    Friend Sub LAZtoDEM(ByVal argLAS As String, ByVal argXGrid As Double, ByVal argYGrid As Double, Optional ByVal argType As String = "min")
        Dim strPDALexe As String = txtQGIS.Text & "\pdal.exe"
        Dim strTxt As String = My.Resources.pdal_dem_radius
        Dim newProc As New System.Diagnostics.Process
        Dim bounds As PNT2D
        Dim bounds2 As PNT2D

        Dim pMax, pMin As PNT2D
        Dim strTitle, strPath As String
        GetFileName(argLAS, strTitle, strPath)
        Dim strHeader As String = ReadLASHeader(argLAS, False)

        Dim s() As String
        ' The header text is split on carriage returns. The min x y z and max x y z lines must
        ' separate their numbers with single spaces, because Split(" ") turns extra spaces into
        ' empty entries.
        s = strHeader.Split(Chr(13))

        Dim h As String

        For Each h In s
            If h.ToLower.Trim.StartsWith("min x y z:") Then
                Dim sMin() As String = h.Split(":")
                Dim sMin2() As String = sMin(1).Trim.Split(" ")
                ' The strings are assigned to the X and Y fields by implicit conversion, so the
                ' numbers are parsed in the current culture.
                pMin.X = sMin2(0)
                pMin.Y = sMin2(1)
            End If
            If h.ToLower.Trim.StartsWith("max x y z:") Then
                Dim sMax() As String = h.Split(":")
                Dim sMax2() As String = sMax(1).Trim.Split(" ")
                pMax.X = sMax2(0)
                pMax.Y = sMax2(1)
            End If

        Next


        bounds = pMax
        bounds2 = pMin

        Dim xx, yy As Double
        ' Both offsets use argXGrid and shift the box half a cell toward lower X and Y. With min X
        ' 1000, max X 1100 and a grid of 2, the X range becomes [999,1099].
        xx = -1 * argXGrid / 2
        yy = -1 * argXGrid / 2

        Dim strBounds As String = "([" & bounds2.X + xx & "," & bounds.X + xx & "],[" & bounds2.Y + yy & "," & bounds.Y + yy & "])"
        Dim strDTMFolder As String = g_rootProjects & "\" & txtOut2.Text & "\dtm"

        CreateFolder(strDTMFolder)
        Dim strDTM As String = ""

        ' The raster takes the input's lowercased title with .laz or .las replaced by .tif, so
        ' tile01_clip.laz becomes tile01_clip.tif. Any other extension leaves strDTM empty.
        If argLAS.ToLower.EndsWith(".laz") Then
            strDTM = strDTMFolder & "\" & strTitle.ToLower.Replace(".laz", ".tif")
        ElseIf argLAS.ToLower.EndsWith(".las") Then
            strDTM = strDTMFolder & "\" & strTitle.ToLower.Replace(".las", ".tif")
        End If
        DeleteFile2(strDTMFolder & "\pipeline.json")
        ' The old raster and pipeline are deleted first, so a failed run cannot leave a stale
        ' output that looks current.
        DeleteFile2(strDTM)

        strTxt = strTxt.Replace("<LAS>", argLAS)
        strTxt = strTxt.Replace("<DEM>", strDTM)
        strTxt = strTxt.Replace("<OUTPUT_TYPE>", argType)
        ' The Double 0.0 is converted to the text 0 for the nodata value.
        strTxt = strTxt.Replace("<NODATA>", 0.0)
        strTxt = strTxt.Replace("<BOUNDS>", strBounds)
        strTxt = strTxt.Replace("<RADIUS>", argXGrid.ToString)
        ' Slashes are converted before <RESOLUTION> is filled, but the number inserted afterwards
        ' contains none, so the order has no effect.
        strTxt = strTxt.Replace("\", "/")
        strTxt = strTxt.Replace("<RESOLUTION>", argXGrid.ToString)

        File.WriteAllText(strDTMFolder & "\pipeline.json", strTxt)

        newProc.StartInfo.FileName = strPDALexe
        newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        newProc.StartInfo.Arguments = "pipeline " & Chr(34) & strDTMFolder & "\pipeline.json" & Chr(34)
        newProc.Start()
        newProc.WaitForExit()
        GC.Collect()
        DeleteFile2(strDTMFolder & "\pipeline.json")

    End Sub

    ''' <summary>
    ''' Uses the same header-driven bounds as LAZtoDEM but with no half-cell shift, and fills them
    ''' into the pdal_dtm template with argXGrid as &lt;XGRID&gt;. Its pipeline.json stays in the
    ''' dtm folder until the start of the next LAZtoDEM or LAZtoDTM call, which deletes it.
    ''' </summary>
    Friend Sub LAZtoDTM(ByVal argLAS As String, ByVal argXGrid As Double, ByVal argYGrid As Double)
        Dim strPDALexe As String = txtQGIS.Text & "\pdal.exe"
        Dim strTxt As String = My.Resources.pdal_dtm
        Dim newProc As New System.Diagnostics.Process
        Dim bounds As PNT2D
        Dim bounds2 As PNT2D
        Dim pMax, pMin As PNT2D
        Dim strTitle, strPath As String
        GetFileName(argLAS, strTitle, strPath)
        Dim strHeader As String = ReadLASHeader(argLAS, False)

        Dim s() As String
        s = strHeader.Split(Chr(13))

        Dim h As String


        For Each h In s
            If h.ToLower.Trim.StartsWith("min x y z:") Then
                Dim sMin() As String = h.Split(":")
                Dim sMin2() As String = sMin(1).Trim.Split(" ")
                pMin.X = sMin2(0)
                pMin.Y = sMin2(1)
            End If
            If h.ToLower.Trim.StartsWith("max x y z:") Then
                Dim sMax() As String = h.Split(":")
                Dim sMax2() As String = sMax(1).Trim.Split(" ")
                pMax.X = sMax2(0)
                pMax.Y = sMax2(1)
            End If

        Next


        bounds = pMax
        bounds2 = pMin

        Dim strBounds As String = "([" & bounds2.X & "," & bounds.X & "],[" & bounds2.Y & "," & bounds.Y & "])"
        Dim strDTMFolder As String = g_rootProjects & "\" & txtOut2.Text & "\dtm"

        CreateFolder(strDTMFolder)
        Dim strDTM As String = ""

        If argLAS.ToLower.EndsWith(".laz") Then
            strDTM = strDTMFolder & "\" & strTitle.ToLower.Replace(".laz", ".tif")
        ElseIf argLAS.ToLower.EndsWith(".las") Then
            strDTM = strDTMFolder & "\" & strTitle.ToLower.Replace(".las", ".tif")
        End If
        DeleteFile2(strDTMFolder & "\pipeline.json")
        DeleteFile2(strDTM)


        strTxt = strTxt.Replace("<LAS>", argLAS)
        strTxt = strTxt.Replace("<OUT>", strDTM)
        strTxt = strTxt.Replace("<BOUNDS>", strBounds)
        strTxt = strTxt.Replace("\", "/")
        strTxt = strTxt.Replace("<XGRID>", argXGrid.ToString)


        File.WriteAllText(strDTMFolder & "\pipeline.json", strTxt)

        newProc.StartInfo.FileName = strPDALexe
        newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        newProc.StartInfo.Arguments = "pipeline " & Chr(34) & strDTMFolder & "\pipeline.json" & Chr(34)
        newProc.Start()
        newProc.WaitForExit()
        GC.Collect()

    End Sub

    ''' <summary>
    ''' This is the LAZ counterpart of ExtractbyPolyAll. Each checked tile goes through a
    ''' pdal_all_laz template straight to a _clip.laz in txtOut2, so there is no las2las step, no
    ''' line-count test, no master file and no shapefile.
    ''' </summary>
    Private Sub ExtractbyPolyLAZAll()
        'Extract all points into one text file - punt on the shapefile idea for now - DEM last option
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        Dim proj4 As String = ts(1)

        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        ClearFolder(g_rootProjects & "\" & txtOut.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
        ClearFolder(g_rootProjects & "\" & txtOut2.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")
        ClearFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")

        If cboXML.Text = "" Then Exit Sub
        Dim strTxt As String
        Dim strFolder As String
        Dim strClipFile As String
        Dim strPDALexe As String

        strTxt = My.Resources.pdal_extract_txt
        strFolder = ""
        strClipFile = ""
        strFolder = ""

        strPDALexe = txtQGIS.Text & "\pdal.exe"
        If System.IO.File.Exists(strPDALexe) Then
            Dim newProc As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            newProc.StartInfo.FileName = strPDALexe
            For Each li As ListViewItem In ListView1.CheckedItems
                If li.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & li.Text, txtFolder.Text)
                Else
                End If

                Dim strFile As String

                strFile = txtFolder.Text & "\" & li.Text
                strTxt = My.Resources.pdal_all_laz

                If chkGrid.Checked Then
                    strTxt = My.Resources.pdal_all_laz_grid
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_all_lazgrnd_smrf_grid
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_all_lazgrnd_grid
                        End If
                    End If
                Else
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_all_lazgrnd_smrf
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_all_lazgrnd
                        End If
                    End If
                End If


                Dim n As String
                Dim strPath As String
                GetFileName(strFile, n, strPath)

                strFolder = strFile
                ' tile01.las becomes tile01_clip.laz, and LAZtoDEM or LAZtoDTM later name its
                ' raster tile01_clip.tif.
                strClipFile = n.Substring(0, n.Length - 4) & "_clip.laz"

                strTxt = strTxt.Replace("<CLIPOUTSIDE>", chkClipOutside.Checked.ToString.ToLower)
                strTxt = strTxt.Replace("<LAS>", strFolder)
                strTxt = strTxt.Replace("<RADIUS>", numGrid.Text)

                strTxt = strTxt.Replace("<CLASS>", numClass.Value.ToString)

                ' <OUT> points at txtOut2, so the LAZ routines write their clips directly there.
                strTxt = strTxt.Replace("<OUT>", g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile)
                strTxt = strTxt.Replace("\", "/")

                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")
                File.WriteAllText(g_rootProjects & "\" & txtOut2.Text & "\pipeline.json", strTxt)

                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & txtOut2.Text & "\pipeline.json" & Chr(34)
                newProc.Start()
                newProc.WaitForExit()
                DeleteFile2(g_rootProjects & "\" & txtOut2.Text & "\pipeline.json")

                'DTM?
                If chkDTM.Checked Then
                    ' The raster follows cboTif: index 0 gives a DTM, 1 a DEM of minimum values, 2
                    ' a DEM of maximum values; any other index gives none.
                    If cboTif.SelectedIndex = 0 Then
                        LAZtoDTM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text))
                    ElseIf cboTif.SelectedIndex = 1 Then
                        LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text), "min")
                    ElseIf cboTif.SelectedIndex = 2 Then
                        LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text), "max")
                    End If
                End If

                GC.Collect()

            Next
        End If
        Dim datFinish As DateTime = DateTime.Now
        Dim strFin As String = datFinish.ToString
        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' This is the LAZ counterpart of ExtractbyPoly. The same MULTIPOLYGON of all features, in the
    ''' cboProj4 projection, fills the pdal_extract_laz templates. Each clip goes straight into
    ''' txtOut2 as a _clip.laz, followed by the optional raster chosen with cboTif.
    ''' </summary>
    Private Sub ExtractbyPolyLAZ()
        'Extract all points into one text file - punt on the shapefile idea for now - DEM last option
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        Dim proj4 As String = ts(1)

        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        ClearFolder(g_rootProjects & "\" & txtOut.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text)
        ClearFolder(g_rootProjects & "\" & txtOut2.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")
        ClearFolder(g_rootProjects & "\" & txtOut2.Text & "\dtm")

        Dim strXMLFIle As String
        Dim ds2 As DataSet
        Dim dt2 As DataTable


        If cboXML.Text = "" Then Exit Sub

        Dim bolStart As Boolean = True
        Dim strData As String
        strData = ""
        'Read the polygons
        ds2 = Nothing
        Dim datStart As DateTime = DateTime.Now
        Dim strStart As String = datStart.ToString

        Dim dirO As String = g_rootProjects & "\" & txtOut.Text
        Dim strtype As String = ""
        Dim strtype2 As String
        CreateFolder(dirO)
        ClearFolder(dirO)
        ds2 = New DataSet


        ds2.ReadXml((g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text), XmlReadMode.ReadSchema)
        'geometry
        Dim wkt As String = ""
        wkt = ds2.Tables(1).Rows(0)("geometry")
        Dim p() As PNT2D = GetPNTF(wkt)
        p = NAD83PointstoProj4(p, proj4)
        Dim strbounds As String

        strbounds = "([" & p(0).X & "," & p(2).X & "],[" & p(0).Y & "," & p(1).Y & "])"

        'Do the MULTIPOLY part of the wkt/bounds
        Dim strBoundsMULTIPOLYGON As String = "MULTIPOLYGON ("
        strtype2 = ""
        Dim c As clsToByteArray
        c = New clsToByteArray
        For Each dr2 As DataRow In ds2.Tables(0).Rows

            strtype = dr2("geometrytype").ToString.ToLower
            If strtype = "point" Then
                strtype2 = "point (" & Convert.ToString(dr2("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(dr2("y1"), Globalization.CultureInfo.InvariantCulture) & ")"

            ElseIf strtype = "polyline" Then
                strtype2 = dr2("geometry")
                Dim pLine() As PNT2D = GetPNTF(strtype2)
                strtype2 = GetGeomList("polyline", pLine)

            ElseIf strtype = "polygon" Then

                strtype2 = dr2("geometry")
                Dim p3() As PNT2D = GetPNTF(strtype2)
                p3 = NAD83PointstoProj4(p3, proj4)

                strtype2 = GetGeomList("polygon", p3)

            End If

            Dim wktC As String = strtype2.ToLower.Replace("polygon ", "")
            strBoundsMULTIPOLYGON = strBoundsMULTIPOLYGON & wktC & ","
        Next

        strBoundsMULTIPOLYGON = strBoundsMULTIPOLYGON.TrimEnd(",")
        Dim strWKT3 As String = strBoundsMULTIPOLYGON & ")"

        Dim strTxt As String
        Dim n As String
        Dim strFolder2 As String
        Dim strClipFile As String
        Dim strPDALexe As String

        strTxt = My.Resources.pdal_extract_txt
        strFolder2 = ""
        strClipFile = ""
        strFolder2 = ""

        strPDALexe = txtQGIS.Text & "\pdal.exe"
        If System.IO.File.Exists(strPDALexe) Then
            Dim newProc As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            newProc.StartInfo.FileName = strPDALexe
            For Each li As ListViewItem In ListView1.CheckedItems
                If li.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & li.Text, txtFolder.Text)
                Else
                End If

                Dim strFile As String

                strFile = txtFolder.Text & "\" & li.Text
                strTxt = My.Resources.pdal_extract_laz

                If chkGrid.Checked Then
                    strTxt = My.Resources.pdal_extract_laz_grid
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_extract_lazgrnd_smrf_grid
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_extract_lazgrnd_grid
                        End If
                    End If
                Else
                    If chkSMRF.Checked Then
                        strTxt = My.Resources.pdal_extract_lazgrnd_smrf
                    Else
                        If chkFilterClass.Checked Then
                            strTxt = My.Resources.pdal_extract_lazgrnd
                        End If
                    End If
                End If


                Dim strPath As String
                GetFileName(strFile, n, strPath)

                strFolder2 = strFile
                ' The clip name drops a three-letter extension as in the text routines, but ends
                ' in .laz, so no conversion step is needed.
                strClipFile = n.Substring(0, n.Length - 4) & "_clip.laz"

                strTxt = strTxt.Replace("<CLIPOUTSIDE>", chkClipOutside.Checked.ToString.ToLower)
                strTxt = strTxt.Replace("<LAS>", strFolder2)
                strTxt = strTxt.Replace("<RADIUS>", numGrid.Text)
                strTxt = strTxt.Replace("<WKT>", strWKT3)
                strTxt = strTxt.Replace("<POLY>", strBoundsMULTIPOLYGON)
                strTxt = strTxt.Replace("<CLASS>", numClass.Value.ToString)
                strTxt = strTxt.Replace("<OUT>", g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile)
                strTxt = strTxt.Replace("\", "/")

                DeleteFile2(g_rootProjects & "\" & txtOut.Text & "\pipeline.json")
                ' The pipeline file is written into txtOut2, beside the clip, and removed after
                ' the run.
                File.WriteAllText(g_rootProjects & "\" & txtOut2.Text & "\pipeline.json", strTxt)

                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & txtOut2.Text & "\pipeline.json" & Chr(34)
                newProc.Start()
                newProc.WaitForExit()
                DeleteFile2(g_rootProjects & "\" & txtOut2.Text & "\pipeline.json")

                'DTM?
                If chkDTM.Checked Then
                    If cboTif.SelectedIndex = 0 Then
                        LAZtoDTM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text))
                    ElseIf cboTif.SelectedIndex = 1 Then
                        LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text), "min")
                    ElseIf cboTif.SelectedIndex = 2 Then
                        LAZtoDEM(g_rootProjects & "\" & txtOut2.Text & "\" & strClipFile, Val(numDTM.Text), Val(numDTM.Text), "max")
                    End If
                End If

                GC.Collect()

            Next
        End If
        Dim datFinish As DateTime = DateTime.Now
        Dim strFin As String = datFinish.ToString
        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub


    ''' <summary>
    ''' Index 0 of cboXML is the No Clip - All Points entry that cboXML_DropDown adds first, so it
    ''' selects the all-points routines; any other entry is a polygon file. chkTextFiles picks text
    ''' or LAZ output. Merging runs afterwards on txtOut2, where both output modes leave .laz files.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As System.Object, e As System.EventArgs) Handles butGetFeatures.Click
        ' Nothing runs without an XML choice or at least one checked tile.
        If cboXML.Text = "" Then Exit Sub
        If ListView1.CheckedItems.Count = 0 Then Exit Sub

        If cboXML.SelectedIndex = 0 Then
            If chkTextFiles.Checked Then
                ExtractbyPolyAll()
            Else
                ExtractbyPolyLAZAll()
            End If
        Else
            If chkTextFiles.Checked Then
                ExtractbyPoly()
            Else
                ExtractbyPolyLAZ()
            End If
        End If
        If chkMergeLAS.Checked Then
            MergeLAZ(g_rootProjects & "\" & txtOut2.Text)
        End If
    End Sub

    ''' <summary>
    ''' txtQGIS starts as g_PDALPath and is the folder searched for pdal.exe, gdal_contour.exe and
    ''' ogr2ogr.exe. Both output boxes start on the same output_las folder until cboXML_TextChanged
    ''' gives each its own subfolder. Checking RadioButton3 raises the shared radio handler, which
    ''' sets the remaining controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtQGIS.Text = g_PDALPath

        txtOut.Text = g_Project & "\z_tools\output_las"
        txtOut2.Text = g_Project & "\z_tools\output_las"
        CreateFolder(g_rootProjects & "\" & txtOut.Text)
        CreateFolder(g_rootProjects & "\" & txtOut2.Text)

        cboProj4.Items.Add(g_ProjectionDefault)
        cboProj4.SelectedIndex = 0
        RadioButton3.Checked = True
    End Sub

    Private Sub cboXML_CausesValidationChanged(sender As Object, e As System.EventArgs) Handles cboXML.CausesValidationChanged

    End Sub

    ''' <summary>
    ''' Rebuilds the list each time it opens, from the project's xml folder, and lists only files
    ''' whose geometrytype in table 1, row 0 is polygon. Each .xml there needs at least two tables
    ''' with a row, or the indexing throws and stops the list.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As System.EventArgs) Handles cboXML.DropDown
        cboXML.Items.Clear()
        Dim s() As String = Directory.GetFiles(g_rootProjects & "\" & g_Project & "\xml", "*.xml")
        cboXML.Items.Add("No Clip - All Points")

        Dim n, ex As String
        For Each file As String In s
            GetFileName(file, n, ex)
            'v2.0
            If file.ToLower.EndsWith(".qgis.xml") Then
                'Convert to the original xml file format
                Dim ds As DataSet
                ' A .qgis.xml file is converted once: its data is rewritten in the older format as
                ' .shp.gse.xml and the source is deleted, so later openings take the Else branch.
                ' Spaces become underscores and the suffix is lowercased, so My Site.QGIS.XML is
                ' listed as My_Site.shp.gse.xml.
                Dim x As New clsQGISXML
                ds = x.ProcessXML(file)
                n = n.Replace(" ", "_")
                n = n.Substring(0, n.Length - ".qgis.xml".Length) & ".qgis.xml"

                ds.WriteXml(ex & "\" & n.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                System.IO.File.Delete(file)

                x = Nothing
                'polygons only for this window
                If ds.Tables(1).Rows(0)("geometrytype") = "polygon" Then
                    ' The comparison above matches the stored value exactly, so it is
                    ' case-sensitive, unlike the lowercased test in the Else branch.
                    cboXML.Items.Add(n.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
                ds.Dispose()
                ds = Nothing
            Else
                'original xml format
                Dim ds As DataSet
                ds = New DataSet
                ds.ReadXml(file, Data.XmlReadMode.ReadSchema)
                If ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" Then
                    cboXML.Items.Add(n)
                End If
                ds.Dispose()
                ds = Nothing
            End If

        Next
    End Sub

    ''' <summary>
    ''' Shows the number of feature rows in table 0. Index 0 is the no-clip entry and has no file to
    ''' read.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboXML.SelectedIndexChanged
        If cboXML.SelectedIndex > 0 Then
            Dim ds As New DataSet
            Dim strFile As String = g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text
            ds.ReadXml(strFile, Data.XmlReadMode.ReadSchema)
            Label5.Text = "XML (" & ds.Tables(0).Rows.Count.ToString & ")"
            ds.Dispose()
            ds = Nothing
        Else
            Label5.Text = "XML"
        End If
    End Sub

    ''' <summary>
    ''' Lists each .las or .laz file in txtFolder. The full header text goes into Tag, and the
    ''' version, point count, min and max are parsed into columns. The extract routines compare the
    ''' version column with 1.4.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If txtFolder.Text = "" Then Exit Sub
        ListView1.Items.Clear()
        If Not Directory.Exists(txtFolder.Text) Then Exit Sub
        Dim s() As String = Directory.GetFiles(txtFolder.Text)
        For Each file As String In s
            Me.Cursor = Cursors.WaitCursor
            ' Only the extension is checked, case-insensitively.
            If file.ToLower.EndsWith(".las") Or file.ToLower.EndsWith(".laz") Then
                Dim t As String
                Dim strFilename As String
                Dim strPath As String
                Dim li As ListViewItem

                t = ReadLASHeader(file, chkDetails.Checked)


                Dim tt As String = t
                Dim strVer As String = ""
                Dim strCount As String = ""
                Dim strMin As String = ""
                Dim strMax As String = ""
                tt = tt.Replace(Chr(10), "")
                ' Line feeds are removed and the text is split on carriage returns, so CRLF and CR
                ' line ends both work. Each line is lowercased and split on colons: the first part
                ' is the key and the second the value, so any text after a further colon is
                ' dropped.
                Dim sArr() As String = tt.Split(Chr(13))
                Dim rc As Integer = 0
                For Each str As String In sArr
                    Dim strTR As String() = str.ToLower.Trim.Split(":")
                    Select Case strTR(0)
                        Case "version major.minor"
                            strVer = strTR(1).Trim
                        Case "number of point records"
                            strCount = strTR(1).Trim

                        Case "min x y z"
                            strMin = strTR(1).Trim

                        Case "max x y z"
                            strMax = strTR(1).Trim
                    End Select

                Next

                GetFileName(file, strFilename, strPath)
                li = ListView1.Items.Add(strFilename)
                li.Tag = t
                li.SubItems.Add(strVer)
                li.SubItems.Add(strCount)
                li.SubItems.Add(strMin)
                li.SubItems.Add(strMax)

            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' frmProjectFolders either returns a path in TextBox1 or asks for a folder browser rooted at
    ''' the project. Either way the list is cleared, so no entries from the previous folder stay
    ''' checked.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim frmF As New frmProjectFolders
        frmF.FillDirs(g_rootProjects & "\" & g_Project)
        frmF.ShowDialog()
        If frmF.Cancel = False Then
            If frmF.Browse Then
                Dim fold As New FolderBrowserDialog
                fold.SelectedPath = g_rootProjects & "\" & g_Project
                If fold.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Me.txtFolder.Text = fold.SelectedPath
                    Me.ListView1.Items.Clear()
                End If
                fold.Dispose()
                fold = Nothing
            Else
                Me.txtFolder.Text = frmF.TextBox1.Text
                Me.ListView1.Items.Clear()
            End If
        End If
        frmF.Dispose()
        frmF = Nothing

    End Sub

    ''' <summary>
    ''' The output folders are named after the XML choice up to its first dot. site_a.shp.gse.xml
    ''' gives output_las\site_a\clip_txt_site_a and clip_laz_site_a; the no-clip entry has no dot,
    ''' so its whole text becomes the folder name.
    ''' </summary>
    Private Sub cboXML_TextChanged(sender As Object, e As System.EventArgs) Handles cboXML.TextChanged

        Dim ts() As String
        Dim t As String = ""
        t = Me.cboXML.Text
        ts = t.Split(".")
        Dim tt As String = ts(0)

        txtOut.Text = g_Project & "\z_tools\output_las\" & tt
        txtOut2.Text = g_Project & "\z_tools\output_las\" & tt
        ' These CreateFolder calls get paths without the g_rootProjects prefix; the extract
        ' routines create the rooted folders before use.
        CreateFolder(txtOut.Text)
        CreateFolder(txtOut2.Text)

        txtOut.Text = g_Project & "\z_tools\output_las\" & tt & "\clip_txt_" & tt
        txtOut2.Text = g_Project & "\z_tools\output_las\" & tt & "\clip_laz_" & tt
        CreateFolder(txtOut.Text)
        CreateFolder(txtOut2.Text)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(g_rootProjects & "\" & g_Project)
    End Sub

    Private Sub txtOut2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtOut2.TextChanged

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub



    ''' <summary>
    ''' Copies the master text file into argOutFolder as a .csv with an X,Y,Z,WKT header and appends
    ''' a point WKT built from each row's first two fields: 1.5,2.5,3.0 becomes 1.5,2.5,3.0,point
    ''' (1.5 2.5). Each row needs at least two comma-separated fields.
    ''' </summary>
    Private Sub MasterAddWKT(ByVal argFile As String, ByVal argOutFolder As String)
        Dim strTitle As String
        Dim strPath As String
        GetFileName(argFile, strTitle, strPath)

        Dim outStream As System.IO.TextWriter = New StreamWriter(argOutFolder & "\" & strTitle.ToLower.Replace(".txt", ".csv"))
        outStream.WriteLine("X,Y,Z,WKT")
        Dim lineCount As Integer = 0
        Dim lines As IEnumerable(Of String) = File.ReadLines(argFile)
        For Each line In lines
            ' The first line is skipped as a header only when MergeTxtFiles wrote "X,Y,Z".
            If lineCount > 0 Or Not chkBoxXYZHeader.Checked Then
                Dim s() As String = line.Split(",")
                Dim wkt As String = "point (" & s(0) & " " & s(1) & ")"
                outStream.WriteLine(line & "," & wkt)
            End If

            lineCount += 1
        Next
        outStream.Close()
        outStream.Dispose()
        outStream = Nothing
        lines = Nothing
    End Sub

    Private Function MergeTxtFiles() As Integer


        Dim dirO As String = txtOut.Text
        dirO = g_rootProjects & "\" & dirO

        ' A missing folder returns 0, because Exit Function leaves the Integer result at its
        ' default.
        If Not Directory.Exists(dirO) Then Exit Function

        g_Form.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' master.txt is deleted before the file list is taken and recreated after it, so it is
        ' never merged into itself. Earlier master_N.txt copies would be merged, which is why the
        ' extract routines empty txtOut first.
        DeleteFile2(dirO & "\master.txt")
        Dim s() As String = Directory.GetFiles(dirO, "*.txt")
        Dim line As Long = 0
        Dim outStream As System.IO.TextWriter = New StreamWriter(dirO & "\master.txt")

        If chkBoxXYZHeader.Checked Then outStream.WriteLine("X,Y,Z")

        ' The first line of every file is skipped as a header. The line counter runs across all
        ' files and is never reset.
        For Each file As String In s
            Dim lines As IEnumerable(Of String) = System.IO.File.ReadLines(file)
            Dim fileLine As Long = 0
            For Each l In lines
                If fileLine > 0 Then
                    ' Only the first three fields are kept, which drops any colour columns; a row
                    ' with fewer than three fields throws.
                    Dim ts() As String = l.Split(",")
                    outStream.WriteLine(ts(0) & "," & ts(1) & "," & ts(2))
                End If
                fileLine += 1
                line += 1
            Next
        Next
        outStream.Close()
        outStream.Dispose()
        outStream = Nothing

        ' The name counts every line read, including each skipped first line. For example, two files
        ' of 101 lines each write 200 rows to master_202.txt. File.Copy does not overwrite, so an
        ' existing file of the same name throws.
        System.IO.File.Copy(dirO & "\master.txt", dirO & "\master_" & line.ToString & ".txt")
        DeleteFile2(dirO & "\master.txt")
        g_Form.Cursor = System.Windows.Forms.Cursors.Default

        ' The Long count is narrowed to Integer on return, and a count beyond the Integer range
        ' throws an OverflowException.
        Return line
    End Function

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Writes the class 2 points of a tile, the ground class in LAS classification, to
    ''' txtFolder\grnd under the same lowercased file name. It uses pdal.exe from g_PDALPath, not
    ''' from txtQGIS. A tile whose output already exists is skipped, so reruns reuse earlier
    ''' results. The input path is rebuilt from txtFolder and argFile's file name.
    ''' </summary>
    Private Sub FilterLAZGround(ByVal argFile As String)
        'Pull out the ground points from a LAZ
        Dim newProc3 As New System.Diagnostics.Process
        Application.DoEvents()
        Dim strFolder As String = txtFolder.Text & "\grnd"
        CreateFolder(strFolder)
        Dim strPDAL As String = g_PDALPath & "\pdal.exe"
        If File.Exists(strPDAL) Then
            newProc3.StartInfo.FileName = strPDAL
            Dim strFile As String = argFile
            Dim strTxt4 As String = My.Resources.pdal_filter_ground
            Dim strTitle, strExt2, strFolder3, strOut, strOutFile As String

            GetFileName(strFile, strTitle, strExt2)

            strFolder3 = ".laz"
            strOut = ".laz"
            ' Replacing .laz with .laz leaves the name unchanged apart from the lowercasing.
            strOutFile = strFolder & "\" & strTitle.ToLower.Replace(strFolder3, strOut)
            If Not File.Exists(strOutFile) Then
                strTxt4 = strTxt4.Replace("<LAS>", txtFolder.Text & "\" & strTitle)
                strTxt4 = strTxt4.Replace("<OUT>", strOutFile)
                strTxt4 = strTxt4.Replace("<CLASS>", "2")
                strTxt4 = strTxt4.Replace("\", "/")
                File.WriteAllText(strFolder & "\pipeline.json", strTxt4)
                newProc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc3.StartInfo.Arguments = "pipeline " & Chr(34) & strFolder & "\pipeline.json" & Chr(34)
                newProc3.Start()
                newProc3.WaitForExit()
                GC.Collect()
                DeleteFile2(strFolder & "\pipeline.json")
            End If

        End If
        newProc3.Dispose()
        newProc3 = Nothing
    End Sub

    ''' <summary>
    ''' This handler is shared by the three source-mode radios and also runs for the radio being
    ''' unchecked. RadioButton3 clears the folder so Button1 can choose one. RadioButton2 points at
    ''' tile_downloads. RadioButton1 points at tile_downloads\imglaz, locks the ground options and
    ''' selects the min DEM.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        Button1.Enabled = False
        Me.ListView1.Items.Clear()
        cboTif.SelectedIndex = 0
        cboTif.Enabled = True

        If RadioButton3.Checked Then
            chkTextFiles.Enabled = True
            chkTextFiles.Checked = False
            Me.txtFolder.Text = ""
            Button1.Enabled = True

            chkGrid.Checked = False
            chkGrid.Enabled = True
            chkSMRF.Enabled = True
            numGrid.Enabled = True
            numClass.Enabled = True
            chkSMRF.Checked = False
            chkFilterClass.Checked = False
            chkFilterClass.Enabled = True

        End If

        If RadioButton2.Checked Then
            chkTextFiles.Enabled = True
            chkTextFiles.Checked = False
            txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads"

            chkGrid.Checked = False
            chkGrid.Enabled = True
            chkSMRF.Enabled = True
            numGrid.Enabled = True
            numClass.Enabled = True
            chkSMRF.Checked = False
            chkFilterClass.Checked = False
            chkFilterClass.Enabled = True

        End If
        If RadioButton1.Checked Then
            chkTextFiles.Checked = True
            chkTextFiles.Enabled = False
            Me.txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads\imglaz"
            chkGrid.Checked = False
            chkGrid.Enabled = True
            chkSMRF.Enabled = False
            chkSMRF.Checked = False
            chkFilterClass.Checked = False
            chkFilterClass.Enabled = False
            numGrid.Enabled = True
            numClass.Enabled = False
            cboTif.SelectedIndex = 1
            cboTif.Enabled = False
        End If
        ' These lines run for every mode, so text output is forced on and cboTif is locked
        ' whatever the branches above set. Setting chkTextFiles raises its handler, which sets
        ' cboTif to index 1 outside RadioButton1 mode and enables chkShp, so cboTif ends at index
        ' 1 in every mode.
        chkTextFiles.Checked = True
        chkTextFiles.Enabled = False
        cboTif.Enabled = False


    End Sub

    ''' <summary>
    ''' Reloads projections from proj4_defaults.txt each time the list opens, one non-blank line per
    ''' entry, and falls back to g_ProjectionDefault. Each line should hold name|proj4, because the
    ''' extract and ogr2ogr routines read the part after the first |.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As System.EventArgs) Handles cboProj4.DropDown
        Dim p As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        Me.cboProj4.Items.Clear()
        If System.IO.File.Exists(p) Then
            Dim s() As String = System.IO.File.ReadAllLines(p)
            For Each l As String In s
                If l.Trim <> "" Then
                    Me.cboProj4.Items.Add(l)
                End If
            Next
        End If
        If Me.cboProj4.Items.Count = 0 Then Me.cboProj4.Items.Add(g_ProjectionDefault)
        Me.cboProj4.SelectedIndex = 0
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    Private Sub Label8_Click(sender As System.Object, e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub chkClipOutside_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkClipOutside.CheckedChanged

    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim LI As ListViewItem
        LI = ListView1.GetItemAt(e.X, e.Y)
        If Not LI Is Nothing Then
            Dim f As New frmShowText
            ' Tag holds the full ReadLASHeader text stored by Button2_Click; it is shown in a
            ' dialog with no text selected.
            f.TextBox1.Text = LI.Tag
            f.TextBox1.SelectionStart = 0
            f.TextBox1.SelectionLength = 0
            f.ShowDialog()
            f.Dispose()
            f = Nothing

        End If
    End Sub

    ''' <summary>
    ''' SMRF forces the class filter on with class 2 and locks it; unchecking SMRF clears the filter
    ''' and unlocks it. Class 2 is set in both cases. In template selection SMRF is tested before
    ''' the class filter anyway.
    ''' </summary>
    Private Sub chkSMRF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSMRF.CheckedChanged
        If chkSMRF.Checked Then
            chkFilterClass.Checked = True
            Me.numClass.Value = 2
            Me.chkFilterClass.Enabled = False
        Else
            chkFilterClass.Checked = False
            Me.numClass.Value = 2
            Me.chkFilterClass.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Outside RadioButton1 mode, turning text output on selects raster index 1, the min DEM, which
    ''' is the only raster the text routines build. Shapefile output needs the master text file, so
    ''' chkShp is available only in text mode.
    ''' </summary>
    Private Sub chkTextFiles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTextFiles.CheckedChanged
        If RadioButton1.Checked = False Then
            If chkTextFiles.Checked Then
                Me.cboTif.SelectedIndex = 1
            End If
        End If

        If chkTextFiles.Checked Then
            chkShp.Enabled = True

        Else
            chkShp.Enabled = False
            chkShp.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Converts a shapefile to DXF beside it with ogr2ogr, pointing GDAL_DATA at the share\gdal
    ''' folder derived from txtQGIS as in ContoursDXF. cboProj4 must contain a |, or the split
    ''' indexing throws before conversion. Tool failures are ignored.
    ''' </summary>
    Private Sub ProcessSHPtoDXF(ByVal argSHPFile As String)
        Dim p1, p2 As String
        'ogr2ogr.exe
        Dim strExe As String = txtQGIS.Text & "\ogr2ogr.exe"
        GetFileName(txtQGIS.Text, p1, p2)
        p2 = p2 & "share\gdal"
        p2 = p2.Replace("\", "/")

        If Not File.Exists(strExe) Then Exit Sub
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        Dim proj4 As String = ts(1)

        Dim s As String = "--config GDAL_DATA " & Chr(34) & p2 & Chr(34) & " -f " & Chr(34) & "DXF" & Chr(34) & " " & Chr(34) & "<OUT>" & Chr(34) & " " & Chr(34) & "<IN>" & Chr(34)
        s = s.Replace("<OUT>", argSHPFile.ToLower.Replace(".shp", ".dxf"))
        s = s.Replace("<IN>", argSHPFile)

        Try
            Dim ogrProcess As System.Diagnostics.Process
            ogrProcess = New System.Diagnostics.Process()
            ogrProcess.StartInfo.FileName = strExe
            ogrProcess.StartInfo.Arguments = s
            ogrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ogrProcess.Start()
            ogrProcess.WaitForExit()
            ogrProcess.Dispose()
            ogrProcess = Nothing
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Converts the master .csv into a shapefile in argOutFolder with ogr2ogr. It keeps only the X,
    ''' Y and Z attributes and assigns the proj4 text from cboProj4 as the coordinate system.
    ''' Nothing runs when ogr2ogr.exe is missing from txtQGIS or when the path ends in .csvt.
    ''' </summary>
    Private Sub ProcessCSVtoSHP(ByVal argCSVFile As String, ByVal argOutFolder As String)
        'ogr2ogr.exe
        Dim strExe As String = txtQGIS.Text & "\ogr2ogr.exe"

        If Not File.Exists(strExe) Then Exit Sub
        Dim t As String = Me.cboProj4.Text
        Dim ts() As String

        ts = t.Split("|")
        Dim proj4 As String = ts(1)

        ' <OUT> and <IN> are each quoted, so paths containing spaces stay single arguments.
        Dim s As String = "-f " & Chr(34) & "ESRI Shapefile" & Chr(34) & " -select X,Y,Z" & " -a_srs " & Chr(34) & proj4 & Chr(34) & " " & Chr(34) & "<OUT>" & Chr(34) & " " & Chr(34) & "<IN>" & Chr(34)

        Dim strFileCSVT As String
        Dim strPath As String
        Dim strFolderShap As String
        strFileCSVT = argCSVFile
        If Not strFileCSVT.ToLower.EndsWith(".csvt") Then
            GetFileName(strFileCSVT, strFileCSVT, strPath)
            Dim inStr() As String = strFileCSVT.Split(".")
            strFolderShap = inStr(0)
            Dim csvFile As String = argCSVFile

            Dim outFolder As String = strFolderShap
            outFolder = argOutFolder


            'Delete the existing shp file... to make SURE we are not reading a shp somewhere else (or the same folder)
            DeleteFile2(outFolder)
            Dim intI As Integer = 0
            Dim intZ As Integer = 0

            Dim strOut As String = s
            strOut = strOut.Replace("<IN>", csvFile)
            strOut = strOut.Replace("<OUT>", outFolder)
            Try
                Dim ogrProcess As System.Diagnostics.Process
                ogrProcess = New System.Diagnostics.Process()
                ogrProcess.StartInfo.FileName = strExe
                ogrProcess.StartInfo.Arguments = strOut
                ogrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ogrProcess.Start()
                ogrProcess.WaitForExit()
                ogrProcess.Dispose()
                ogrProcess = Nothing
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub frmExtractbyPolygon_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        g_Form.LinkFolderClick(g_rootProjects & "\" & g_Project & "\z_tools\output_las")
    End Sub

    ''' <summary>
    ''' A leading dot gets a 0 in front because the text is inserted as-is into pipeline.json, and
    ''' JSON does not accept a number that starts with a dot.
    ''' </summary>
    Private Sub numGrid_LostFocus(sender As System.Object, e As System.EventArgs) Handles numGrid.LostFocus
        If numGrid.Text.StartsWith(".") Then
            numGrid.Text = "0" & numGrid.Text
        End If
    End Sub

    Private Sub numGrid_TextChanged(sender As System.Object, e As System.EventArgs) Handles numGrid.TextChanged

    End Sub
End Class
