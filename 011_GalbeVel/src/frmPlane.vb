''' <summary>
''' Builds coloured point clouds of horizontal planes and vertical walls from vector features stored
''' as DataSet XML files in the project's xml folder, converts them to LAZ with las2las, and can
''' clip or merge them with PDAL pipelines. The file list shows only files whose geometry type
''' matches the strike-line checkbox, and it converts QGIS exports as it goes. The Get Features
''' button chooses one of three paths: strike mode builds a sloped ribbon between two picked points,
''' a polyline file gives one LAZ per line and then a merged LAZ, and a polygon file gives a gridded
''' plane plus walls clipped to each polygon. Each path writes an xyzta_1.txt file of x,y,z,R,G,B
''' lines, runs an external tool on it and deletes it. The picked points pass from the file
''' selection to the strike builder through the Tag of txtp1 and txtp2.
''' </summary>
Public Class frmPlane

    ''' <summary>
    ''' Rebuilds the list every time it opens, so it reflects the folder's current contents and the
    ''' current strike-line mode. Each file must be a DataSet XML with at least two tables, and the
    ''' second table's first row must have a geometrytype column, or the read throws.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As System.EventArgs) Handles cboXML.DropDown

        Dim tmpFold As String
        Dim tmpNM As String

        ' Clearing first keeps a reopened list from holding duplicate entries.
        cboXML.Items.Clear()

        Dim xmlDIR As String = g_rootProjects & "\" & g_Project & "\xml"
        ' Only files directly in the xml folder are scanned, not its subfolders.
        Dim xArray As String() = IO.Directory.GetFiles(xmlDIR, "*.xml")
        For Each print As String In xArray
            GetFileName(print, tmpNM, tmpFold)
            ' A QGIS export is converted the first time it qualifies. Its DataSet is saved beside
            ' it as a .shp.gse.xml file and the source is deleted, so later scans see only the
            ' converted file. A QGIS file whose type does not match the current mode is left
            ' untouched and is not listed.
            If print.ToLower.EndsWith(".qgis.xml") = True Then

                Dim oXML As New clsQGISXML
                Dim tmpDS As DataSet = oXML.ProcessXML(print)
                ' Cutting the suffix by length and appending a lower-case one lets the later
                ' Replace calls match even when the extension has another case. For example,
                ' "Roads.QGIS.XML" becomes "Roads.qgis.xml" and then "Roads.shp.gse.xml".
                tmpNM = tmpNM.Substring(0, tmpNM.Length - ".qgis.xml".Length) & ".qgis.xml"

                If chkStrikeLine.Checked = True Then
                    If tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then
                        tmpDS.WriteXml(tmpFold & "\" & tmpNM.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                        IO.File.Delete(print)
                        oXML = Nothing
                        cboXML.Items.Add(tmpNM.Replace(".qgis.xml", ".shp.gse.xml"))
                    End If
                Else
                    ' Outside strike mode only polygon QGIS files are converted here, although
                    ' already converted polyline files are still listed below.
                    If tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" Then
                        tmpDS.WriteXml(tmpFold & "\" & tmpNM.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                        IO.File.Delete(print)
                        oXML = Nothing
                        cboXML.Items.Add(tmpNM.Replace(".qgis.xml", ".shp.gse.xml"))
                    End If
                End If

            Else
                Dim tmpDS As New DataSet
                tmpDS.ReadXml(print, XmlReadMode.ReadSchema)
                ' Strike mode lists polylines only. The other mode lists both polygons and
                ' polylines, and butGetFeatures_Click later branches on that type.
                If chkStrikeLine.Checked = True Then
                    If tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then
                        cboXML.Items.Add(tmpNM)
                    End If
                Else
                    If tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" Or tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then
                        cboXML.Items.Add(tmpNM)
                    End If
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Points the output folder at the project's planes subfolder and preselects the default
    ''' projection entry, so a run can start without opening the projection list.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim tmpPth As String = g_rootProjects & "\" & g_Project & "\planes"
        txtFolder.Text = tmpPth

        ' This entry is the only item until cboProj4_DropDown reloads the list from the
        ' preferences file.
        cboProj4.Items.Add(g_KYSZProj4)
        cboProj4.SelectedIndex = 0

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Strike mode skips the file-based paths entirely. Otherwise a polyline file gives one LAZ per
    ''' row in a subfolder named after the file, grid and elevation, and any other type goes to
    ''' CreatePlane.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click

        If chkStrikeLine.Checked = True Then
            CreatePlaneFromStrike()
            Exit Sub
        End If

        ' Entries are read as "label|proj4" and the text after the first "|" is used. An entry
        ' with no "|", such as the placeholder line, leaves the points unprojected.
        Dim tmpProj4Str As String() = cboProj4.Text.Split("|")
        Dim tmpProj4 As String = If(tmpProj4Str.Length > 1, tmpProj4Str(1), "")

        ' With no file chosen, nothing is created.
        If cboXML.Text = "" Then Exit Sub

        Dim tmpFile As String = ""

        Dim tmpDS As DataSet

        Dim zArray As String() = cboXML.Text.Split(".")

        ' Builds the run name from the text before the first dot of the file name, plus the grid
        ' and elevation with dots turned into underscores. "roads.shp.gse.xml" with grid "0.5" and
        ' elevation "10" gives "roads_0_5_10".
        tmpFile = zArray(0) & "_" & txtGrid.Text.Replace(".", "_") & "_" & TextBox1.Text.Replace(".", "_")

        ' The subfolder is created and cleared before any line is processed, so the later merge
        ' picks up only the LAZ files this run writes.
        CreateFolder(txtFolder.Text & "\" & tmpFile)
        ClearFolder(txtFolder.Text & "\" & tmpFile)

        tmpDS = New DataSet
        ' Reads the chosen file from the same project xml folder the list was built from.
        tmpDS.ReadXml(g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ' The type is read from the second table's first row, so a file is handled entirely as
        ' lines or entirely by CreatePlane.
        If tmpDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then


            Dim cnt As Integer = 0
            For Each ln As DataRow In tmpDS.Tables(0).Rows

                cnt = cnt + 1

                Dim tmpGeom As String = ""
                tmpGeom = ln("geometry")
                ' Each row's geometry string becomes its own vertex array, which is reprojected
                ' only when a proj4 string was chosen.
                Dim pnts() As PNT2D = GetPNTF(tmpGeom)
                If tmpProj4 <> "" Then pnts = NAD83PointstoProj4(pnts, tmpProj4)

                ' Rows are numbered from 1 with five digits. Row 3 of the example run is named
                ' "roads_0_5_1000003" and its output becomes "roads_0_5_1000003_line.laz".
                CreatePlaneFromLine(txtFolder.Text & "\" & tmpFile, tmpFile & Format(cnt, "00000"), pnts)

            Next

            ' Runs after every line has been written and combines all LAZ files in the subfolder
            ' into one "_merge.laz" beside them.
            MergeLAZ(txtFolder.Text & "\" & tmpFile, tmpFile & "_merge.laz")

        Else

            CreatePlane()

        End If

    End Sub

    ''' <summary>
    ''' Builds a sloped ribbon of points between the two endpoints picked in
    ''' cboXML_SelectedIndexChanged, whose PNT2D values sit in the Tag of txtp1 and txtp2. The
    ''' elevations come from txtp1z and txtp2z. The result is written in txtFolder as the file's
    ''' base name plus "_strike.laz".
    ''' </summary>
    Private Sub CreatePlaneFromStrike()

        ' The button is disabled and the label repainted through DoEvents, so the user sees the
        ' busy state during the long synchronous run.
        butGetFeatures.Enabled = False

        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        ' The Tags are set only by selecting a file in strike mode; the text boxes alone do not
        ' supply the coordinates.
        Dim p1 As PNT2D = txtp1.Tag
        Dim p2 As PNT2D = txtp2.Tag

        p1.Z = Val(txtp1z.Text)
        p2.Z = Val(txtp2z.Text)

        Dim tmpbase As String = ""
        Dim zArray As String() = cboXML.Text.Split(".")
        tmpbase = zArray(0)

        Dim xpnts(1) As PNT2D
        xpnts(0) = p1
        xpnts(1) = p2

        ' The two endpoints are stationed at a value of 1, and the straight-line length between
        ' them is measured for the slope below.
        Dim alnPnts As PNT2D() = StationLinebyValue(xpnts, 1)
        Dim lnDist As Double = MeasureDistance2(xpnts)

        ' Elevation is interpolated by station index over the line length, which assumes the
        ' stations are one unit apart. With p1.Z 100, p2.Z 110 and a length of 20, index 5 gets
        ' 100 + 10 × 5 / 20 = 102.5. The last station is set to p2.Z exactly, so the ribbon ends
        ' at the picked height even when the length is not a whole number.
        Dim deltaZ As Double = p2.Z - p1.Z
        Dim deltacnt As Double = 0
        Dim lncnt As Integer = 0
        For lncnt = 0 To alnPnts.Length - 1
            Dim tmppnt As PNT2D = alnPnts(lncnt)
            If lncnt = alnPnts.Length - 1 Then
                tmppnt.Z = p2.Z
            Else
                tmppnt.Z = p1.Z + (deltaZ * deltacnt) / lnDist
            End If
            alnPnts(lncnt) = tmppnt
            deltacnt = deltacnt + 1
        Next

        Dim oGeom As New cGeometry()
        Dim tmpFolder As String = txtFolder.Text

        DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
        DeleteFile2(tmpFolder & "\" & "xyzta_1.txt" & ".laz")

        CreateFolder(tmpFolder)
        ' Every output line is x,y,z,R,G,B, matching the xyzRGB parse order passed to las2las
        ' below.
        Dim sw As IO.TextWriter = New IO.StreamWriter(tmpFolder & "\" & "xyzta_1.txt")

        Dim i As Double
        Dim totrecs As Integer = 0

        Dim tmpZ As Double = Val(TextBox1.Text)

        ' Half the width is used as the offset on each side, and a zero or empty width falls back
        ' to 1. A width of 6 gives offsets of 1, 2 and 3 on each side.
        Dim mywidth As Double = Val(txtwidth.Text) / 2
        If mywidth = 0 Then mywidth = 1

        Dim fac As Double = 1
        ' A negative height makes the wall loops count downward with a step of -1, and a zero
        ' height writes no walls.
        Dim myhtInct As Double = Val(TextBox2.Text)
        If myhtInct < 0 Then fac = -1 * fac
        Dim totht As Double = myhtInct

        totrecs = 0

        For Each pnt In alnPnts

            ' The written offset coordinates are read from sPnt after each computation. After an
            ' offset loop it is left at the outermost offset, which is where the following wall
            ' column is drawn.
            Dim sPnt As PNT2D

            totrecs = totrecs + 1

            ' The station itself is written in brown at its interpolated height.
            Dim tmpstr() As String = {pnt.X.ToString, ",", pnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Brown.R.ToString, ",", Drawing.Color.Brown.G.ToString, ",", Drawing.Color.Brown.B.ToString}
            Dim tmpLine As String = String.Concat(tmpstr)
            sw.WriteLine(tmpLine)

            ' Every station but the last measures its offsets toward p2. The last station has no
            ' point beyond it, so it measures toward p1 with the angle signs swapped, and each
            ' side keeps its colour.
            If totrecs < alnPnts.Length Then
                For i = 1 To mywidth Step 1
                    ' Positive quarter-turn offsets are written in brown and negative ones in
                    ' green, so the two sides of the strike can be told apart.
                    oGeom.MSLinePointCompute(sPnt.X, sPnt.Y, i, 0.5 * Math.PI, pnt.X, pnt.Y, p2.X, p2.Y)
                    Dim pntstr() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Brown.R.ToString, ",", Drawing.Color.Brown.G.ToString, ",", Drawing.Color.Brown.B.ToString}
                    Dim pntLine As String = String.Concat(pntstr)
                    sw.WriteLine(pntLine)
                Next

                ' The wall is a vertical column of points from the station height to that height
                ' plus the height value, in one-unit steps, fading from white toward black. With a
                ' height of 10, each channel drops by 255 / 10 = 25.5 per step, is stored in an
                ' Integer and so rounded, and is reset to 0 whenever it leaves 0 to 255.
                If myhtInct <> 0 Then
                    Dim rrcolor As Double = Drawing.Color.White.R
                    Dim rgcolor As Double = Drawing.Color.White.B
                    Dim rbcolor As Double = Drawing.Color.White.G
                    Dim rastep As Double = 0
                    Dim rgstep As Double = 0
                    Dim rbstep As Double = 0
                    Dim tmpr As Double = Math.Abs(rrcolor / totht)
                    Dim tmpg As Double = Math.Abs(rgcolor / totht)
                    Dim tmpb As Double = Math.Abs(rbcolor / totht)
                    Dim tmprg As Integer = CInt(rbcolor)
                    Dim tmprb As Integer = CInt(rgcolor)
                    Dim tmpra As Integer = CInt(rrcolor)

                    ' xht steps from pnt.Z to pnt.Z + totht, so a height of 10 gives 11 rows in
                    ' each column.
                    For xht = pnt.Z To pnt.Z + totht Step fac
                        tmprg = tmprg - tmpb
                        tmprb = tmprb - tmpg
                        tmpra = tmpra - tmpr
                        If tmpra < 0 Or tmpra > 255 Then tmpra = 0
                        If tmprg < 0 Or tmprg > 255 Then tmprg = 0
                        If tmprb < 0 Or tmprb > 255 Then tmprb = 0
                        Dim pntstra() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", xht.ToString, ",", tmpra.ToString, ",", tmprg.ToString, ",", tmprb.ToString}
                        Dim pntLinea As String = String.Concat(pntstra)
                        sw.WriteLine(pntLinea)
                    Next
                End If

                For i = 1 To mywidth Step 1
                    oGeom.MSLinePointCompute(sPnt.X, sPnt.Y, i, -0.5 * Math.PI, pnt.X, pnt.Y, p2.X, p2.Y)
                    Dim pntstr() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Green.R.ToString, ",", Drawing.Color.Green.G.ToString, ",", Drawing.Color.Green.B.ToString}
                    Dim pntLine As String = String.Concat(pntstr)
                    sw.WriteLine(pntLine)
                Next

                ' The same wall is drawn at the outermost green-side offset.
                If myhtInct <> 0 Then
                    Dim rrgcolor As Double = Drawing.Color.White.R
                    Dim rggcolor As Double = Drawing.Color.White.B
                    Dim rbgcolor As Double = Drawing.Color.White.G
                    Dim rastepg As Double = 0
                    Dim rgstepg As Double = 0
                    Dim rbstepg As Double = 0
                    Dim tmprg As Double = Math.Abs(rrgcolor / totht)
                    Dim tmpgg As Double = Math.Abs(rggcolor / totht)
                    Dim tmpbg As Double = Math.Abs(rbgcolor / totht)
                    Dim tmpgrg As Integer = CInt(rbgcolor)
                    Dim tmpgrb As Integer = CInt(rggcolor)
                    Dim tmpgra As Integer = CInt(rrgcolor)

                    For xht = pnt.Z To pnt.Z + totht Step fac
                        tmpgrg = tmpgrg - tmpbg
                        tmpgrb = tmpgrb - tmpgg
                        tmpgra = tmpgra - tmprg
                        If tmpgra < 0 Or tmpgra > 255 Then tmpgra = 0
                        If tmpgrg < 0 Or tmpgrg > 255 Then tmpgrg = 0
                        If tmpgrb < 0 Or tmpgrb > 255 Then tmpgrb = 0
                        Dim pntstra() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", xht.ToString, ",", tmpgra.ToString, ",", tmpgrg.ToString, ",", tmpgrb.ToString}
                        Dim pntLinea As String = String.Concat(pntstra)
                        sw.WriteLine(pntLinea)
                    Next
                End If

            Else
                ' These are the last station's offsets toward p1, with the same colours and wall
                ' rules as the other stations.
                For i = 1 To mywidth Step 1
                    oGeom.MSLinePointCompute(sPnt.X, sPnt.Y, i, -0.5 * Math.PI, pnt.X, pnt.Y, p1.X, p1.Y)
                    Dim pntstr() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Brown.R.ToString, ",", Drawing.Color.Brown.G.ToString, ",", Drawing.Color.Brown.B.ToString}
                    Dim pntLine As String = String.Concat(pntstr)
                    sw.WriteLine(pntLine)
                Next

                If myhtInct <> 0 Then
                    Dim rrlcolor As Double = Drawing.Color.White.R
                    Dim rblcolor As Double = Drawing.Color.White.B
                    Dim rglcolor As Double = Drawing.Color.White.G
                    Dim rastepl As Double = 0
                    Dim rgstepl As Double = 0
                    Dim rbstepl As Double = 0
                    Dim tmprl As Double = Math.Abs(rrlcolor / totht)
                    Dim tmpgl As Double = Math.Abs(rblcolor / totht)
                    Dim tmpbl As Double = Math.Abs(rglcolor / totht)
                    Dim tmplrg As Integer = CInt(rglcolor)
                    Dim tmplrb As Integer = CInt(rblcolor)
                    Dim tmplrl As Integer = CInt(rrlcolor)

                    For xht = pnt.Z To pnt.Z + totht Step fac
                        tmplrg = tmplrg - tmpbl
                        tmplrb = tmplrb - tmpgl
                        tmplrl = tmplrl - tmprl
                        If tmplrl < 0 Or tmplrl > 255 Then tmplrl = 0
                        If tmplrg < 0 Or tmplrg > 255 Then tmplrg = 0
                        If tmplrb < 0 Or tmplrb > 255 Then tmplrb = 0
                        Dim pntstrl() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", xht.ToString, ",", tmplrl.ToString, ",", tmplrg.ToString, ",", tmplrb.ToString}
                        Dim pntLinel As String = String.Concat(pntstrl)
                        sw.WriteLine(pntLinel)
                    Next
                End If

                For i = 1 To mywidth Step 1
                    oGeom.MSLinePointCompute(sPnt.X, sPnt.Y, i, 0.5 * Math.PI, pnt.X, pnt.Y, p1.X, p1.Y)
                    Dim pntstr() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Green.R.ToString, ",", Drawing.Color.Green.G.ToString, ",", Drawing.Color.Green.B.ToString}
                    Dim pntLine As String = String.Concat(pntstr)
                    sw.WriteLine(pntLine)
                Next

                If myhtInct <> 0 Then
                    Dim rrclcolor As Double = Drawing.Color.White.R
                    Dim rbclcolor As Double = Drawing.Color.White.B
                    Dim rgclcolor As Double = Drawing.Color.White.G
                    Dim rastepg As Double = 0
                    Dim rgstepg As Double = 0
                    Dim rbstepg As Double = 0
                    Dim tmprcl As Double = Math.Abs(rrclcolor / totht)
                    Dim tmpbcl As Double = Math.Abs(rbclcolor / totht)
                    Dim tmpgcl As Double = Math.Abs(rgclcolor / totht)
                    Dim tmpgrb As Integer = CInt(rbclcolor)
                    Dim tmpgrg As Integer = CInt(rgclcolor)
                    Dim tmpgra As Integer = CInt(rrclcolor)

                    For xht = pnt.Z To pnt.Z + totht Step fac
                        tmpgrb = tmpgrb - tmpbcl
                        tmpgrg = tmpgrg - tmpgcl
                        tmpgra = tmpgra - tmprcl
                        If tmpgra < 0 Or tmpgra > 255 Then tmpgra = 0
                        If tmpgrb < 0 Or tmpgrb > 255 Then tmpgrb = 0
                        If tmpgrg < 0 Or tmpgrg > 255 Then tmpgrg = 0
                        Dim pntstrcl() As String = {sPnt.X.ToString, ",", sPnt.Y.ToString, ",", xht.ToString, ",", tmpgra.ToString, ",", tmpgrg.ToString, ",", tmpgrb.ToString}
                        Dim pntLinecl As String = String.Concat(pntstrcl)
                        sw.WriteLine(pntLinecl)
                    Next
                End If

            End If

        Next

        ' The writer is closed before las2las reads the text, because the file must be complete
        ' and released first.
        sw.Close()
        sw = Nothing
        GC.Collect()

        ' An earlier output with the same name is removed, so a failed conversion cannot leave an
        ' older result looking current.
        DeleteFile2(tmpFolder & "\" & tmpbase & "_strike.laz")

        Try

            ' A text file with fewer than two lines is deleted instead of converted.
            Dim sArray() As String = IO.File.ReadAllLines(tmpFolder & "\" & "xyzta_1.txt")


            'Convert TXT to LAZ
            If sArray.Length < 2 Then
                DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
            Else
                ' las2las is expected in the potree folder next to the executable, and the run
                ' blocks until it exits.
                Dim las2lasFile As String = Application.StartupPath & "\potree\las2las.exe"
                Dim p As New Process()
                p.StartInfo.FileName = las2lasFile
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.StartInfo.Arguments = "-i """ & tmpFolder & "\xyzta_1.txt"" -iparse xyzRGB -o """ & tmpFolder & "\" & tmpbase & "_strike.laz" & """"
                p.Start()
                p.WaitForExit()

                p.Dispose()
                p = Nothing

            End If

        Catch ex As Exception
            ' Errors from reading or conversion are shown but do not stop the cleanup below, which
            ' deletes the text file and restores the button and cursor.
            g_Form.ShowMessage(ex.Message, False)
        End Try

        GC.Collect()
        DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")

        Dim dtDone As Date = Date.Now
        Dim sDone As String = dtDone.ToString

        butGetFeatures.Enabled = True

        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black


    End Sub

    ''' <summary>
    ''' Writes one polyline as points at the elevation in TextBox1, stationed at the grid spacing,
    ''' with a vertical coloured column at every station when a height is set. The result is
    ''' converted to argNM plus "_line.laz" in argFolder. butGetFeatures_Click calls it once per row
    ''' and then merges the folder.
    ''' </summary>
    Private Sub CreatePlaneFromLine(ByVal argFolder As String, ByVal argNM As String, ByVal argPnts() As PNT2D)

        butGetFeatures.Enabled = False

        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        Dim tmpbase As String = argNM
        Dim xpnts() As PNT2D = argPnts
        ' Stations are spaced by the grid value, so a smaller grid gives more columns.
        Dim alnPnts As PNT2D() = StationLinebyValue(xpnts, CDbl(Val(txtGrid.Text)))
        Dim lnDist As Double = MeasureDistance2(xpnts)


        Dim deltaZ As Double = 0
        Dim deltacnt As Double = 0
        Dim lncnt As Integer = 0
        ' Every station is flattened to the same elevation. CDbl raises an error on empty or
        ' non-numeric text, unlike the Val calls elsewhere.
        For lncnt = 0 To alnPnts.Length - 1
            Dim tmppnt As PNT2D = alnPnts(lncnt)
            tmppnt.Z = CDbl(TextBox1.Text)
            alnPnts(lncnt) = tmppnt
        Next

        Dim oGeom As New cGeometry()
        Dim tmpFolder As String = argFolder

        DeleteFile2(tmpFolder & "\xyzta_1.txt")
        DeleteFile2(tmpFolder & "\xyzta_1.txt" & ".laz")

        CreateFolder(tmpFolder)
        Dim sw As IO.TextWriter = New IO.StreamWriter(tmpFolder & "\" & "xyzta_1.txt")

        Dim i As Double
        Dim totrecs As Integer = 0

        Dim tmpZ As Double = Val(TextBox1.Text)

        Dim mywidth As Double = Val(txtwidth.Text) / 2
        If mywidth = 0 Then mywidth = 1

        ' The column step is the grid value, negated when the height is negative so the loop
        ' counts downward. Grid 0.5, height 2 and elevation 10 give rows at 10, 10.5, 11, 11.5 and
        ' 12.
        Dim step2 As Double = Val(txtGrid.Text)
        Dim myhtInct As Double = Val(TextBox2.Text)
        If myhtInct < 0 Then step2 = -1 * step2
        Dim totht As Double = myhtInct

        totrecs = 0

        For Each pnt In alnPnts

            totrecs = totrecs + 1

            Dim tmpstr() As String = {pnt.X.ToString, ",", pnt.Y.ToString, ",", pnt.Z, ",", Drawing.Color.Brown.R.ToString, ",", Drawing.Color.Brown.G.ToString, ",", Drawing.Color.Brown.B.ToString}
            Dim tmpLine As String = String.Concat(tmpstr)
            sw.WriteLine(tmpLine)


            ' Unlike the strike ribbon there are no side offsets here, so every station, the last
            ' included, gets the same column at its own position.
            If totrecs < alnPnts.Length Then
                If myhtInct <> 0 Then
                    Dim rrcolor As Double = Drawing.Color.White.R
                    Dim rgcolor As Double = Drawing.Color.White.B
                    Dim rbcolor As Double = Drawing.Color.White.G
                    Dim rastep As Double = 0
                    Dim rgstep As Double = 0
                    Dim rbstep As Double = 0
                    ' The colour drop per row is 255 divided by the height, not by the number of
                    ' grid steps. With a height of 2 and grid 0.5, each channel goes to 128, then
                    ' to 0, and stays clamped at 0 for the remaining rows.
                    Dim tmpr As Double = Math.Abs(rrcolor / totht)
                    Dim tmpg As Double = Math.Abs(rgcolor / totht)
                    Dim tmpb As Double = Math.Abs(rbcolor / totht)
                    Dim tmprg As Integer = CInt(rbcolor)
                    Dim tmprb As Integer = CInt(rgcolor)
                    Dim tmpra As Integer = CInt(rrcolor)

                    For xht = tmpZ To tmpZ + totht Step step2
                        tmprg = tmprg - tmpb
                        tmprb = tmprb - tmpg
                        tmpra = tmpra - tmpr
                        If tmpra < 0 Or tmpra > 255 Then tmpra = 0
                        If tmprg < 0 Or tmprg > 255 Then tmprg = 0
                        If tmprb < 0 Or tmprb > 255 Then tmprb = 0
                        Dim pntstra() As String = {pnt.X.ToString, ",", pnt.Y.ToString, ",", xht.ToString, ",", tmpra.ToString, ",", tmprg.ToString, ",", tmprb.ToString}
                        Dim pntLinea As String = String.Concat(pntstra)
                        sw.WriteLine(pntLinea)
                    Next

                End If
            Else
                If myhtInct <> 0 Then
                    Dim rrcolor As Double = Drawing.Color.White.R
                    Dim rgcolor As Double = Drawing.Color.White.B
                    Dim rbcolor As Double = Drawing.Color.White.G
                    Dim rastep As Double = 0
                    Dim rgstep As Double = 0
                    Dim rbstep As Double = 0
                    Dim tmpr As Double = Math.Abs(rrcolor / totht)
                    Dim tmpg As Double = Math.Abs(rgcolor / totht)
                    Dim tmpb As Double = Math.Abs(rbcolor / totht)
                    Dim tmprg As Integer = CInt(rbcolor)
                    Dim tmprb As Integer = CInt(rgcolor)
                    Dim tmpra As Integer = CInt(rrcolor)

                    For xht = tmpZ To tmpZ + totht Step step2
                        tmprg = tmprg - tmpb
                        tmprb = tmprb - tmpg
                        tmpra = tmpra - tmpr
                        If tmpra < 0 Or tmpra > 255 Then tmpra = 0
                        If tmprg < 0 Or tmprg > 255 Then tmprg = 0
                        If tmprb < 0 Or tmprb > 255 Then tmprb = 0
                        Dim pntstra() As String = {pnt.X.ToString, ",", pnt.Y.ToString, ",", xht.ToString, ",", tmpra.ToString, ",", tmprg.ToString, ",", tmprb.ToString}
                        Dim pntLinea As String = String.Concat(pntstra)
                        sw.WriteLine(pntLinea)
                    Next
                End If
            End If
        Next

        sw.Close()
        sw = Nothing
        GC.Collect()

        ' The previous output of the same name is removed before converting.
        DeleteFile2(tmpFolder & "\" & tmpbase & "_line.laz")

        Try

            ' Failures in this conversion are ignored silently, unlike the strike path, which
            ' shows a message.
            Dim sArray() As String = IO.File.ReadAllLines(tmpFolder & "\" & "xyzta_1.txt")


            'Convert TXT to LAZ
            If sArray.Length < 2 Then
                DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
            Else
                Dim las2lasFile As String = Application.StartupPath & "\potree\las2las.exe"
                Dim p As New Process()
                p.StartInfo.FileName = las2lasFile
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.StartInfo.Arguments = "-i """ & tmpFolder & "\xyzta_1.txt"" -iparse xyzRGB -o """ & tmpFolder & "\" & tmpbase & "_line.laz" & """"
                p.Start()
                p.WaitForExit()

                p.Dispose()
                p = Nothing

            End If

        Catch ex As Exception

        End Try

        GC.Collect()
        DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")

        Dim dtDone As Date = Date.Now
        Dim sDone As String = dtDone.ToString

        butGetFeatures.Enabled = True

        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Fills the pdal_laz_ply_greedy pipeline template with the input LAZ, a PLY of the same name
    ''' in the same folder, and a fixed multiplier of 2 and radius of 10. It then runs PDAL from the
    ''' QGIS install and waits for it to exit.
    ''' </summary>
    Private Sub MakePLY(ByVal argLAZ As String)

        Dim pdalEXE As String = g_QGISpath & "\bin\pdal.exe"
        Dim pdalJSON As String = My.Resources.pdal_laz_ply_greedy

        Dim p As New Process

        Dim plyNM As String
        Dim tmpNM As String
        Dim tmpPth As String

        GetFileName(argLAZ, tmpNM, tmpPth)

        ' The name is lower-cased first, so "scan.LAZ" gives "scan.ply".
        plyNM = tmpNM.ToLower.Replace(".laz", ".ply")
        pdalJSON = pdalJSON.Replace("<MULTIPLIER>", 2)
        pdalJSON = pdalJSON.Replace("<RADIUS>", 10)
        pdalJSON = pdalJSON.Replace("<LAS>", argLAZ)
        ' tmpPth is joined to the name directly, so the folder from GetFileName is used with its
        ' trailing separator.
        pdalJSON = pdalJSON.Replace("<OUT>", tmpPth & plyNM)
        pdalJSON = pdalJSON.Replace("<FACES>", "true")
        pdalJSON = pdalJSON.Replace("<PLY>", tmpPth & plyNM)

        ' Every backslash becomes a forward slash, so the Windows paths do not act as JSON escape
        ' characters in the pipeline file.
        pdalJSON = pdalJSON.Replace("\", "/")

        ' The pipeline file sits beside the input and is deleted after PDAL exits.
        IO.File.WriteAllText(tmpPth & "pipeline.json", pdalJSON)

        p.StartInfo.FileName = pdalEXE
        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p.StartInfo.Arguments = "pipeline """ & tmpPth & "pipeline.json"""
        p.Start()
        p.WaitForExit()
        GC.Collect()
        DeleteFile2(tmpPth & "pipeline.json")

    End Sub

    ''' <summary>
    ''' Asks the command-line tool at g_CCexe to open argBIN and save its meshes as PLY, with
    ''' automatic global shift and no timestamp in the names. Any launch error is swallowed.
    ''' </summary>
    Private Sub ConvertBINtoPLY(ByVal argBIN As String)

        Dim ccEXE As String = g_CCexe


        Try

            Dim p As New ProcessStartInfo
            p.FileName = ccEXE

            Dim xp As New Diagnostics.Process

            p.Arguments = "-M_EXPORT_FMT PLY -O -GLOBAL_SHIFT AUTO """ & argBIN & """ -NO_TIMESTAMP -SAVE_MESHES"

            Diagnostics.Process.Start(p)

            xp.WaitForExit()

            p = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same tool silently on a LAZ file to build a best-fit Delaunay mesh, with edges
    ''' limited to 5, and save it as PLY. Launch errors are swallowed.
    ''' </summary>
    Private Sub DelauneyProcess(ByVal argLAZ As String)

        Dim ccEXE As String = g_CCexe


        Try

            Dim p As New ProcessStartInfo
            p.FileName = ccEXE
            p.Arguments = "-SILENT -M_EXPORT_FMT PLY -O -GLOBAL_SHIFT AUTO """ & argLAZ & """  -NO_TIMESTAMP -SAVE_MESHES " & " -DELAUNAY -BEST_FIT -MAX_EDGE_LENGTH 5 "

            Dim xp As New Diagnostics.Process

            Diagnostics.Process.Start(p)

            xp.WaitForExit()

            p = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Merges every LAZ file directly inside argFolder into argMergeNM in the same folder, through
    ''' the pdal_merge_las template. With no LAZ files it does nothing.
    ''' </summary>
    Private Sub MergeLAZ(ByVal argFolder As String, ByVal argMergeNM As String)

        Dim pdalEXE As String = g_QGISpath & "\bin\pdal.exe"
        Dim pdalJSON As String = My.Resources.pdal_merge_las

        Dim p As New Process

        Dim tmpNM As String
        Dim tmpPth As String

        GetFileName(argFolder, tmpNM, tmpPth)

        Dim newDir As String = tmpPth.TrimEnd("\")
        GetFileName(newDir, tmpNM, tmpPth)

        Dim mergeNM As String = argMergeNM

        Dim outlaz As String() = IO.Directory.GetFiles(argFolder, "*.laz")
        If outlaz.Length > 0 Then

            Dim tmpLasses As String = ""
            ' Each path is wrapped in quotes and followed by a comma, forming the input list
            ' placed at <LAS>.
            For Each las In outlaz
                GetFileName(las, tmpNM, tmpPth)
                tmpLasses = tmpLasses & """" & las & ""","
            Next

            pdalJSON = pdalJSON.Replace("<LAS>", tmpLasses)
            pdalJSON = pdalJSON.Replace("<OUT>", argFolder & "\" & mergeNM)

            ' Forward slashes keep the paths valid inside the JSON.
            pdalJSON = pdalJSON.Replace("\", "/")

            IO.File.WriteAllText(argFolder & "\pipeline.json", pdalJSON)

            p.StartInfo.FileName = pdalEXE
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = "pipeline """ & argFolder & "\pipeline.json"""
            p.Start()
            p.WaitForExit()
            GC.Collect()
            DeleteFile2(argFolder & "\pipeline.json")

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the preferences file each time it opens. Lines are expected as
    ''' "label|proj4", and blank lines are skipped. The selection is reset to the placeholder, so
    ''' opening the list clears any earlier choice until the user picks again.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As EventArgs) Handles cboProj4.DropDown

        Dim proj4File As String = g_rootData & "\common\preferences\proj4_defaults.txt"

        cboProj4.Items.Clear()
        cboProj4.Items.Add("Set projection only if needed... does not reproject")
        If IO.File.Exists(proj4File) = True Then
            Dim lnArray As String() = IO.File.ReadAllLines(proj4File)
            For Each zln In lnArray
                If zln.Trim = "" Then Continue For
                cboProj4.Items.Add(zln)
            Next

        End If

        cboProj4.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' For each feature row in the chosen file, writes a brown grid plane at the row's elevation
    ''' around the box read from its geometry, and adds coloured vertical walls along a polygon's
    ''' boundary. It converts that cloud to LAZ, clips it with the polygon through a PDAL pipeline,
    ''' and keeps the clipped result as its own LAZ. The working files xyzta_1.txt and
    ''' xyzta_1.txt.laz in txtFolder are reused for every row.
    ''' </summary>
    Private Sub CreatePlane()

        butGetFeatures.Enabled = False

        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        Dim tmpProj4Str As String() = cboProj4.Text.Split("|")
        Dim tmpProj4 As String = If(tmpProj4Str.Length > 1, tmpProj4Str(1), "")

        If cboXML.Text = "" Then Exit Sub

        Dim tmpFile As String = ""

        Dim tmpDS As DataSet

        ' zArray(0), the text before the first dot, names the clipped outputs below.
        Dim zArray As String() = cboXML.Text.Split(".")

        tmpFile = zArray(0) & "_" & txtGrid.Text.Replace(".", "_") & "_" & TextBox1.Text.Replace(".", "_")

        tmpDS = Nothing

        Dim tmeStart As Date = Date.Now
        Dim sStart As String = tmeStart.ToString

        Dim ptnm As String
        Dim pdec As String
        Dim pdalJSON As String = ""

        ' This is filled only by the polygon case below, and the walls are drawn along these
        ' boundary points.
        Dim tIPld() As PNT2D 'index points polyline

        tmpDS = New DataSet
        tmpDS.ReadXml(g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        Dim cnt As Integer = 0
        For Each ln As DataRow In tmpDS.Tables(0).Rows

            cnt = cnt + 1

            Dim geomStr As String = ""
            geomStr = tmpDS.Tables(1).Rows(0)("geometry")

            Dim tmpGeom() As PNT2D = GetPNTF(geomStr)
            If tmpProj4 <> "" Then tmpGeom = NAD83PointstoProj4(tmpGeom, tmpProj4)

            ' The box takes X from points 0 and 2 and Y from points 0 and 1, so the geometry needs
            ' at least three points.
            Dim polystr As String = "([" & tmpGeom(0).X & "," & tmpGeom(2).X & "],[" & tmpGeom(0).Y & "," & tmpGeom(1).Y & "])"
            Dim x1 As Double = tmpGeom(0).X
            Dim y1 As Double = tmpGeom(0).Y
            Dim x2 As Double = tmpGeom(2).X
            Dim y2 As Double = tmpGeom(1).Y

            Dim tmpFolder As String = txtFolder.Text

            ' Leftovers from the previous row are removed before this row's text file is written.
            DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
            DeleteFile2(tmpFolder & "\" & "xyzta_1.txt" & ".laz")

            CreateFolder(tmpFolder)

            Dim sw As IO.TextWriter = New IO.StreamWriter(tmpFolder & "\" & "xyzta_1.txt")

            'Create Plane TXT

            Dim zElev As Double = Val(TextBox1.Text)
            ' A column chosen in cboElev overrides TextBox1 for each row, so each feature can sit
            ' at its own height.
            If cboElev.Text <> "" Then zElev = Val(ln(cboElev.Text).ToString)

            ' The plane reaches one grid cell past the box on every side. A 0 to 10 box with grid
            ' 5 gives X and Y at -5, 0, 5, 10 and 15, which is 25 points. The step is the grid
            ' value, and an empty or zero grid writes no plane points.
            If Val(txtGrid.Text) <> 0 Then
            For x = x1 - Val(txtGrid.Text) To x2 + Val(txtGrid.Text) Step Val(txtGrid.Text)

                For y = y1 - Val(txtGrid.Text) To y2 + Val(txtGrid.Text) Step Val(txtGrid.Text)
                    Dim pntstr() As String = {x.ToString, ",", y.ToString, ",", zElev, ",", Drawing.Color.Brown.R.ToString, ",", Drawing.Color.Brown.G.ToString, ",", Drawing.Color.Brown.B.ToString}
                    Dim pntLine As String = String.Concat(pntstr)
                    sw.WriteLine(pntLine)
                Next

            Next
            End If

            'End Plane TXT

            'Add Cross Section

            Dim dimge As String = "MULTIPOLYGON ("

            Dim cntGeom As String = ""
            Dim oClip As New clsToByteArray

            ' Only polygons fill tIPld. Points and polylines still build cntGeom for the clip
            ' polygon text.
            With ln
                Dim tmpGeomFld = .Item("geometrytype").ToString.ToLower

                Select Case tmpGeomFld

                    Case "point"
                        cntGeom = "point (" & Convert.ToString(.Item("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(.Item("y1"), Globalization.CultureInfo.InvariantCulture) & ")"

                    Case "polyline"
                        cntGeom = .Item("geometry")
                        Dim tmpPNTF() As PNT2D

                        tmpPNTF = GetPNTF(cntGeom)
                        cntGeom = GetGeomList("polyline", tmpPNTF)

                    Case "polygon"

                        cntGeom = .Item("geometry")
                        Dim tmpPNTF() As PNT2D

                        tmpPNTF = GetPNTF(cntGeom)
                        ' Polygon vertices are reprojected with the same proj4 string as the box,
                        ' so the walls and the clip polygon line up with the plane.
                        If tmpProj4 <> "" Then tmpPNTF = NAD83PointstoProj4(tmpPNTF, tmpProj4)
                        cntGeom = GetGeomList("polygon", tmpPNTF)

                        ' The boundary is stationed every 0.1 units, which sets the spacing of the
                        ' wall columns.
                        tIPld = StationLinebyValue(tmpPNTF, 0.1)


                End Select


            End With

            ' The text is lower-cased so the leading "polygon " matches, and that prefix is
            ' dropped before wrapping the rest in MULTIPOLYGON. A text such as "polygon ((0 0, 1
            ' 0, 1 1, 0 0))" becomes "MULTIPOLYGON (((0 0, 1 0, 1 1, 0 0)))".
            Dim geomStr2 As String = cntGeom.ToLower.Replace("polygon ", "")

            dimge = dimge & geomStr2 & ","
            dimge = dimge.TrimEnd(",")

            Dim polyGeom As String = dimge & ")"

            ' A column chosen in cboHT overrides TextBox2 for each row, and a depth of zero writes
            ' no walls.
            Dim depth As Double = Val(TextBox2.Text)
            If cboHT.Text <> "" Then depth = Val(ln(cboHT.Text).ToString)

            If depth <> 0 Then

                Dim cght As Double = depth
                Dim fac As Double = 1
                If depth < 0 Then fac = -1 * fac


                Dim rrcolor As Double = Drawing.Color.White.R
                Dim rgcolor As Double = Drawing.Color.White.B
                Dim rbcolor As Double = Drawing.Color.White.G
                Dim rastep As Double = 0
                Dim rgstep As Double = 0
                Dim rbstep As Double = 0
                ' The colour fades per one-unit height step. A depth of -4 steps down from zElev
                ' to zElev - 4 in five rows, and each channel drops by 255 / 4 = 63.75 per row
                ' before rounding.
                Dim tmpr As Double = Math.Abs(rrcolor / cght)
                Dim tmpg As Double = Math.Abs(rgcolor / cght)
                Dim tmpb As Double = Math.Abs(rbcolor / cght)
                Dim tmprg As Integer = CInt(rbcolor)
                Dim tmprb As Integer = CInt(rgcolor)
                Dim tmpra As Integer = CInt(rrcolor)

                ' Each height row is written around the whole boundary before the next row begins.
                For xht = zElev To zElev + cght Step fac
                    tmprg = tmprg - tmpb
                    tmprb = tmprb - tmpg
                    tmpra = tmpra - tmpr
                    If tmpra < 0 Or tmpra > 255 Then tmpra = 0
                    If tmprg < 0 Or tmprg > 255 Then tmprg = 0
                    If tmprb < 0 Or tmprb > 255 Then tmprb = 0

                    For Each ztp As PNT2D In tIPld
                        Dim pntstra() As String = {ztp.X.ToString, ",", ztp.Y.ToString, ",", xht.ToString, ",", tmpra.ToString, ",", tmprg.ToString, ",", tmprb.ToString}
                        Dim pntLinea As String = String.Concat(pntstra)
                        sw.WriteLine(pntLinea)
                    Next

                Next

            End If



            'END Add Cross Section

            sw.Close()
            sw = Nothing
            GC.Collect()

            Try

                ' A row whose text has fewer than two lines is not converted. An error shows a
                ' message and moves to the next row without extraction.
                Dim sArray() As String = IO.File.ReadAllLines(tmpFolder & "\" & "xyzta_1.txt")


                'Convert TXT to LAZ
                If sArray.Length < 2 Then
                    DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
                Else
                    Dim las2lasFile As String = Application.StartupPath & "\potree\las2las.exe"
                    Dim p As New Process()
                    p.StartInfo.FileName = las2lasFile
                    p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    p.StartInfo.Arguments = "-i """ & tmpFolder & "\xyzta_1.txt"" -iparse xyzRGB -o """ & tmpFolder & "\xyzta_1.txt" & ".laz" & """"
                    p.Start()
                    p.WaitForExit()

                    p.Dispose()
                    p = Nothing

                End If

            Catch ex As Exception
                g_Form.ShowMessage(ex.Message, False)
                Continue For
            End Try

            GC.Collect()

            'END Create Plane

            'Extract by Polygon


            pdalJSON = My.Resources.pdal_extract_txt.ToString

            Dim xptjson As String = ""
            Dim lazBase As String = ""
            Dim tmplaz As String = ""
            ' Extraction runs only when pdal.exe exists under g_PDALPath; otherwise the row's
            ' intermediate files are left in place.
            Dim outLAZ As String = g_PDALPath & "\pdal.exe"
            If IO.File.Exists(outLAZ) = True Then

                Dim p As New Process

                labRunning.Text = "Running..."
                labRunning.ForeColor = Color.Red
                Application.DoEvents()


                p.StartInfo.FileName = outLAZ
                tmplaz = txtFolder.Text & "\xyzta_1.txt.laz"


                ' The template loaded just above is replaced by the RGB variant, and that is the
                ' one filled in.
                pdalJSON = My.Resources.pdal_extract_txtrgb

                Dim sNM As String
                GetFileName(tmplaz, sNM, ptnm)

                lazBase = tmplaz

                ' Clip names come from the file base, the elevation and the depth with dots as
                ' underscores, plus the row number. "parcels", 10.5 and -3 at row 1 give
                ' "parcels_10_5_-3_F1_clip.txt".
                pdec = zArray(0) & "_" & zElev.ToString.Replace(".", "_") & "_" & depth.ToString.Replace(".", "_")

                ptnm = pdec & "_F" & cnt.ToString & "_clip.txt"
                DeleteFile2(txtFolder.Text & "\" & ptnm)

                ' Setting CLIPOUTSIDE to false keeps the points inside the polygon.
                pdalJSON = pdalJSON.Replace("<CLIPOUTSIDE>", "false")
                pdalJSON = pdalJSON.Replace("<LAS>", lazBase)
                pdalJSON = pdalJSON.Replace("<WKT>", polyGeom)
                pdalJSON = pdalJSON.Replace("<POLY>", dimge)
                pdalJSON = pdalJSON.Replace("<OUT>", txtFolder.Text & "\" & ptnm)

                pdalJSON = pdalJSON.Replace("\", "/")

                DeleteFile2(txtFolder.Text & "\pipeline.json")
                IO.File.WriteAllText(txtFolder.Text & "\pipeline.json", pdalJSON)

                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.StartInfo.Arguments = "pipeline """ & txtFolder.Text & "\pipeline.json"""
                p.Start()
                p.WaitForExit()


                DeleteFile2(txtFolder.Text & "\pipeline.json")


                ' The plane files are deleted after the clip, so the next row starts without them.
                DeleteFile2(tmpFolder & "\" & "xyzta_1.txt")
                DeleteFile2(tmpFolder & "\" & "xyzta_1.txt" & ".laz")

                'Convert TXT to LAZ
                Try

                    Dim sArray() As String = IO.File.ReadAllLines(txtFolder.Text & "\" & ptnm)

                    ' A clip with fewer than two lines is deleted. Otherwise it becomes ptnm plus
                    ' ".laz", and the text is removed. Errors here are ignored.
                    If sArray.Length < 2 Then
                        DeleteFile2(txtFolder.Text & "\" & ptnm)
                    Else

                        Dim las2lasFile As String = Application.StartupPath & "\potree\las2las.exe"
                        Dim pxs As New Process()
                        pxs.StartInfo.FileName = las2lasFile
                        pxs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        pxs.StartInfo.Arguments = "-i """ & txtFolder.Text & "\" & ptnm & """ -iparse xyzRGB -o """ & txtFolder.Text & "\" & ptnm & ".laz" & """"
                        pxs.Start()
                        pxs.WaitForExit()
                        pxs.Dispose()
                        pxs = Nothing

                        DeleteFile2(txtFolder.Text & "\" & ptnm)

                    End If

                Catch ex As Exception

                End Try

                GC.Collect()

            End If

            'END Extract by Polygon


        Next


        Dim tmeFinish As Date = Date.Now
        Dim sFinish As String = tmeFinish.ToString

        butGetFeatures.Enabled = True

        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Clears the point and width fields whenever a new file is chosen. In strike mode it loads the
    ''' first row's geometry, reprojects it when a proj4 string is picked, and stores the first and
    ''' last vertices as PNT2D values in the Tags that CreatePlaneFromStrike reads.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged

        txtp1.Text = ""
        txtp2.Text = ""
        txtp1z.Text = ""
        txtp2z.Text = ""
        txtwidth.Text = ""

        ' With no projection text, the fields stay empty and no points are stored.
        If cboProj4.Text = "" Then Exit Sub

        If chkStrikeLine.Checked = True Then

            Dim xmlf() As String = {g_rootProjects, "\", g_Project, "\xml\", cboXML.Text}
            Dim xmlFile As String = String.Concat(xmlf)

            Dim tmpDS As New DataSet

            tmpDS.ReadXml(xmlFile, XmlReadMode.ReadSchema)

            Dim tmpDR As DataRow

            If tmpDS.Tables(0).Rows.Count > 0 Then

                tmpDR = tmpDS.Tables(0).Rows(0)

                Dim tmpGeom As String = tmpDR("geometry")
                Dim tmpPNTF() As PNT2D = GetPNTF(tmpGeom)
                tmpGeom = GetGeomList("polyline", tmpPNTF)
                Dim tmpProj4Str As String() = cboProj4.Text.Split("|")
                If tmpProj4Str.Length > 1 Then tmpPNTF = NAD83PointstoProj4(tmpPNTF, tmpProj4Str(1))

                ' The text box shows "x,y" for the user, while the Tag carries the point used in
                ' the calculation.
                txtp1.Text = tmpPNTF(0).X.ToString & "," & tmpPNTF(0).Y.ToString
                txtp1.Tag = tmpPNTF(0)

                txtp2.Text = tmpPNTF(tmpPNTF.Length - 1).X.ToString & "," & tmpPNTF(tmpPNTF.Length - 1).Y.ToString
                txtp2.Tag = tmpPNTF(tmpPNTF.Length - 1)

            End If
        End If

    End Sub

    ''' <summary>
    ''' A new file can have different columns, so the column pickers are emptied and must be
    ''' reopened.
    ''' </summary>
    Private Sub cboXML_TextChanged(sender As Object, e As EventArgs) Handles cboXML.TextChanged

        Try

            cboElev.Items.Clear()
            cboHT.Items.Clear()
            cboElev.Text = ""
            cboHT.Text = ""

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lists the column captions of the file's first table. CreatePlane reads the row value by this
    ''' text, which works while a caption equals its column name, as it does by default.
    ''' </summary>
    Private Sub cboElev_DropDown(sender As Object, e As EventArgs) Handles cboElev.DropDown

        If cboXML.Text = "" Then Exit Sub

        Dim tmppgArray() As String = {g_rootProjects, "\", g_Project, "\xml\", cboXML.Text}

        Dim xmlFile As String = String.Concat(tmppgArray)

        cboElev.Items.Clear()

        Dim tmpDS As New DataSet
        tmpDS.ReadXml(xmlFile, XmlReadMode.ReadSchema)

        For Each col In tmpDS.Tables(0).Columns
            cboElev.Items.Add(col.caption)
        Next

    End Sub

    Private Sub cboElev_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboElev.SelectedIndexChanged


    End Sub

    ''' <summary>
    ''' Builds the same list for the height column, which CreatePlane uses to set each row's wall
    ''' depth.
    ''' </summary>
    Private Sub cboHT_DropDown(sender As Object, e As EventArgs) Handles cboHT.DropDown

        If cboXML.Text = "" Then Exit Sub

        cboHT.Items.Clear()
        Dim tmppgArray() As String = {g_rootProjects, "\", g_Project, "\xml\", cboXML.Text}
        Dim xmlFile As String = String.Concat(tmppgArray)
        Dim tmpDS As New DataSet
        tmpDS.ReadXml(xmlFile, XmlReadMode.ReadSchema)


        For Each col In tmpDS.Tables(0).Columns
            cboHT.Items.Add(col.caption)
        Next

    End Sub

    Private Sub cboHT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboHT.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens the output folder through the main form.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    ''' <summary>
    ''' The file list depends on the mode, so it and the column lists are cleared and rebuilt the
    ''' next time they open.
    ''' </summary>
    Private Sub chkStrikeLine_CheckedChanged(sender As Object, e As EventArgs) Handles chkStrikeLine.CheckedChanged
        cboXML.Items.Clear()
        cboElev.Items.Clear()
        cboHT.Items.Clear()
    End Sub

    ''' <summary>
    ''' Without the professional license, the whole tool panel is disabled and a message is shown.
    ''' </summary>
    Private Sub frmPlane_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If g_3DLicense <> "professional" Then
            Panel1.Enabled = False
            g_Form.ShowMessage("Tools requires Professional Publisher license.", False)

        End If


    End Sub
End Class
