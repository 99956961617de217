' Assigns elevations to features of a layer stored as a schema-bearing XML DataSet in the
' project's xml folder, and writes the results as CSV files. Elevations come either from local
' ASCII grid DEM tiles or from a web lookup through GetKYAPEDElevation. For the local route,
' BuildDemIndex first fills m_DemIndex with each tile's bounding box, and the point and profile
' routines then scan it to pick a tile for each coordinate. The point routines take each row's
' x1/y1. The profile routines sample each line feature at twentieths of its gslength. Every run
' lists its output files in TreeView1, and each top-level node's Name holds the CSV path that
' TreeView1_AfterSelect loads for viewing.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO 'reading text files
Imports Newtonsoft
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.Services.Client.DataServiceQuery
Imports System.Data.Services.Client.DataServiceContext


Public Class frmKYPointElev
    ''' <summary>
    ''' Holds a single table with one row per .asc tile, giving header values and the computed far
    ''' corner (llx2, lly2). It is Nothing until BuildDemIndex completes. ElevFromLocalDem and
    ''' ProfileUsingLocalDems read Tables(0) directly, so the index must be built before either
    ''' runs.
    ''' </summary>
    Dim m_DemIndex As DataSet = Nothing

    ''' <summary>
    ''' Scans txtFolder\z_tools\dem for .asc tiles, records each tile's extent in a new DataSet and
    ''' binds the table to DataGridView1 for inspection.
    ''' </summary>
    Private Sub BuildDemIndex()
        ' The index is cleared first so that an exception partway through the scan leaves Nothing
        ' instead of the previous folder's index.
        m_DemIndex = Nothing
        Dim ds As DataSet = New DataSet()
        Dim tbl As DataTable = ds.Tables.Add
        tbl.Columns.Add("name")
        tbl.Columns.Add("ncols", GetType(Int32))
        tbl.Columns.Add("nrows", GetType(Int32))
        tbl.Columns.Add("nsize", GetType(Double))
        tbl.Columns.Add("llx", GetType(Double))
        tbl.Columns.Add("lly", GetType(Double))
        tbl.Columns.Add("llx2", GetType(Double))
        tbl.Columns.Add("lly2", GetType(Double))
        tbl.Columns.Add("dx", GetType(Double))
        tbl.Columns.Add("dy", GetType(Double))
        tbl.Columns.Add("dsize", GetType(Double))
        tbl.Columns.Add("file")

        Dim folder As String = txtFolder.Text & "\z_tools\dem"
        ' A missing dem folder yields an empty index rather than an exception, so later lookups
        ' simply find no tile.
        Dim arrFile() As String = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.asc"), New String() {})
        Dim fn As String
        Dim fname As String
        Dim t As String
        Dim dem As clsAsciiDEM
        Dim rw As DataRow
        For Each fn In arrFile
            GetFileName(fn, fname, t)
            rw = tbl.Rows.Add()
            rw("name") = fname
            rw("file") = fn
            dem = New clsAsciiDEM
            dem.InitializeDem(fn, True)
            With dem
                rw("llx") = .llx
                rw("lly") = .lly
                rw("nsize") = .nSize
                rw("dx") = .dx
                rw("dy") = .dy
                rw("dsize") = .dSize
                rw("ncols") = .nCols
                rw("nrows") = .nRows
                ' The far corner is the lower-left corner plus cell size times cell count. When
                ' nSize is zero, the separate dx/dy cell sizes are used instead. Example: llx
                ' 1000, dx 5, nCols 200 gives llx2 = 2000.
                If .nSize = 0 Then
                    rw("llx2") = .llx + (.dx * .nCols)
                    rw("lly2") = .lly + (.dy * .nRows)
                Else
                    rw("llx2") = .llx + (.nSize * .nCols)
                    rw("lly2") = .lly + (.nSize * .nRows)
                End If
            End With
        Next
        m_DemIndex = ds
        Me.DataGridView1.DataSource = tbl
    End Sub
    ''' <summary>
    ''' Builds the same index table as BuildDemIndex, with two differences. Directory.GetFiles
    ''' throws if the dem folder is missing. The extent always uses nSize, so a tile whose nSize is
    ''' zero gets llx2 = llx and lly2 = lly.
    ''' </summary>
    Private Sub BuildDemIndex2()
        m_DemIndex = Nothing
        Dim ds As DataSet = New DataSet()
        Dim tbl As DataTable = ds.Tables.Add
        tbl.Columns.Add("name")
        tbl.Columns.Add("ncols", GetType(Int32))
        tbl.Columns.Add("nrows", GetType(Int32))
        tbl.Columns.Add("nsize", GetType(Double))
        tbl.Columns.Add("llx", GetType(Double))
        tbl.Columns.Add("lly", GetType(Double))
        tbl.Columns.Add("llx2", GetType(Double))
        tbl.Columns.Add("lly2", GetType(Double))
        tbl.Columns.Add("dx", GetType(Double))
        tbl.Columns.Add("dy", GetType(Double))
        tbl.Columns.Add("dsize", GetType(Double))
        tbl.Columns.Add("file")

        Dim folder As String = txtFolder.Text & "\z_tools\dem"
        Dim arrFile() As String = Directory.GetFiles(folder, "*.asc")
        Dim fn As String
        Dim fname As String
        Dim t As String
        Dim dem As clsAsciiDEM
        Dim rw As DataRow
        For Each fn In arrFile
            GetFileName(fn, fname, t)
            rw = tbl.Rows.Add()
            rw("name") = fname
            rw("file") = fn
            dem = New clsAsciiDEM
            dem.InitializeDem(fn, True)
            With dem
                rw("llx") = .llx
                rw("lly") = .lly
                rw("nsize") = .nSize
                rw("dx") = .dx
                rw("dy") = .dy
                rw("dsize") = .dSize
                rw("ncols") = .nCols
                rw("nrows") = .nRows
                rw("llx2") = .llx + (.nSize * .nCols)
                rw("lly2") = .lly + (.nSize * .nRows)
            End With
        Next
        m_DemIndex = ds
        Me.DataGridView1.DataSource = tbl
    End Sub
    ''' <summary>
    ''' Lets the user pick the project root. txtFolder is the base for the xml, z_tools\dem and
    ''' output folders, and it changes only when the dialog is not cancelled.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim dlg As FolderBrowserDialog = New FolderBrowserDialog
        dlg.SelectedPath = "c:\"
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then txtFolder.Text = dlg.SelectedPath
        dlg.Dispose()
        dlg = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the layer list each time the drop-down opens. A file ending in .qgis.xml is
    ''' converted by clsQGISXML into a .shp.gse.xml DataSet and then deleted, so later openings see
    ''' only the converted copy. Only layers whose Tables(1) first row has geometrytype "point" are
    ''' listed.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As System.Object, e As System.EventArgs) Handles cboXML.DropDown
        Dim xmlFile As String
        Dim fname As String
        Dim t As String
        cboXML.Items.Clear()
        For Each xmlFile In Directory.GetFiles(txtFolder.Text & "\xml")
            GetFileName(xmlFile, fname, t)
            If xmlFile.ToLower.EndsWith(".qgis.xml") Then
                Dim q As New clsQGISXML
                Dim ds As DataSet = q.ProcessXML(xmlFile)
                fname = fname.Replace(" ", "_")
                ' Normalises the name. Spaces become underscores and the suffix is rewritten in
                ' lower case, so "My Roads.QGIS.xml" becomes "My_Roads.qgis.xml" and is saved as
                ' "My_Roads.shp.gse.xml".
                fname = fname.Substring(0, fname.Length - ".qgis.xml".Length) & ".qgis.xml"
                ' Writes the converted copy, including its schema, into the folder that
                ' GetFileName returned for the source file, so it sits beside the file being
                ' deleted.
                ds.WriteXml(t & "\" & fname.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                IO.File.Delete(xmlFile)
                q = Nothing
                ' The geometry type is compared as stored for newly converted files; already
                ' converted files are lower-cased first.
                If ds.Tables(1).Rows(0)("geometrytype") = "point" Then
                    cboXML.Items.Add(fname.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
                ds.Dispose()
                ds = Nothing
            Else
                Dim ds As New DataSet
                ds.ReadXml(xmlFile, XmlReadMode.ReadSchema)
                If ds.Tables(1).Rows(0)("geometrytype").tolower = "point" Then
                    cboXML.Items.Add(fname)
                End If
                ds.Dispose()
                ds = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads the chosen layer and offers its column captions for the name field and the offset
    ''' field. cboBegSta's first entry, "None", means no offset column. ElevFromLocalDem and
    ''' ElevFromWebServices check for the text "None", while ProfileUsingWebServices checks for
    ''' index 0.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboXML.SelectedIndexChanged
        Dim ds As DataSet = New DataSet
        ds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        cboName.Items.Clear()
        cboBegSta.Items.Clear()
        cboBegSta.Items.Add("None")
        labCnt.Text = "Cnt: " & ds.Tables(0).Rows.Count.ToString
        Dim dc As DataColumn
        For Each dc In ds.Tables(0).Columns
            cboName.Items.Add(dc.Caption)
            cboBegSta.Items.Add(dc.Caption)
        Next
        cboBegSta.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' For each line feature, builds a station/elevation profile from the local DEM tiles and
    ''' writes one CSV per feature under output_profile.
    ''' </summary>
    Private Sub ProfileUsingLocalDems()

        Me.Cursor = Cursors.WaitCursor
        TreeView1.Nodes.Clear()
        Dim tSpace As Double = 0

        Dim ds As DataSet = New DataSet

        ds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        Dim dr As DataRow
        Dim gnode As TreeNode

        For Each dr In ds.Tables(0).Rows
            gnode = TreeView1.Nodes.Add(dr(cboName.Text).ToString)
            If gnode.Text = "" Then gnode.Text = "Unknown"
            gnode.Nodes.Add("Length: " & dr("gslength"))
            ' The spacing is a twentieth of the stored length. For example, gslength 1000 gives
            ' stations every 50 units (0, 50, 100 and so on).
            tSpace = dr("gslength") / 20
            gnode.Nodes.Add("Interval: " & tSpace)

            Dim wkt As String = dr("geometry")
            Dim pnts() As PNT2D = modFeaturestoPointCloud.GetPNTF(wkt)
            ' The line is projected to Kentucky single zone or to UTM feet, so stations and tile
            ' lookups share the tiles' projected units.
            If cboElevSource.Text.ToLower = "kentucky" Then
                pnts = NAD83PointstoKYSingleZone(pnts)
            Else
                pnts = NAD83PointstoUTMFeet(pnts)
            End If

            Dim tlen As Double = MeasureDistance2(pnts)

            Dim stapnts() As PNT2D = StationLinebyValue(pnts, tSpace)
            Dim nadpnts() As PNT2D = Nothing
            If cboElevSource.Text.ToLower = "kentucky" Then
                nadpnts = modGeometry.KYSingleZonePointstoNAD83(stapnts)
            End If
            Dim lst As List(Of String) = New List(Of String)
            lst.Add("sta,elev,x,y")
            Dim cnt As Integer = 0
            Dim dist As Double = 0

            ' Every station does a linear scan of the tile index using strict inequalities. A
            ' point lying exactly on a tile edge matches no tile, and where tiles overlap the last
            ' matching row wins.
            Dim tbl As DataTable = m_DemIndex.Tables(0)
            For cnt = 0 To stapnts.Length - 1
                Dim dem As clsAsciiDEM = New clsAsciiDEM
                Dim ELEV As String = ""
                Dim row As DataRow = Nothing
                For Each r As DataRow In tbl.Rows
                    If (stapnts(cnt).X > r("llx") And stapnts(cnt).X < r("llx2")) Then
                        If (stapnts(cnt).Y > r("lly") And stapnts(cnt).Y < r("lly2")) Then
                            row = r
                        End If
                    End If
                Next
                ' A station outside every tile produces no CSV line, but dist still advances
                ' below, so the remaining stations keep their true distance along the line.
                If Not (row Is Nothing) Then
                    Dim infile As String = row("file")
                    ' The tile file is re-initialised for every station, even when consecutive
                    ' stations fall in the same tile.
                    dem.InitializeDem(infile, False)
                    ELEV = dem.GetDemValue(stapnts(cnt).X, stapnts(cnt).Y)
                    ' Val turns the returned text into a number, and unparseable text becomes 0.
                    ' Converting back to a string gives a uniform numeric format.
                    Dim dblelev As Double = Val(ELEV)
                    ELEV = dblelev.ToString
                    lst.Add(dist.ToString & "," & ELEV & "," & stapnts(cnt).X.ToString & "," & stapnts(cnt).Y.ToString)
                End If
                dist = dist + tSpace
                dem = Nothing
            Next
            Dim str As String = ""
            For Each s As String In lst
                str = str & s & ControlChars.NewLine
            Next

            ' The output folder is named from the layer file name up to its first dot, so
            ' "Roads.shp.gse.xml" writes into output_profile\Roads.
            Dim saparr() As String = cboXML.Text.Split(".")
            Dim folder As String = txtFolder.Text & "\output_profile\" & saparr(0)
            ' Errors from CreateDirectory are ignored, so any failure shows up only when
            ' WriteAllText tries to write into the folder.
            Try
                Directory.CreateDirectory(folder)
            Catch ex As Exception
            End Try

            ' The CSV is named after the feature's name-field value with spaces replaced by
            ' underscores. Two features with the same name write to the same file, and the later
            ' one overwrites the earlier.
            Dim outfile As String = dr(cboName.Text)
            outfile = outfile.Replace(" ", "_") & ".csv"
            IO.File.WriteAllText(folder & "\" & outfile, str)
            gnode.Name = folder & "\" & outfile
            GC.Collect()
        Next
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Fills the projection list from proj4_defaults.txt under g_rootData, skipping blank lines and
    ''' selecting the first entry. If the file is missing, the list stays empty.
    ''' </summary>
    Private Sub txtOutprojectiong_DropDown(sender As Object, e As System.EventArgs) Handles txtOutprojectiong.DropDown
        Dim fname As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        txtOutprojectiong.Items.Clear()
        If IO.File.Exists(fname) Then
            Dim sline() As String = IO.File.ReadAllLines(fname)
            For Each s As String In sline
                If s.Trim <> "" Then txtOutprojectiong.Items.Add(s)
            Next
        End If
        If txtOutprojectiong.Items.Count > 0 Then txtOutprojectiong.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' For point features, looks up each row's elevation in the local DEM tiles. It writes a
    ''' summary CSV, a FULL_ export of the whole table with the new _elev column, and a shapefile
    ''' built from the summary CSV.
    ''' </summary>
    Private Sub ElevFromLocalDem()
        g_Form.Cursor = Cursors.WaitCursor
        TreeView1.Nodes.Clear()

        Dim cnt As Integer = 0
        Dim ds As DataSet

        Dim tSpace As Double = 0
        Dim lst As List(Of String) = New List(Of String)
        Dim dist As Double = 0
        lst.Add("pt,x,y,z,desc,muid_g,wkt")

        ds = New DataSet
        ds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ' The _elev column lets each result be stored back in the table, so it appears in the
        ' FULL_ export. Rows without a result keep an empty value.
        If Not DataTableColumnExists(ds.Tables(0), "_elev") Then ds.Tables(0).Columns.Add("_elev", GetType(System.String))

        cnt = 0
        ' One clsAsciiDEM instance is reused, and InitializeDem reloads the matching tile file for
        ' each point.
        Dim dem As clsAsciiDEM = New clsAsciiDEM
        Dim tbl As DataTable = m_DemIndex.Tables(0)
        For Each dr As DataRow In ds.Tables(0).Rows
            cnt = cnt + 1
            Dim x As Double = dr("x1")
            Dim y As Double = dr("y1")
            ' x1/y1 are reprojected with the selected proj4 string before lookup. The tile bounds
            ' in m_DemIndex must be in that same projection, or no tile will match.
            Dim pt As PNT2D = NAD83toPROJ4(x, y, txtOutprojectiong.Text)
            Dim ELEV As String = ""
            Dim row As DataRow

            row = Nothing
            For Each r1 As DataRow In tbl.Rows
                If (pt.X > r1("llx") And pt.X < r1("llx2")) Then
                    If (pt.Y > r1("lly") And pt.Y < r1("lly2")) Then
                        row = r1
                    End If
                End If
            Next

            If Not (row Is Nothing) Then
                Dim descval As String = dr(cboName.Text).ToString
                Dim infile As String = row("file")
                dem.InitializeDem(infile, False)
                ELEV = dem.GetDemValue(pt.X, pt.Y)
                Dim dblelev As Double = Val(ELEV)
                ELEV = dblelev.ToString

                Dim pzPt As PNT2D
                pzPt.X = pt.X
                pzPt.Y = pt.Y

                pzPt.Z = Val(ELEV)
                ' An elevation of zero, including one produced by a failed parse, is treated as no
                ' data: the row is left out of the CSV and its _elev stays empty.
                If pzPt.Z <> 0 Then
                    If cboBegSta.Text <> "None" Then
                        If Not IsDBNull(dr(cboBegSta.Text)) Then
                            ' The offset column is added when RadioButton3 is checked and
                            ' subtracted otherwise. For example, DEM 512.4 with an offset of 6
                            ' gives 518.4 or 506.4.
                            If (RadioButton3.Checked) Then
                                ELEV = CStr(CDbl(ELEV) + Val(dr(cboBegSta.Text)))
                            Else
                                ELEV = CStr(CDbl(ELEV) - Val(dr(cboBegSta.Text)))
                            End If
                        End If
                    End If
                    dr("_elev") = ELEV
                    ' The CSV keeps the original x1/y1 rather than the projected point, and ends
                    ' with a "point z (x y z)" text geometry. cnt counts every input row, so the
                    ' pt numbers skip any rows that were left out.
                    lst.Add(cnt.ToString & "," & x.ToString & "," & y.ToString & "," & ELEV & "," & descval & "," & dr("muid_g").ToString & ", point z (" & x.ToString & " " & y.ToString & " " & ELEV & ")")
                End If
            End If
        Next


        Dim str As String = ""
        For Each s As String In lst
            str = str & s & ControlChars.NewLine
        Next

        Dim saparr() As String = cboXML.Text.Split(".")
        Dim folder As String = txtFolder.Text & "\z_tools\output_elev\" & saparr(0)
        Try
            Directory.CreateDirectory(folder)
        Catch ex As Exception
        End Try


        ' The CSV name is the full layer file name plus ".csv", or plus "_userht.csv" when an
        ' offset column is used. For example, "Wells.shp.gse.xml" becomes "Wells.shp.gse.xml.csv".
        Dim szGoodName As String = cboXML.Text
        If cboBegSta.Text <> "None" Then
            szGoodName = szGoodName.Replace(" ", "_") & "_userht.csv"
        Else
            szGoodName = szGoodName.Replace(" ", "_") & ".csv"
        End If

        IO.File.WriteAllText(folder & "\" & szGoodName, str)
        modFeaturestoPointCloud.ExportCSV(folder, "FULL_" & szGoodName.Replace(".csv", ""), ds.Tables(0), False, True)
        ' The shp subfolder is created and then emptied before conversion, so it holds only this
        ' run's shapefile output.
        modFeaturestoPointCloud.CreateFolder(folder & "\shp")
        modFeaturestoPointCloud.ClearFolder(folder & "\shp")
        modFeaturestoPointCloud.ProcessCSVtoSHP(folder & "\" & szGoodName, folder & "\shp")

        Dim gnode As TreeNode
        gnode = TreeView1.Nodes.Add(cboXML.Text)
        gnode.Name = folder & "\" & szGoodName
        ' PointCnt reports the number of input rows processed, which can be more than the number
        ' of lines written to the CSV.
        gnode.Nodes.Add("PointCnt: " & cnt.ToString)
        GC.Collect()
        g_Form.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Does the same job as ElevFromLocalDem but gets each elevation from GetKYAPEDElevation. Every
    ''' row is written whatever value comes back, the result goes into a kypt_elev column, and no
    ''' shapefile is produced.
    ''' </summary>
    Private Sub ElevFromWebServices()
        g_Form.Cursor = Cursors.WaitCursor
        TreeView1.Nodes.Clear()

        Dim cnt As Integer = 0
        Dim dsf As DataSet

        Dim tSpace As Double = 0
        Dim lst As List(Of String) = New List(Of String)
        Dim dist As Double = 0
        lst.Add("pt,x,y,z,desc,muid_g")

        dsf = New DataSet
        dsf.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        If Not DataTableColumnExists(dsf.Tables(0), "kypt_elev") Then dsf.Tables(0).Columns.Add("kypt_elev", GetType(System.String))
        cnt = 0

        For Each r As DataRow In dsf.Tables(0).Rows
            cnt = cnt + 1
            Dim cx As Double = r("x1")
            Dim cy As Double = r("y1")
            Dim descval As String = r(cboName.Text).ToString
            ' The lookup receives y before x. The CSV, by contrast, reports the point converted to
            ' Kentucky single zone coordinates rather than the stored x1/y1.
            Dim tpElev As String = GetKYAPEDElevation(cy, cx)
            Dim ptKY As PNT2D = NAD83toKYSingleZone(cx, cy)
            Dim dblelev As Double = Val(tpElev)
            tpElev = dblelev.ToString


            If cboBegSta.Text <> "None" Then
                If Not IsDBNull(r(cboBegSta.Text)) Then
                    If (RadioButton3.Checked) Then
                        tpElev = CStr(CDbl(tpElev) + Val(r(cboBegSta.Text)))
                    Else
                        tpElev = CStr(CDbl(tpElev) - Val(r(cboBegSta.Text)))
                    End If
                End If
            End If

            r("kypt_elev") = tpElev
            lst.Add(cnt.ToString & "," & ptKY.X.ToString & "," & ptKY.Y.ToString & "," & tpElev & "," & descval & "," & r("muid_g").ToString)
        Next

        Dim str As String = ""
        For Each s As String In lst
            str = str & s & ControlChars.NewLine
        Next

        Dim saparr() As String = cboXML.Text.Split(".")
        Dim folder As String = txtFolder.Text & "\z_tools\output_elev\" & saparr(0)
        Try
            Directory.CreateDirectory(folder)
        Catch ex As Exception
        End Try


        Dim szGoodName As String = cboXML.Text
        If cboBegSta.Text <> "None" Then
            szGoodName = szGoodName.Replace(" ", "_") & "_userht.csv"
        Else
            szGoodName = szGoodName.Replace(" ", "_") & ".csv"
        End If

        IO.File.WriteAllText(folder & "\" & szGoodName, str)
        modFeaturestoPointCloud.ExportCSV(folder, "FULL_" & szGoodName.Replace(".csv", ""), dsf.Tables(0), False, True)

        Dim gnode As TreeNode
        gnode = TreeView1.Nodes.Add(cboXML.Text)
        gnode.Name = folder & "\" & szGoodName
        gnode.Nodes.Add("PointCnt: " & cnt.ToString)
        GC.Collect()
        g_Form.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds profiles like ProfileUsingLocalDems, but gets elevations from the web lookup and
    ''' starts each profile's station numbering at the feature's offset-column value.
    ''' </summary>
    Private Sub ProfileUsingWebServices()

        Me.Cursor = Cursors.WaitCursor
        TreeView1.Nodes.Clear()

        Dim tSpace As Double = 0

        Dim ds As DataSet = New DataSet

        ds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        Dim dr As DataRow
        Dim gnode As TreeNode
        Dim begsta As Double = 0
        For Each dr In ds.Tables(0).Rows
            gnode = TreeView1.Nodes.Add(dr(cboName.Text).ToString)
            If gnode.Text = "" Then gnode.Text = "Unknown"
            gnode.Nodes.Add("Length: " & dr("gslength"))
            tSpace = dr("gslength") / 20
            gnode.Nodes.Add("Interval: " & tSpace)

            Dim wkt As String = dr("geometry")


            begsta = 0
            ' The starting station stays 0 when "None" is selected or the feature's value is null.
            ' Val turns non-numeric text into 0.
            If cboBegSta.SelectedIndex <> 0 Then
                If Not IsDBNull(dr(cboBegSta.Text)) Then
                    begsta = Val(dr(cboBegSta.Text))
                End If
            End If

            Dim pnts() As PNT2D = modFeaturestoPointCloud.GetPNTF(wkt)
            If cboElevSource.Text.ToLower = "kentucky" Then
                pnts = NAD83PointstoKYSingleZone(pnts)
            Else
                pnts = NAD83PointstoUTMFeet(pnts)
            End If

            Dim tlen As Double = MeasureDistance2(pnts)

            Dim stapnts() As PNT2D = StationLinebyValue(pnts, tSpace)
            Dim nadpnts() As PNT2D = Nothing
            If cboElevSource.Text.ToLower = "kentucky" Then
                nadpnts = modGeometry.KYSingleZonePointstoNAD83(stapnts)
            End If
            Dim lst As List(Of String) = New List(Of String)
            lst.Add("sta,elev,x,y")
            Dim cnt As Integer = 0
            Dim dist As Double = 0


            ' Station values begin at begsta. For example, begsta 100 with an interval of 50 gives
            ' stations 100, 150, 200 and so on.
            dist = begsta
            gnode.Nodes.Add("Beg Sta: " & begsta)

            ' Each web lookup uses the NAD83 conversion of a station, while the CSV's x,y columns
            ' use the projected station at the same index.
            For cnt = 0 To nadpnts.Length - 1
                Dim ELEV As String = ""
                ELEV = GetKYAPEDElevation(nadpnts(cnt).Y.ToString, nadpnts(cnt).X.ToString)

                Dim dblelev As Double = Val(ELEV)
                ELEV = dblelev.ToString
                lst.Add(dist.ToString & "," & ELEV & "," & stapnts(cnt).X.ToString & "," & stapnts(cnt).Y.ToString)
                dist = dist + tSpace
            Next
            Dim str As String = ""
            For Each s As String In lst
                str = str & s & ControlChars.NewLine
            Next

            Dim saparr() As String = cboXML.Text.Split(".")
            Dim folder As String = txtFolder.Text & "\output_profile\" & saparr(0)
            Try
                Directory.CreateDirectory(folder)
            Catch ex As Exception
            End Try

            Dim outfile As String = dr(cboName.Text)
            outfile = outfile.Replace(" ", "_") & ".csv"
            IO.File.WriteAllText(folder & "\" & outfile, str)
            gnode.Name = folder & "\" & outfile
            GC.Collect()
        Next
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs the point-elevation routine only when both a layer and a name field are selected.
    ''' DoEvents lets the "Running..." label repaint before the long, blocking run. The label
    ''' returns to "Waiting..." whichever way the run went.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As System.Object, e As System.EventArgs) Handles butGetFeatures.Click
        Dim bset As Boolean = True

        If cboName.SelectedIndex < 0 Then bset = False
        If cboXML.SelectedIndex < 0 Then bset = False

        If bset = True Then
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            ' The check box chooses the source: local DEM tiles, which need m_DemIndex, or the web
            ' lookup.
            If chkUseLocalDems.Checked Then
                ElevFromLocalDem()
            Else
                ElevFromWebServices()
            End If
        Else
            Dim m As String = "Missing settings..."
            g_Form.ShowMessage(m, False)
        End If
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub
    Private Sub LoadChart(ByVal argLst() As String)

    End Sub
    ''' <summary>
    ''' Shows the CSV behind the selected output. A top-level node carries the file path in its
    ''' Name, and a child node uses its parent's path and label. The file is read once as text for
    ''' TextBox1 and again as lines for LoadChart.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.Cursor = Cursors.WaitCursor
        Dim sline() As String
        Dim infile As String = ""
        Dim tLbltext As String = ""
        If e.Node.Level = 0 Then
            infile = e.Node.Name
            tLbltext = e.Node.Text
        Else
            infile = e.Node.Parent.Name
            tLbltext = e.Node.Parent.Text
        End If
        Dim tst As String = IO.File.ReadAllText(infile)
        TextBox1.Text = tst
        TabControl1.TabPages(0).Text = tLbltext
        sline = IO.File.ReadAllLines(infile)
        LoadChart(sline)
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Sets the defaults: Kentucky as the elevation source, the current project as the root folder,
    ''' and the default projection. Checking chkUseLocalDems goes through its CheckedChanged
    ''' handler, which builds the DEM index when the checked state changes.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cboElevSource.Text = "Kentucky"
        txtFolder.Text = g_rootProjects & "\" & g_Project
        txtOutprojectiong.Items.Add(g_ProjectionDefault)
        txtOutprojectiong.SelectedIndex = 0
        chkUseLocalDems.Checked = True
    End Sub

    ''' <summary>
    ''' The index is rebuilt from the current txtFolder only when the box becomes checked, so
    ''' choosing another folder later does not refresh it until the box is toggled. The projection
    ''' list is enabled only for local DEMs, because only ElevFromLocalDem uses it.
    ''' </summary>
    Private Sub chkUseLocalDems_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUseLocalDems.CheckedChanged
        g_Form.Cursor = Cursors.WaitCursor
        If chkUseLocalDems.Checked Then
            BuildDemIndex()
        End If
        txtOutprojectiong.Enabled = chkUseLocalDems.Checked
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Cancelling the event stops the grid from raising its own error for cell values it cannot
    ''' display.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As System.Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' frmImportFolders.Selection chooses the folder the file dialog opens in. The chosen XML is
    ''' copied into the project's xml folder, overwriting any file of the same name, and the next
    ''' cboXML drop-down picks it up and converts it if needed.
    ''' </summary>
    Private Sub butBrowseXML_Click(sender As System.Object, e As System.EventArgs) Handles butBrowseXML.Click
        Dim pFrm As frmImportFolders = New frmImportFolders
        pFrm.ShowDialog()
        Dim p As String = ""
        Select Case pFrm.Selection
            Case 0 'Data Entry xml
                p = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer"
            Case 1
                p = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer\FromQGIS"
            Case 2 'testing
                p = "c:\gsgo3d\z_tools\layer_json"
            Case 3
                p = "c:\gsgo3d\z_tools\layer_json"
        End Select
        pFrm.Dispose()
        pFrm = Nothing

        Dim dlg As OpenFileDialog = New OpenFileDialog
        dlg.Multiselect = False
        dlg.InitialDirectory = p
        dlg.Filter = "Xml Export Files|*.xml"

        Dim fname As String
        Dim pth As String
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            GetFileName(dlg.FileName, fname, pth)
            File.Copy(dlg.FileName, txtFolder.Text & "\xml\" & fname, True)
        End If
        dlg.Dispose()
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' Hands the current root folder to g_Form.LinkFolderClick.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    Private Sub cboDemFolder_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboDemFolder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Uses the project folder built from the globals, not txtFolder, so it still points at the
    ''' project after txtFolder has been changed.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        g_Form.LinkFolderClick(g_rootProjects & "\" & g_Project)
    End Sub
End Class
