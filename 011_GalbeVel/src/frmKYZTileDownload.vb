' Lets the user pick a tile grid and a project area, lists the grid tiles that fall inside that
' area, then downloads the checked tiles and processes them with external command-line tools. Tile
' grids are DataSets read from .shp.gse.xml files under g_rootFolder\grids, with one row per tile
' holding its minx/maxx/miny/maxy bounds, a tile name and a download path. The area is either a
' polygon from a project XML file chosen in cboXML or a row/column range typed as tile names.
' Button2_Click sends each type to one listing routine, which fills ListView1 with the tile name
' as item text, the download path as item Name and, for some types, an imagery lookup in
' SubItems(1). butGetFeatures_Click reads those fields back, downloads the tiles and unpacks them
' through a shared unzip folder, and then converts, ground-filters or colours the results through
' PDAL pipelines written from resource templates.
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Data.Common
Imports GMap.NET
Imports GMap.NET.WindowsForms

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Xml

Imports System.Diagnostics
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient


Imports DotSpatial.Topology
Imports DeedRun10

Imports ExifLib


Public Class frmKYZTileDownload

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads"
        ' Setting SelectedIndex raises cboType_SelectedIndexChanged, so the check boxes and radio
        ' buttons start in the state chosen for the first entry.
        cboType.SelectedIndex = 0

        If Directory.Exists(g_rootFolder + "\grids\user") Then
            ' Any error while listing the folder is swallowed; cboType keeps its existing entries
            ' plus any user grids added before the error.
            Try
                Dim lstFiles() As String = Directory.GetFiles(g_rootFolder + "\grids\user")
                For Each f As String In lstFiles
                    ' Only files ending in .shp.gse.xml are listed, and the test is made on the
                    ' lower-cased full path, so the case of the extension does not matter.
                    If f.ToLower.EndsWith(".shp.gse.xml") Then
                        Dim strName As String = "", strPath As String = ""
                        GetFileName(f, strName, strPath)
                        cboType.Items.Add("user\" & strName)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Switches the form to user-grid mode. The colour and ground-filter options are hidden, range
    ''' entry is disabled, and cboType is refilled with only the user grids. As a result, every
    ''' choice goes to the Case Else branch of Button2_Click and to the "user\" branch of
    ''' butGetFeatures_Click.
    ''' </summary>
    Friend Sub SetUserMode()
        chkColor.Visible = False
        chkFilterGround.Visible = False
        RadioButton2.Enabled = False
        ' Clearing first removes every built-in type, whereas the constructor appends user grids
        ' after them.
        cboType.Items.Clear()
        If Directory.Exists(g_rootFolder + "\grids\user") Then
            Try
                Dim lstFiles() As String = Directory.GetFiles(g_rootFolder + "\grids\user")
                For Each f As String In lstFiles
                    If f.ToLower.EndsWith(".shp.gse.xml") Then
                        Dim strName As String = "", strPath As String = ""
                        GetFileName(f, strName, strPath)
                        cboType.Items.Add("user\" & strName)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the list of areas each time the drop-down opens, from the project's xml folder.
    ''' Each file must hold at least two tables, with a row in the second one carrying geometrytype,
    ''' because that row decides whether the file is offered. Only polygons are listed, since the
    ''' listing routines build a closed ring from that geometry.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As EventArgs) Handles cboXML.DropDown
        Dim strName As String = "", strPath As String = ""
        cboXML.Items.Clear()
        Dim strInput As String = g_rootProjects & "\" & g_Project & "\xml"
        Dim lstFiles() As String = Directory.GetFiles(strInput, "*.xml")
        For Each f In lstFiles
            GetFileName(f, strName, strPath)
            ' A .qgis.xml file is first parsed by clsQGISXML. If it describes a polygon, it is
            ' saved beside itself as .shp.gse.xml and the original is deleted, so the next time
            ' the list opens the converted file goes through the Else branch instead.
            If f.ToLower.EndsWith(".qgis.xml") Then
                Dim objQX As New clsQGISXML
                Dim ds As DataSet = objQX.ProcessXML(f)
                ' A .qgis.xml whose geometry is not a polygon is neither converted, deleted nor
                ' listed.
                If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
                    ' Here strPath holds the folder and strName the file name with extension, so
                    ' "site.qgis.xml" becomes "site.shp.gse.xml" beside it.
                    strName = strName.Substring(0, strName.Length - ".qgis.xml".Length) & ".qgis.xml"
                    ' WriteSchema stores the table layout with the data, so the ReadXml calls with
                    ' ReadSchema here and in the listing routines get the same columns back.
                    ds.WriteXml(strPath + "\" + strName.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                    ' The source is deleted only after the converted copy has been written.
                    File.Delete(f)
                    objQX = Nothing
                    cboXML.Items.Add(strName.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
            Else
                Dim ds As New DataSet()
                ' Tables(1) holds the area's single outline row with geometrytype and geometry;
                ' Tables(0) holds the individual features that the fine filter in the listing
                ' routines tests.
                ds.ReadXml(f, XmlReadMode.ReadSchema)
                If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then cboXML.Items.Add(strName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows how many feature rows the chosen area file has in Tables(0); these are the rows the
    ''' fine filter can test for each candidate tile.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged
        Dim ds As New DataSet
        ds.ReadXml(g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)
        Label2.Text = "XML (" & ds.Tables(0).Rows.Count.ToString & ")"
        ds.Dispose()
        ds = Nothing
    End Sub


    ''' <summary>
    ''' Lists KYAPED_1FT_Aerial tiles by a range of tile names instead of by a polygon. TextBox1 and
    ''' TextBox2 must hold names shaped like N225E004: characters 1–3 give the row and characters
    ''' 5–7 the column, converted implicitly to Integer. For start N225E004 and end N226E005, the
    ''' loops build N225E004, N225E005, N226E004 and N226E005, each looked up by tilename. Names
    ''' with no row in the grid are skipped.
    ''' </summary>
    Private Sub KYAPEDAerials1FootRange()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        ' The wait cursor is set on g_Form rather than on this form, so it shows across the main
        ' window while the grid is scanned.
        g_Form.Cursor = Cursors.WaitCursor

        ' Any failure, such as range text too short for Substring or a non-numeric row, silently
        ' ends the loops and keeps the items already added. The cursor is still reset afterwards.
        Try

            Dim ds As New DataSet
            ds.ReadXml(g_rootFolder & "\grids\KYAPED_1FT_Aerial.shp.gse.xml", XmlReadMode.ReadSchema)

            Dim strRowStart As String = TextBox1.Text
            Dim strRowEnd As String = TextBox2.Text
            ' Substring(1, 3) skips the leading letter and Substring(5, 3) skips the letter after
            ' the row, so both boxes need at least eight characters.
            Dim intRStart As Integer = strRowStart.Substring(1, 3)
            Dim intREnd As Integer = strRowEnd.Substring(1, 3)
            Dim intCStart As Integer = strRowStart.Substring(5, 3)
            Dim intCEnd As Integer = strRowEnd.Substring(5, 3)
            ' The range is inclusive at both ends and rows form the outer loop. If a start value
            ' is larger than its end value, the loop body never runs and the list stays empty.
            For r As Integer = intRStart To intREnd
                For c As Integer = intCStart To intCEnd
                    Dim strTileName As String = "N" & Format(r, "000") & "E" & Format(c, "000")
                    Debug.WriteLine(strTileName)
                    ' The generated name is quoted as a literal in the DataTable filter; Select
                    ' returns every matching row and only the first is used.
                    Dim lstRows() As DataRow = ds.Tables(0).Select("tilename = '" & strTileName & "'")
                    If lstRows.Length > 0 Then
                        Dim row As DataRow = lstRows(0)
                        Dim xmin As Double = row.Item("minx")
                        Dim xmax As Double = row.Item("maxx")
                        Dim ymin As Double = row.Item("miny")
                        Dim ymax As Double = row.Item("maxy")
                        Dim pnt As New PNT2D
                        ' The tile centre is the point handed to FindNAIP2016. For minx 100 and
                        ' maxx 200, the centre X is 150.
                        pnt.X = (xmax + xmin) / 2
                        pnt.Y = (ymax + ymin) / 2
                        ' The item text is the tile name and its Name holds the download path;
                        ' butGetFeatures_Click copies these into its url and tilename columns.
                        Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                        item.Name = row.Item("ftppath").ToString
                        ' SubItems(1) holds the imagery lookup "ftppath16|tilename", or an empty
                        ' string, which the colour step splits on "|".
                        item.SubItems.Add(FindNAIP2016(pnt))
                        ' Light green marks a tile whose <tile>_dem.img and imglaz\<tile>_dem.laz
                        ' are both already in the output folder. These are the file IMGtoLAZ reads
                        ' and the file it writes.
                        If File.Exists(txtFolder.Text + "\" & item.Text + "_dem.img") Then
                            If File.Exists(txtFolder.Text + "\imglaz\" & item.Text + "_dem.laz") Then
                                item.BackColor = Color.LightGreen
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists tiles of the LojicTile grid that meet the chosen area, for the two Lojic 2016 types.
    ''' Which download column is used, and how existing files are marked, depends on whether cboType
    ''' is the DEM entry or the LAZ entry.
    ''' </summary>
    Private Sub GetDEMLAZLojicFiles()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        ' The area file is the one named in cboXML. When nothing is chosen or the file is gone,
        ' the list is left empty and nothing else happens.
        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            ' The area outline comes from the geometry field of the first row of Tables(1), which
            ' StrToByteArray turns into bytes that are then read as XML.
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            ' Coordinates are paired by element order: each X value is held until the next Y
            ' element completes the point. For <X>10</X><Y>20</Y><X>30</X><Y>40</Y>, the list
            ' becomes (10,20) then (30,40). The strings are converted implicitly when they are
            ' assigned to the point's fields.
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            ' The area must give at least one point, since points(0) is used to close the ring.
            ' LinearRing needs a closed sequence, so the first point is repeated at the end.
            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            ' Intersects on these DotSpatial.Topology polygons is true when the shapes share any
            ' point, including edges that only touch.
            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            ' The grid file's first table has one row per tile with its bounds in minx, maxx, miny
            ' and maxy, and the tile name in tilename.
            If File.Exists(g_rootFolder & "\grids\LojicTile.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\LojicTile.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")
                    Dim c As New PNT2D
                    c.X = (xmax + xmin) / 2
                    c.Y = (ymax + ymin) / 2
                    ' lstCoords is reused for each tile. The box is written lower-left,
                    ' upper-left, upper-right, lower-right and back to lower-left: five points for
                    ' a closed ring.
                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    ' Coarse stage: a tile becomes a candidate when its box meets the area outline
                    ' from Tables(1).
                    Dim bInt As Boolean = False
                    bInt = polParent.Intersects(pol)
                    If bInt Then
                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            ' Fine stage, used only when chkCoarseFilter is unchecked: a candidate
                            ' is kept only if at least one feature row of Tables(0) meets its box,
                            ' and the search stops at the first such row. With the box checked,
                            ' every tile that meets the outline is kept.
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                ' GetPNTF turns a feature's geometry field into points. The ring
                                ' is built from them exactly as returned, so the stored points
                                ' must already close on themselves.
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            ' For the DEM entry, the download is the ftppath column. Otherwise
                            ' ftplaz is used, and an already-downloaded .laz for which IsLAS12
                            ' returns True is marked light coral.
                            If cboType.Text.ToLower = "dem lojic 2016" Then
                                item.Name = row.Item("ftppath").ToString
                                item.SubItems.Add(FindNAIP2016(c))
                                If File.Exists(txtFolder.Text + "\" & item.Text + "_dem.img") Then
                                    If File.Exists(txtFolder.Text + "\imglaz\" & item.Text + "_dem.laz") Then
                                        item.BackColor = Color.LightGreen
                                    End If
                                End If
                            Else
                                item.Name = row.Item("ftplaz").ToString

                                item.SubItems.Add(FindNAIP2016(c))

                                If File.Exists(txtFolder.Text + "\" & item.Text + ".laz") Then
                                    ' Only an existing .laz is tested, so tiles not yet downloaded
                                    ' keep the default colour.
                                    If IsLAS12(txtFolder.Text + "\" & item.Text + ".laz") Then
                                        item.BackColor = Color.LightCoral
                                    End If
                                End If
                            End If
                        End If
                    End If


                Next
                ' labCnt shows the number of tiles that passed both stages, not the number
                ' examined.
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If
        End If

    End Sub
    ''' <summary>
    ''' Range version of GetDEMLAZFiles over the KYAPED_Dems grid, with the same name parsing, loops
    ''' and error handling as KYAPEDAerials1FootRange. "dem" uses ftppath and the green mark, while
    ''' "laz" uses ftplaz and the coral IsLAS12 mark.
    ''' </summary>
    Private Sub GetDEMLAZFilesRange()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "
        g_Form.Cursor = Cursors.WaitCursor

        Try
            Dim ds As New DataSet
            ds.ReadXml(g_rootFolder & "\grids\KYAPED_Dems.shp.gse.xml", XmlReadMode.ReadSchema)
            Dim strRowStart As String = TextBox1.Text
            Dim strRowEnd As String = TextBox2.Text
            Dim intRStart As Integer = strRowStart.Substring(1, 3)
            Dim intREnd As Integer = strRowEnd.Substring(1, 3)
            Dim intCStart As Integer = strRowStart.Substring(5, 3)
            Dim intCEnd As Integer = strRowEnd.Substring(5, 3)
            For r As Integer = intRStart To intREnd
                For c As Integer = intCStart To intCEnd
                    Dim strTileName As String = "N" & Format(r, "000") & "E" & Format(c, "000")
                    Debug.WriteLine(strTileName)
                    Dim lstRows() As DataRow = ds.Tables(0).Select("tilename = '" & strTileName & "'")
                    If lstRows.Length > 0 Then
                        Dim row As DataRow = lstRows(0)
                        Dim xmin As Double = row.Item("minx")
                        Dim xmax As Double = row.Item("maxx")
                        Dim ymin As Double = row.Item("miny")
                        Dim ymax As Double = row.Item("maxy")
                        Dim pnt As New PNT2D
                        pnt.X = (xmax + xmin) / 2
                        pnt.Y = (ymax + ymin) / 2
                        Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                        ' Button2_Click calls this only for "dem" and "laz", so the Else branch is
                        ' the LAZ case.
                        If cboType.Text.ToLower = "dem" Then
                            item.Name = row.Item("ftppath").ToString
                            item.SubItems.Add(FindNAIP2016(pnt))
                            If File.Exists(txtFolder.Text + "\" & item.Text + "_dem.img") Then
                                If File.Exists(txtFolder.Text + "\imglaz\" & item.Text + "_dem.laz") Then
                                    item.BackColor = Color.LightGreen
                                End If
                            End If
                        Else
                            item.Name = row.Item("ftplaz").ToString
                            item.SubItems.Add(FindNAIP2016(pnt))
                            If File.Exists(txtFolder.Text + "\" & item.Text + ".laz") Then
                                If IsLAS12(txtFolder.Text + "\" & item.Text + ".laz") Then
                                    item.BackColor = Color.LightCoral
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

        g_Form.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lists tiles of a user grid that meet the chosen area. argGrid is the cboType entry, such as
    ''' user\site.shp.gse.xml, joined to g_rootFolder\grids. Reading the area and the two filter
    ''' stages work as in GetDEMLAZLojicFiles. What differs is the optional columns shown and where
    ''' the download path comes from.
    ''' </summary>
    Private Sub GetUserFiles(argGrid As String)
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            ' The same X-then-Y pairing as in the other polygon routines builds the area outline
            ' from Tables(1).
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            If File.Exists(g_rootFolder & "\grids\" & argGrid) Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\" & argGrid, XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows

                    ' Each optional column is read only when the grid has it; otherwise its
                    ' sub-item is an empty string. A user grid therefore needs only tilename, the
                    ' four bounds, and either tileurl or tilepath.
                    Dim projection As String = ""
                    If DataTableColumnExists(dsTile.Tables(0), "projection") Then projection = row.Item("projection").ToString
                    Dim proj As String = ""
                    If DataTableColumnExists(dsTile.Tables(0), "project") Then proj = row.Item("project").ToString
                    Dim strPoints As String = ""
                    If DataTableColumnExists(dsTile.Tables(0), "points") Then strPoints = row.Item("points").ToString
                    Dim layer As String = ""
                    If DataTableColumnExists(dsTile.Tables(0), "layer") Then layer = row.Item("layer").ToString

                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")
                    Dim c As New PNT2D
                    c.X = (xmax + xmin) / 2
                    c.Y = (ymax + ymin) / 2
                    ' The tile box is rebuilt as a closed five-point ring, as in the other listing
                    ' routines.
                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    Dim bInt As Boolean = False
                    ' Coarse test against the outline first; the feature-by-feature test below
                    ' runs only for tiles that pass it.
                    bInt = polParent.Intersects(pol)
                    If bInt Then

                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            ' With chkCoarseFilter unchecked, the tile survives only if some
                            ' feature row of the area file meets it.
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then

                            ' Sub-items are added in a fixed order: projection, layer, project,
                            ' points. Here SubItems(1) is the projection rather than an imagery
                            ' lookup, and the user branch of butGetFeatures_Click never reaches
                            ' the colour step that would read it.
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            item.SubItems.Add(projection)
                            item.SubItems.Add(layer)
                            item.SubItems.Add(proj)
                            item.SubItems.Add(strPoints)
                            ' tileurl is used when the column exists, otherwise tilepath.
                            ' butGetFeatures_Click downloads a Name starting with http and copies
                            ' any other Name as a local file path.
                            If DataTableColumnExists(dsTile.Tables(0), "tileurl") Then
                                item.Name = row.Item("tileurl").ToString
                            Else
                                item.Name = row.Item("tilepath").ToString
                            End If
                        End If
                    End If

                Next
                ' Details view is needed for the sub-items to show as columns.
                ListView1.View = View.Details
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If

        End If

    End Sub
    ''' <summary>
    ''' Lists KYAPED_Dems tiles meeting the chosen area, for the "dem" and "laz" types in polygon
    ''' mode. It works step by step like GetDEMLAZLojicFiles, but over a different grid file.
    ''' </summary>
    Private Sub GetDEMLAZFiles()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "
        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            ' Each listed tile also gets its imagery lookup from FindNAIP2016 at the box centre,
            ' which the colour step needs.
            If File.Exists(g_rootFolder & "\grids\KYAPED_Dems.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\KYAPED_Dems.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")
                    Dim c As New PNT2D
                    c.X = (xmax + xmin) / 2
                    c.Y = (ymax + ymin) / 2
                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    Dim bInt As Boolean = False
                    ' Candidate test against the outline; the fine stage follows when
                    ' chkCoarseFilter is unchecked.
                    bInt = polParent.Intersects(pol)
                    If bInt Then
                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            If cboType.Text.ToLower = "dem" Then
                                item.Name = row.Item("ftppath").ToString
                                'https://s3-us-west-2.amazonaws.com/lidar-files/ky/topobathy2/rowancounty/N225E004_dem.img.zip

                                item.SubItems.Add(FindNAIP2016(c))

                                ' Green means both the raster and its converted LAZ are present,
                                ' so a rerun of IMGtoLAZ has already covered this tile.
                                If File.Exists(txtFolder.Text + "\" & item.Text + "_dem.img") Then
                                    If File.Exists(txtFolder.Text + "\imglaz\" & item.Text + "_dem.laz") Then
                                        item.BackColor = Color.LightGreen
                                    End If
                                End If
                            Else
                                'kyaped has two different file sets, laz is in different named folders...
                                item.Name = row.Item("ftplaz").ToString
                                'https://s3-us-west-2.amazonaws.com/lidar-files/ky/topobathy2/rowancounty/N225E004_laz.zip

                                item.SubItems.Add(FindNAIP2016(c))

                                ' For the LAZ type, only a .laz already in the output folder is
                                ' checked with IsLAS12.
                                If File.Exists(txtFolder.Text + "\" & item.Text + ".laz") Then
                                    If IsLAS12(txtFolder.Text + "\" & item.Text + ".laz") Then
                                        item.BackColor = Color.LightCoral
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If
        End If


    End Sub

    ''' <summary>
    ''' Finds the imagery tile covering a point by scanning the Kentucky_10K_NAIP grid in row order.
    ''' It returns "ftppath16|tilename" for the first row whose bounds contain the point, edges
    ''' included. A point (150, 250) falls in a row with minx 100, maxx 200, miny 200 and maxy 300.
    ''' The result is "" when the grid file is missing or no row contains the point, and the colour
    ''' step then chooses no image. The grid is read again on every call.
    ''' </summary>
    Private Function FindNAIP2016(argPnt As PNT2D) As String
        Dim dsTile As New DataSet
        If File.Exists(g_rootFolder & "\grids\Kentucky_10K_NAIP.shp.gse.xml") Then
            dsTile.ReadXml(g_rootFolder & "\grids\Kentucky_10K_NAIP.shp.gse.xml", XmlReadMode.ReadSchema)

            For Each row As DataRow In dsTile.Tables(0).Rows
                Dim xmin As Double = row.Item("minx")
                Dim xmax As Double = row.Item("maxx")
                Dim ymin As Double = row.Item("miny")
                Dim ymax As Double = row.Item("maxy")
                ' A point on an edge shared by two tiles is inside both, so the earlier row wins.
                If argPnt.X >= xmin And argPnt.X <= xmax Then
                    If argPnt.Y >= ymin And argPnt.Y <= ymax Then
                        Return row.Item("ftppath16").ToString & "|" + row.Item("tilename").ToString
                    End If
                End If
            Next
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Lists LojicTile tiles that meet the chosen area for the 4-inch imagery, using the ftp4in
    ''' column as the download. No imagery lookup is added, so these items have no SubItems(1).
    ''' </summary>
    Private Sub LOJICAerials4IN()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            If File.Exists(g_rootFolder & "\grids\LojicTile.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\LojicTile.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")

                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    Dim bInt As Boolean = False
                    ' Coarse test against the outline; feature rows are checked only when
                    ' chkCoarseFilter is unchecked.
                    bInt = polParent.Intersects(pol)
                    If bInt Then
                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            item.Name = row.Item("ftp4in").ToString

                            ' Light green marks tiles whose .jpg is already in the output folder.
                            If File.Exists(txtFolder.Text + "\" & item.Text + ".jpg") Then
                                item.BackColor = Color.LightGreen
                            End If
                        End If
                    End If
                Next
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If
        End If

    End Sub


    ''' <summary>
    ''' Polygon listing over the KYAPED_6IN_Aerial grid. This grid names its tiles in the name
    ''' column and its download in ftplink, unlike the tilename and ftppath columns used elsewhere.
    ''' </summary>
    Private Sub KYAPEDAerials6IN()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "
        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            If File.Exists(g_rootFolder & "\grids\KYAPED_6IN_Aerial.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\KYAPED_6IN_Aerial.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")

                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1

                    Dim bInt As Boolean = False
                    ' A tile that meets the outline is kept directly when chkCoarseFilter is
                    ' checked; otherwise the feature rows decide.
                    bInt = polParent.Intersects(pol)
                    If bInt Then

                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then

                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()

                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If


                            Next
                        End If
                        If bInt Then
                            ' The item text comes from name, so the .jpg check below looks for
                            ' <name>.jpg.
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("name").ToString)
                            item.Name = row.Item("ftplink").ToString

                            If File.Exists(txtFolder.Text + "\" & item.Text + ".jpg") Then
                                item.BackColor = Color.LightGreen
                            End If
                        End If
                    End If
                Next
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lists imagery tiles of the Kentucky_10K_NAIP grid that meet the area. The download is
    ''' ftppath16, the same column FindNAIP2016 returns for colouring.
    ''' </summary>
    Private Sub Kentucky10KNAIP()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "
        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            If File.Exists(g_rootFolder & "\grids\Kentucky_10K_NAIP.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\Kentucky_10K_NAIP.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")

                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    Dim bInt As Boolean = False
                    ' Same two-stage test as the other polygon routines, against this grid's
                    ' boxes.
                    bInt = polParent.Intersects(pol)
                    If bInt Then
                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            item.Name = row.Item("ftppath16").ToString

                            If File.Exists(txtFolder.Text + "\" & item.Text + ".jpg") Then
                                item.BackColor = Color.LightGreen
                            End If
                        End If
                    End If
                Next
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If

        End If

    End Sub
    ''' <summary>
    ''' Polygon listing over the KYAPED_1FT_Aerial grid; its range counterpart is
    ''' KYAPEDAerials1FootRange.
    ''' </summary>
    Private Sub KYAPEDAerials1FT()
        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "
        Dim xmlinput As String = g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text
        If File.Exists(xmlinput) Then
            Dim ds As New DataSet
            ds.ReadXml(xmlinput, XmlReadMode.ReadSchema)
            Dim geom As Object = ds.Tables(1).Rows(0).Item("geometry")
            Dim xr = New XmlTextReader(New IO.MemoryStream(StrToByteArray(geom)))
            Dim lstPoints As New List(Of PNT2D)
            Dim x As String = ""
            Dim y As String = ""
            Dim p As New PNT2D
            While xr.Read
                If xr.Name = "X" Then
                    x = xr.ReadString
                ElseIf xr.Name = "Y" Then
                    y = xr.ReadString
                    p.X = x
                    p.Y = y
                    lstPoints.Add(p)
                    x = 0
                    y = 0
                End If
            End While
            xr = Nothing

            Dim lstCoords As New List(Of Point)

            Dim points(lstPoints.Count - 1) As PNT2D
            For i As Integer = 0 To lstPoints.Count - 1
                points(i).X = lstPoints(i).X
                points(i).Y = lstPoints(i).Y
                lstCoords.Add(New Point(points(i).X, points(i).Y))
            Next
            lstCoords.Add(New Point(points(0).X, points(0).Y))

            Dim ringParent As New LinearRing(lstCoords)
            Dim polParent As New Polygon(ringParent)

            g_Form.Cursor = Cursors.WaitCursor
            If File.Exists(g_rootFolder & "\grids\KYAPED_1FT_Aerial.shp.gse.xml") Then
                Dim dsTile As New DataSet
                dsTile.ReadXml(g_rootFolder & "\grids\KYAPED_1FT_Aerial.shp.gse.xml", XmlReadMode.ReadSchema)
                Dim cnt As Integer
                For Each row As DataRow In dsTile.Tables(0).Rows
                    Dim xmin As Double = row.Item("minx")
                    Dim xmax As Double = row.Item("maxx")
                    Dim ymin As Double = row.Item("miny")
                    Dim ymax As Double = row.Item("maxy")

                    lstCoords.Clear()
                    lstCoords.Add(New Point(xmin, ymin))
                    lstCoords.Add(New Point(xmin, ymax))
                    lstCoords.Add(New Point(xmax, ymax))
                    lstCoords.Add(New Point(xmax, ymin))
                    lstCoords.Add(New Point(xmin, ymin))
                    Dim ring As New LinearRing(lstCoords)
                    Dim pol As New Polygon(ring)
                    cnt += 1


                    Dim bInt As Boolean = False
                    bInt = polParent.Intersects(pol)
                    If bInt Then
                        Dim lstPoints2 As New List(Of Point)

                        'see if any points are within this tile
                        If Not chkCoarseFilter.Checked Then
                            bInt = False
                            For Each row2 As DataRow In ds.Tables(0).Rows
                                lstPoints2.Clear()
                                'verify new_project.shp.gse.xml
                                Dim geom2 As Object = row2.Item("geometry")
                                Dim coords() As PNT2D = GetPNTF(geom2)
                                For p2 As Integer = 0 To coords.Count - 1
                                    lstPoints2.Add(New Point(coords(p2).X, coords(p2).Y))
                                Next
                                Dim ringIn As New LinearRing(lstPoints2)
                                Dim polIn As New Polygon(ringIn)
                                If polIn.Intersects(pol) = True Then
                                    bInt = True
                                    Exit For
                                End If
                            Next
                        End If
                        If bInt Then
                            Dim item As ListViewItem = ListView1.Items.Add(row.Item("tilename").ToString)
                            'https://s3-us-west-2.amazonaws.com/lidar-files/ky/Aerial_1ft_Projected_2006/001999_0.jpg
                            item.Name = row.Item("ftppath").ToString

                            If File.Exists(txtFolder.Text + "\" & item.Text + ".jpg") Then
                                item.BackColor = Color.LightGreen
                            End If

                        End If
                    End If
                Next
                labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
                g_Form.Cursor = Cursors.Default
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the tile list for the chosen type. RadioButton1 selects polygon mode through cboXML;
    ''' otherwise the range in TextBox1 and TextBox2 is used, but only when both are filled. The
    ''' 6in, NAIP 2016 and 4in types always use the polygon, and any other entry is treated as a
    ''' user grid path.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Select Case cboType.Text.ToLower
            ' The comparison uses the lower-cased text, so cboType entries must lower-case to
            ' exactly these strings.
            Case "dem", "laz"
                If RadioButton1.Checked Then

                    GetDEMLAZFiles()

                ElseIf TextBox1.Text <> "" And TextBox2.Text <> "" Then
                    GetDEMLAZFilesRange()
                End If
            Case "dem lojic 2016", "laz lojic 2016"
                If RadioButton1.Checked Then

                    GetDEMLAZLojicFiles()

                ElseIf TextBox1.Text <> "" And TextBox2.Text <> "" Then

                End If
            Case "kyaped 1ft aerial"
                If RadioButton1.Checked Then

                    KYAPEDAerials1FT()

                ElseIf TextBox1.Text <> "" And TextBox2.Text <> "" Then
                    KYAPEDAerials1FootRange()
                End If
            Case "kyaped 6in aerial"
                'kyaped not have downloadable extents yet
                KYAPEDAerials6IN()
            Case "naip 2016"
                Kentucky10KNAIP()
            Case "lojic 4in 2016"
                LOJICAerials4IN()
            Case Else
                'considered a user defined [user\user defined grid file] 
                'must match an esri grid file's feature polygons. 
                g_Form.Cursor = Cursors.WaitCursor
                ' The entry text itself, such as user\site.shp.gse.xml, is the grid path below
                ' grids.
                GetUserFiles(cboType.Text)
                g_Form.Cursor = Cursors.Default
        End Select
    End Sub
    ''' <summary>
    ''' Tests whether a point lies inside an axis-aligned box given by its corners, bounds included.
    ''' gList(0) gives the lower X and Y, gList(1) the upper Y and gList(2) the upper X, so gList
    ''' needs at least three points. For corners (0,0), (0,10) and (10,10), point (5,5) gives True
    ''' and point (11,5) gives False.
    ''' </summary>
    Private Function CheckPoint(pnt As PNT2D, gList As List(Of PNT2D)) As Boolean
        If pnt.Y >= gList(0).Y And pnt.Y <= gList(1).Y Then

        End If
        If pnt.X >= gList(0).X And pnt.X <= gList(2).X Then
            If pnt.Y >= gList(0).Y And pnt.Y <= gList(1).Y Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes a ground-only copy of a LAZ file to the grnd folder by filling the pdal_filter_ground
    ''' template and running pdal.exe on it. The input is read from the output folder under
    ''' argFile's file name, so argFile must lie in txtFolder. The output keeps the same name, so
    ''' N225E004.laz gives grnd\N225E004.laz, and the step is skipped when that file already exists.
    ''' </summary>
    Private Sub FilterLAZGround(argFile As String)
        Dim strOut As String

        Dim p As New Process
        Application.DoEvents()
        strOut = txtFolder.Text + "\grnd"
        CreateFolder(strOut)
        ' pdal.exe is looked up in g_PDALPath; without it nothing runs and no output appears.
        Dim strExe As String = g_PDALPath & "\pdal.exe"

        If File.Exists(strExe) Then
            p.StartInfo.FileName = strExe
            Dim strIn As String = argFile
            Dim strJSON As String = My.Resources.pdal_filter_ground
            'create pipeline.json
            'http://www.pdal.io/stages/filters.reprojection.html

            'http://www.pdal.io/stages/filters.html#filters-stage
            Dim strName As String, strPath As String
            GetFileName(strIn, strName, strPath)
            Dim strOrig As String = ".laz"
            Dim strNew As String = ".laz"
            ' Both extensions are .laz, so the Replace leaves the name unchanged.
            Dim strLAS As String = strOut + "\" + Replace(strName, strOrig, strNew, Compare:=CompareMethod.Text)
            If Not File.Exists(strLAS) Then
                ' The template's placeholders are filled by plain text replacement: <LAS> with the
                ' input, <OUT> with the output and <CLASS> with the value 2.
                strJSON = strJSON.Replace("<LAS>", txtFolder.Text & "\" & strName)
                strJSON = strJSON.Replace("<OUT>", strLAS)
                strJSON = strJSON.Replace("<CLASS>", "2")
                ' Every backslash, including any in the template, becomes a forward slash, so
                ' Windows paths can sit inside JSON strings without escaping.
                strJSON = strJSON.Replace("\", "/")
                File.WriteAllText(strOut & "\pipeline.json", strJSON)

                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.StartInfo.Arguments = "pipeline """ & strOut & "\pipeline.json"""

                ' Start followed by WaitForExit blocks the UI thread until PDAL finishes; the
                ' pipeline file is removed afterwards.
                p.Start()
                p.WaitForExit()
                GC.Collect()
                DeleteFile2(strOut & "\pipeline.json")
            End If
        End If

        p.Dispose()
        p = Nothing
    End Sub

    ''' <summary>
    ''' Writes a statistics text file for each .laz in the output folder through the pdal_stats
    ''' template, with one pdal.exe run per file. Outputs go to the stats folder under the
    ''' lower-cased input name with .txt, so N225E004.LAZ gives stats\n225e004.txt. Files whose
    ''' output already exists are skipped.
    ''' </summary>
    Private Sub LAZStats()
        Dim p As New Process
        Application.DoEvents()
        Dim strOut As String = txtFolder.Text + "\stats"
        CreateFolder(strOut)
        Dim strExe As String = g_PDALPath & "\pdal.exe"
        If File.Exists(strExe) Then
            p.StartInfo.FileName = strExe
            Dim lst() As String = Directory.GetFiles(txtFolder.Text, "*.laz")
            For Each strIn As String In lst


                ' A fresh copy of the template is taken for each file because the replacements
                ' below change the string.
                Dim strJSON As String = My.Resources.pdal_stats
                'create pipeline.json
                'http://www.pdal.io/stages/filters.reprojection.html

                'http://www.pdal.io/stages/filters.html#filters-stage
                Dim strName As String, strPath As String
                GetFileName(strIn, strName, strPath)
                Dim strOrig As String = ".laz"
                Dim strNew As String = ".txt"
                ' The name is lower-cased before Replace, so an upper-case .LAZ extension is also
                ' swapped.
                Dim strLAS As String = strOut + "\" + strName.ToLower.Replace(strOrig, strNew)
                If Not File.Exists(strLAS) Then
                    strJSON = strJSON.Replace("<LAS>", txtFolder.Text & "\" & strName)
                    strJSON = strJSON.Replace("<OUT>", strLAS)
                    strJSON = strJSON.Replace("\", "/")
                    ' One pipeline.json in the stats folder is shared and overwritten for each
                    ' file.
                    File.WriteAllText(strOut & "\pipeline.json", strJSON)

                    p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    p.StartInfo.Arguments = "pipeline """ & strOut & "\pipeline.json"""

                    p.Start()
                    p.WaitForExit()
                    GC.Collect()
                End If
            Next
        End If
        p.Dispose()
        p = Nothing
    End Sub

    ''' <summary>
    ''' Converts every .img in the output folder to a .laz in imglaz in three steps. PDAL writes the
    ''' raster cells as text, the text is filtered and given colour columns, then las2las builds the
    ''' .laz. For example, N225E004_dem.img gives imglaz\N225E004_dem.txt, then
    ''' imglaz\N225E004_dem.laz.
    ''' </summary>
    Private Sub IMGtoLAZ()
        Dim p As New Process
        Application.DoEvents()
        Dim strOut As String = txtFolder.Text + "\imglaz"
        CreateFolder(strOut)
        Dim strExe As String = g_PDALPath & "\pdal.exe"


        If File.Exists(strExe) Then
            p.StartInfo.FileName = strExe
            ' Every .img in the output folder is processed, not only the ones just downloaded.
            Dim lst() As String = Directory.GetFiles(txtFolder.Text, "*.img")
            For Each strIn As String In lst


                Dim strJSON As String = My.Resources.pdal_img_txt
                'create pipeline.json
                'http://www.pdal.io/stages/filters.reprojection.html

                'http://www.pdal.io/stages/filters.html#filters-stage
                Dim strName As String, strPath As String
                GetFileName(strIn, strName, strPath)
                Dim strOrig As String = ".img"
                Dim strNew As String = ".txt"
                ' The .txt keeps the raster's name with .img swapped case-insensitively, so
                ' N225E004_dem.IMG also gives N225E004_dem.txt.
                Dim strLAS As String = strOut + "\" + Replace(strName, strOrig, strNew, Compare:=CompareMethod.Text)
                If Not File.Exists(strLAS) Then
                    strJSON = strJSON.Replace("<IMG>", txtFolder.Text & "\" & strName)
                    strJSON = strJSON.Replace("<OUT>", strLAS)
                    ' <PROJIN> takes g_3857 and <PROJOUT> a fixed UTM definition; how they are
                    ' used is set by the pdal_img_txt template.
                    strJSON = strJSON.Replace("<PROJIN>", g_3857)
                    strJSON = strJSON.Replace("<PROJOUT>", "+proj=utm +zone=13 +datum=WGS84 +units=m +no_defs")
                    strJSON = strJSON.Replace("\", "/")
                    File.WriteAllText(strOut & "\pipeline.json", strJSON)

                    p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    p.StartInfo.Arguments = "pipeline """ & strOut & "\pipeline.json"""

                    p.Start()
                    p.WaitForExit()
                    GC.Collect()
                    DeleteFile2(strOut & "\pipeline.json")

                    ' The text step runs only when PDAL produced the .txt; otherwise no .laz is
                    ' made for this raster and the tile gets no green mark.
                    If File.Exists(strLAS) Then
                        Dim strTmp As String = strOut & "\tmp.txt"
                        DeleteFile2(strTmp)
                        'delete 0's from input
                        Dim objWrite As New System.IO.StreamWriter(strTmp)
                        ' The header names the six columns that -iparse xyzRGB reads below; PDAL's
                        ' own first line is skipped using cnt.
                        objWrite.WriteLine("X,Y,Z,Red,Green,Blue")
                        Dim lines As IEnumerable(Of String) = File.ReadLines(strLAS)
                        Dim cnt As Integer = 0
                        For Each line As String In lines
                            ' Z is the third comma-separated field. Lines with Z equal to 0, at
                            ' least 9999 or at most -9999 are dropped. Val returns 0 for text it
                            ' cannot read, so such lines are dropped too. For example, "10,20,0"
                            ' is dropped and "10,20,350.5" is written as "10,20,350.5,1,1,1".
                            If cnt > 0 Then
                                Dim parts() As String = line.Split(",")
                                If Val(parts(2)) = 0 Then


                                ElseIf Val(parts(2)) >= 9999 Then

                                ElseIf Val(parts(2)) <= -9999 Then

                                Else
                                    ' Each kept point gets the constant colour 1,1,1, so the line
                                    ' has the three RGB columns the header promises.
                                    objWrite.WriteLine(line + ",1,1,1")
                                End If
                            End If
                            cnt += 1
                        Next
                        objWrite.Close()
                        objWrite.Dispose()
                        objWrite = Nothing

                        ' The PDAL text is removed once it has been filtered; only tmp.txt goes on
                        ' to las2las.
                        DeleteFile2(strLAS)

                        Try
                            Dim lf As New FileInfo(strTmp)
                            ' A tmp.txt under 1000 bytes is treated as holding too few points and
                            ' produces no .laz. The header line alone is about 22 bytes.
                            If lf.Length < 1000 Then

                                DeleteFile2(strTmp)

                            Else
                                ' las2las is launched from a folder under Application.StartupPath,
                                ' not from g_PDALPath.
                                Dim strLastoolsPath As String = Application.StartupPath & "\potree\las2las.exe"

                                Dim prc As New Process
                                prc.StartInfo.FileName = strLastoolsPath
                                prc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                ' -iparse xyzRGB must match the column order of the header line.
                                ' The output keeps the .txt base name with .laz, so
                                ' "N225E004_dem.txt" becomes "N225E004_dem.laz" in imglaz.
                                prc.StartInfo.Arguments = "-i """ & strTmp & """ -iparse xyzRGB -o """ & Replace(strLAS, ".txt", ".laz", Compare:=CompareMethod.Text) & """"
                                prc.Start()
                                prc.WaitForExit()
                                prc.Dispose()
                                prc = Nothing

                            End If
                        Catch ex As Exception

                        End Try
                        ' tmp.txt is removed in every case, so the next raster starts a new file.
                        DeleteFile2(strTmp)
                    End If
                End If
            Next
        End If
        p.Dispose()
        p = Nothing
    End Sub


    ''' <summary>
    ''' Downloads the checked tiles and processes them for the chosen type, showing "Running..." in
    ''' red until it is done. In polygon mode an area file must be chosen, and at least one tile
    ''' must be checked. ds collects each tile's download path and name, and dsC the imagery path
    ''' and tile from SubItems(1) for the colour step. User grids are fetched or copied row by row;
    ''' built-in types are fetched in one FTPDownload call and then unpacked or converted.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click

        If RadioButton1.Checked Then
            If cboXML.Text = "" Then Exit Sub
        End If

        If ListView1.CheckedItems.Count = 0 Then Exit Sub
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' DoEvents repaints the label before the long blocking work starts on the UI thread.
        Application.DoEvents()


        Dim ds As New DataSet
        ds.Tables.Add()
        ds.Tables(0).Columns.Add("url")
        ds.Tables(0).Columns.Add("tilename")

        Dim dsC As New DataSet
        dsC.Tables.Add()
        dsC.Tables(0).Columns.Add("url")
        dsC.Tables(0).Columns.Add("tilename")

        For Each item As ListViewItem In ListView1.CheckedItems
            ' Each ds row takes the item's Name as url and its text as tilename.
            Dim rdr As DataRow = ds.Tables(0).Rows.Add()

            rdr("url") = item.Name
            rdr("tilename") = item.Text
            ' Only items with a second column add to dsC. The lookup is split on "|", so "path|T1"
            ' gives url path and tilename T1. An empty lookup gives an empty url and no second
            ' part, and the Try leaves tilename empty.
            If item.SubItems.Count > 1 Then
                Dim rdrC As DataRow = dsC.Tables(0).Rows.Add()
                Dim strC() As String = item.SubItems(1).Text.Split("|")
                rdrC("url") = strC(0)
                Try
                    rdrC("tilename") = strC(1)
                Catch ex As Exception

                End Try

            End If
        Next

        Dim objD As New clsDownloadUnzip

        ' User grid entries start with "user\" and take this branch. Each row is handled inside
        ' its own Try, so an error in one row does not stop the others.
        If cboType.Text.ToLower.StartsWith("user\") Then
            If Not CreateFolder(txtFolder.Text & "\unzip") Then

            End If
            ClearFolder(txtFolder.Text & "\unzip")
            For Each rowChk As DataRow In ds.Tables(0).Rows
                Try

                    ' A Name starting with http is fetched by clsDownloadUnzip.HTTPDownload. Any
                    ' other Name is treated as a file path and copied, overwriting, into the
                    ' output folder under the tile name.
                    If rowChk.Item("url").ToString.ToLower.StartsWith("http") Then
                        objD.HTTPDownload(txtFolder.Text, ds, "url", "tilename")
                    Else
                        File.Copy(rowChk.Item("url").ToString, txtFolder.Text & "\" & rowChk.Item("tilename"), True)

                    End If
                    ' When the tile name ends in .zip, every zip in the output folder is unpacked
                    ' into unzip and then deleted. The unpacked files are copied back to the
                    ' output folder, and unzip is cleared.
                    If rowChk.Item("tilename").ToString.ToLower.EndsWith(".zip") Then
                        objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")
                        Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                        For Each file2 As String In lstZIP
                            DeleteFile2(file2)

                        Next

                        lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                        For Each file2 As String In lstZIP
                            Dim strN As String = "", strE As String = ""
                            ' strN receives the file name, which places each unpacked file
                            ' directly in the output folder; the second output is not used.
                            GetFileName(file2, strN, strE)
                            Try
                                File.Copy(file2, txtFolder.Text & "\" & strN, True)
                            Catch ex As Exception

                            End Try

                        Next

                        ClearFolder(txtFolder.Text + "\unzip")
                    End If
                Catch ex As Exception

                End Try

            Next

        Else

            ' All checked tiles are fetched in one call into the output folder; the type-specific
            ' steps below work on whatever files are there afterwards.
            objD.FTPDownload(txtFolder.Text, ds, "url", "tilename")


            ' DEM types arrive zipped: the archives are unpacked, the zips are dropped and the
            ' rasters are moved up to the output folder. IMGtoLAZ then converts every .img found
            ' there.
            If cboType.Text.ToLower.StartsWith("dem") Then
                If Not CreateFolder(txtFolder.Text & "\unzip") Then

                End If
                ClearFolder(txtFolder.Text & "\unzip")
                objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

                Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                For Each file2 As String In lstZIP
                    DeleteFile2(file2)

                Next

                lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                For Each file2 As String In lstZIP
                    Dim strN As String = "", strE As String = ""
                    GetFileName(file2, strN, strE)
                    Try
                        File.Copy(file2, txtFolder.Text & "\" & strN, True)
                    Catch ex As Exception

                    End Try

                Next
                ClearFolder(txtFolder.Text + "\unzip")
                IMGtoLAZ()

            ElseIf cboType.Text.ToLower.StartsWith("laz") Then

                'matches the dem. This way we don't double download the county
                Dim lst() As String = Directory.GetFiles(txtFolder.Text, "*.laz")
                ' Each .laz in the output folder is matched by name against the checked tiles, and
                ' only matched files are processed.
                For Each f2 As String In lst
                    For Each item2 As ListViewItem In ListView1.CheckedItems
                        ' The whole file name is compared, ignoring case. For example, "n225e004"
                        ' matches "...\N225E004.laz" but not "...\xn225e004.laz".
                        If Path.GetFileName(f2).ToLower = item2.Text.ToLower & ".laz" Then
                            ' A file for which IsLAS12 returns False goes to ProcessLAZ14 with the
                            ' output folder before any ground filtering, so FilterLAZGround reads
                            ' the same path after that call.
                            Dim bFormat As Boolean = IsLAS12(f2)

                            If bFormat Then
                            Else
                                ProcessLAZ14(f2, txtFolder.Text)
                            End If
                            If chkFilterGround.Checked Then
                                FilterLAZGround(f2)
                            End If

                            ' Exit For stops at the first matching item, so each file is processed
                            ' once.
                            Exit For
                        End If
                    Next

                Next


                ' The ground-filtered copies then replace the originals of the same name in the
                ' output folder and are removed from grnd.
                If chkFilterGround.Checked AndAlso Directory.Exists(txtFolder.Text & "\grnd") Then
                    Dim lstGround() As String = Directory.GetFiles(txtFolder.Text & "\grnd", "*.laz")
                    For Each file3 As String In lstGround
                        Dim strN As String = "", strE As String = ""
                        GetFileName(file3, strN, strE)
                        File.Copy(file3, txtFolder.Text & "\" & strN, True)
                        DeleteFile2(file3)
                    Next
                End If

            ElseIf cboType.Text.ToLower = "kyaped 1ft aerial" Then
                If Not CreateFolder(txtFolder.Text & "\unzip") Then

                End If
                ' The aerial and imagery types reuse the same unpack-and-move sequence with no
                ' further conversion.
                ClearFolder(txtFolder.Text & "\unzip")
                objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

                Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                For Each file2 As String In lstZIP
                    DeleteFile2(file2)

                Next

                lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                For Each file2 As String In lstZIP
                    Dim strN As String = "", strE As String = ""
                    GetFileName(file2, strN, strE)
                    Try
                        File.Copy(file2, txtFolder.Text & "\" & strN, True)
                    Catch ex As Exception

                    End Try

                Next

                ClearFolder(txtFolder.Text + "\unzip")

            ElseIf cboType.Text.ToLower = "kyaped 6in aerial" Then

                If Not CreateFolder(txtFolder.Text & "\unzip") Then

                End If
                ClearFolder(txtFolder.Text & "\unzip")
                objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

                Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                For Each file2 As String In lstZIP
                    DeleteFile2(file2)

                Next

                lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                For Each file2 As String In lstZIP
                    Dim strN As String = "", strE As String = ""
                    GetFileName(file2, strN, strE)
                    Try
                        File.Copy(file2, txtFolder.Text & "\" & strN, True)
                    Catch ex As Exception

                    End Try

                Next

                ClearFolder(txtFolder.Text + "\unzip")

            ElseIf cboType.Text.ToLower = "naip 2016" Then
                If Not CreateFolder(txtFolder.Text & "\unzip") Then

                End If
                ClearFolder(txtFolder.Text & "\unzip")
                objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

                Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                For Each file2 As String In lstZIP
                    DeleteFile2(file2)

                Next

                lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                For Each file2 As String In lstZIP
                    Dim strN As String = "", strE As String = ""
                    GetFileName(file2, strN, strE)
                    Try
                        File.Copy(file2, txtFolder.Text & "\" & strN, True)
                    Catch ex As Exception

                    End Try

                Next

                ClearFolder(txtFolder.Text + "\unzip")

            ElseIf cboType.Text.ToLower = "lojic 4in 2016" Then
                If Not CreateFolder(txtFolder.Text & "\unzip") Then

                End If
                ClearFolder(txtFolder.Text & "\unzip")
                objD.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

                Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text, "*.zip")
                For Each file2 As String In lstZIP
                    DeleteFile2(file2)

                Next

                lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                For Each file2 As String In lstZIP
                    Dim strN As String = "", strE As String = ""
                    GetFileName(file2, strN, strE)
                    Try
                        File.Copy(file2, txtFolder.Text & "\" & strN, True)
                    Catch ex As Exception

                    End Try

                Next

                ClearFolder(txtFolder.Text + "\unzip")
            End If

            System.GC.Collect()


            ' Colour step: the imagery in dsC is downloaded into color, unpacked, converted from
            ' .jpg to GeoTIFF and reduced to .tif files. Each checked tile's LAZ is then coloured
            ' from the matching .tif through the pdal_colorize template.
            If chkColor.Checked Then

                Try

                    CreateFolder(txtFolder.Text & "\color")
                    ' The color folder is cleared first, so only this run's imagery can be
                    ' matched.
                    ClearFolder(txtFolder.Text & "\color")
                    objD.FTPDownload(txtFolder.Text & "\color", dsC, "url", "tilename")

                    If Not CreateFolder(txtFolder.Text & "\unzip") Then

                    End If
                    ClearFolder(txtFolder.Text & "\unzip")
                    objD.UnzipFiles(txtFolder.Text & "\color", txtFolder.Text & "\unzip")

                    Dim lstZIP() As String = Directory.GetFiles(txtFolder.Text & "\color", "*.zip")
                    For Each file2 As String In lstZIP
                        DeleteFile2(file2)

                    Next

                    lstZIP = Directory.GetFiles(txtFolder.Text & "\unzip")
                    For Each file2 As String In lstZIP
                        Dim strN As String = "", strE As String = ""
                        GetFileName(file2, strN, strE)
                        Try
                            File.Copy(file2, txtFolder.Text & "\color\" & strN, True)
                        Catch ex As Exception

                        End Try

                    Next

                    ' After conversion both .jpg and .tif exist; the loop below keeps only the
                    ' .tif files.
                    ConvertJPGtoTIF(txtFolder.Text + "\color")
                    lstZIP = Directory.GetFiles(txtFolder.Text + "\color")
                    For Each file3 As String In lstZIP
                        If file3.ToLower.EndsWith(".tif") Then

                        Else
                            DeleteFile2(file3)
                        End If
                    Next


                    Dim cnt As Integer = 0
                    ' item2 is typed Object, so subitems and text are resolved at run time.
                    For Each item2 As Object In ListView1.CheckedItems
                        cnt += 1
                        Dim c() As String = item2.subitems(1).text.split("|")
                        Dim strTile As String = ""
                        ' When the lookup had no "|" part, strTile stays empty and no image can
                        ' match.
                        If c.Length > 1 Then
                            strTile = c(1)
                        Else
                            strTile = ""
                        End If

                        'demjestreams_newmadrid_trumancounty_in_1_2007_16SED090780
                        'demjestreams_newmadrid_trumancounty_in_1_2007_16SED080790_dem
                        Dim strColor As String = ""
                        Dim strLAS As String = ""
                        Select Case cboType.Text.ToLower
                            ' DEM types colour the converted LAZ from imglaz. "dem lojic 2016"
                            ' expects <tile>_dem_lojic_2016.laz and "dem" expects <tile>_dem.laz;
                            ' the result goes to imglaz\rgb\<tile>_dem_rgb.laz.
                            Case "dem", "dem lojic 2016"

                                If cboType.Text.ToLower = "dem lojic 2016" Then
                                    strLAS = txtFolder.Text & "\imglaz\" & item2.text & "_dem_lojic_2016.laz"
                                Else
                                    strLAS = txtFolder.Text & "\imglaz\" & item2.text & "_dem.laz"
                                End If
                                Dim strTmpDest As String = txtFolder.Text & "\imglaz\rgb"
                                CreateFolder(strTmpDest)
                                Dim colorInput() As String = Directory.GetFiles(txtFolder.Text & "\color", "*.tif")
                                Dim selColor As String = ""
                                For Each strColor2 As String In colorInput

                                    ' The colour image is the first .tif whose path contains the
                                    ' NAIP tile name. When strTile is empty, no image is chosen.
                                    If strTile <> "" AndAlso strColor2.ToLower.Contains(strTile.ToLower) Then
                                        selColor = strColor2
                                        'demag_laurel_16SBA18.laz
                                        'demag_laurel_16SBA_2011_18sba0600323030_r
                                        Exit For
                                    End If
                                Next
                                ' Without a matching image the tile is left uncoloured and PDAL is
                                ' not run.
                                If selColor <> "" Then
                                    Try

                                        Dim strJSON As String = My.Resources.pdal_colorize
                                        'create pipeline.json
                                        'http://www.pdal.io/stages/filters.reprojection.html
                                        Dim p As New Process
                                        p.StartInfo.FileName = g_PDALPath & "\pdal.exe"


                                        'http://www.pdal.io/stages/filters.html#filters-stage

                                        strJSON = strJSON.Replace("<LAS>", strLAS)
                                        ' <LAS> is the LAZ to colour, <RASTER> the chosen .tif and
                                        ' <OUT> the coloured copy.
                                        strJSON = strJSON.Replace("<RASTER>", selColor)
                                        strJSON = strJSON.Replace("<OUT>", strTmpDest & "\" & item2.text & "_dem_rgb.laz")
                                        strJSON = strJSON.Replace("\", "/")
                                        DeleteFile2(strTmpDest + "\pipeline.json")
                                        File.WriteAllText(strTmpDest & "\pipeline.json", strJSON)

                                        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                        p.StartInfo.Arguments = "pipeline """ & strTmpDest & "\pipeline.json"""

                                        p.Start()
                                        p.WaitForExit()
                                        p.Close()
                                        p.Dispose()
                                        p = Nothing
                                        GC.Collect()
                                        DeleteFile2(strTmpDest + "\pipeline.json")
                                    Catch ex As Exception

                                    End Try
                                End If
                            ' LAZ types colour the downloaded <tile>.laz in the output folder and
                            ' write rgb\<tile>_rgb.laz.
                            Case "laz", "laz lojic 2016"

                                strLAS = txtFolder.Text & "\" & item2.text & ".laz"
                                Dim strTmpDest As String = txtFolder.Text & "\rgb"
                                CreateFolder(strTmpDest)
                                Dim colorInput() As String = Directory.GetFiles(txtFolder.Text & "\color", "*.tif")
                                Dim selColor As String = ""
                                For Each strColor2 As String In colorInput

                                    If strTile <> "" AndAlso strColor2.ToLower.Contains(strTile.ToLower) Then
                                        selColor = strColor2
                                        'demag_laurel_16SBA18.laz
                                        'demag_laurel_16SBA_2011_18sba0600323030_r
                                        Exit For
                                    End If
                                Next
                                If selColor <> "" Then
                                    Try

                                        Dim strJSON As String = My.Resources.pdal_colorize
                                        'create pipeline.json
                                        'http://www.pdal.io/stages/filters.reprojection.html
                                        Dim p As New Process
                                        p.StartInfo.FileName = g_PDALPath & "\pdal.exe"


                                        'http://www.pdal.io/stages/filters.html#filters-stage

                                        strJSON = strJSON.Replace("<LAS>", strLAS)
                                        strJSON = strJSON.Replace("<RASTER>", selColor)
                                        strJSON = strJSON.Replace("<OUT>", strTmpDest & "\" & item2.text & "_rgb.laz")
                                        strJSON = strJSON.Replace("\", "/")
                                        DeleteFile2(strTmpDest + "\pipeline.json")
                                        File.WriteAllText(strTmpDest & "\pipeline.json", strJSON)

                                        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                        p.StartInfo.Arguments = "pipeline """ & strTmpDest & "\pipeline.json"""

                                        p.Start()
                                        p.WaitForExit()
                                        p.Close()
                                        p.Dispose()
                                        p = Nothing
                                        GC.Collect()
                                        DeleteFile2(strTmpDest + "\pipeline.json")
                                    Catch ex As Exception

                                    End Try
                                End If
                        End Select
                        Debug.WriteLine(cnt)
                    Next
                Catch ex As Exception

                End Try
            End If
        End If
        ' The label returns to "Waiting..." only after every branch, including the colour step,
        ' has finished.
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Runs gdal_translate from g_PDALPath on each .jpg in argFolder, writing a GeoTIFF beside it
    ''' under the lower-cased name, so Tile_A.JPG gives tile_a.tif. The -a_srs option assigns the
    ''' projection in g_2548 to each output; it does not reproject the pixels.
    ''' </summary>
    Private Sub ConvertJPGtoTIF(argFolder As String)
        Dim gpath As String = g_PDALPath & "\gdal_translate.exe"

        Dim g_2548 As String = "+proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +datum=NAD83 +to_meter=0.3048006096012192 +no_defs "
        If File.Exists(gpath) Then

            Dim p As New Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()
            Dim cnt As Integer = 0

            Dim strOpts As String = ""
            p.StartInfo.FileName = gpath
            ' The definition is wrapped in double quotes because it contains spaces.
            strOpts = " -a_srs """ & g_2548 & """"
            Dim lst() As String = Directory.GetFiles(argFolder, "*.jpg")
            For Each strJP As String In lst
                Dim strName As String = "", strPath As String = ""
                GetFileName(strJP, strName, strPath)
                ' Me.Cursor changes only this form's cursor, unlike the listing routines, which
                ' set g_Form's.
                Me.Cursor = Cursors.WaitCursor
                Dim strInput As String = strJP
                Dim strTif As String = argFolder & "\" & strName.ToLower.Replace(".jpg", ".tif")
                Dim strOrig As String = ".jpg"
                Dim strNew As String = ".tif"
                p.StartInfo.Arguments = strOpts & " -of GTIFF """ & strInput & """ """ & strTif & """"
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                p.Start()
                p.WaitForExit()
                GC.Collect()
                cnt = cnt + 1
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            p.Dispose()
            p = Nothing
        Else
            ' A missing gdal_translate is reported in a message box; the colour step then finds no
            ' .tif and colours nothing.
            MsgBox("can't find exe")
        End If
    End Sub

    Private Sub cboType_DropDown(sender As Object, e As EventArgs) Handles cboType.DropDown

    End Sub

    ''' <summary>
    ''' Clears the list, since its items belong to the previous grid, and sets which options apply
    ''' to the new type. Range mode is enabled first, then disabled again with polygon mode forced
    ''' for every type handled by Case Else.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        ListView1.Items.Clear()
        RadioButton2.Enabled = True
        Select Case cboType.Text.ToLower
            Case "dem", "dem lojic 2016"
                chkColor.Checked = False
                chkColor.Enabled = True

            ' LAZ types enable ground filtering but leave chkColor as it was.
            Case "laz", "laz lojic 2016"
                chkFilterGround.Enabled = True
                chkFilterGround.Checked = False

            ' The 1FT aerial type offers neither option but keeps range mode available.
            Case "kyaped 1ft aerial"
                chkColor.Checked = False
                chkColor.Enabled = False
                chkFilterGround.Enabled = False
                chkFilterGround.Checked = False

            ' Covers the 6in, NAIP 2016, 4in and user entries, which have no range listing.
            Case Else
                chkColor.Checked = False
                chkColor.Enabled = False
                chkFilterGround.Enabled = False
                chkFilterGround.Checked = False
                RadioButton1.Checked = True
                RadioButton2.Enabled = False

        End Select

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the output folder through g_Form.
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    ''' <summary>
    ''' Switching between polygon and range mode clears both range boxes. Leaving polygon mode also
    ''' clears cboXML's text, and butGetFeatures_Click checks that text only in polygon mode.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            cboXML.Enabled = True
            TextBox1.Enabled = False
            TextBox2.Enabled = False
            TextBox1.Text = ""
            TextBox2.Text = ""
        Else
            cboXML.Enabled = False
            cboXML.Text = ""
            TextBox1.Enabled = True
            TextBox2.Enabled = True
            TextBox1.Text = ""
            TextBox2.Text = ""
        End If
    End Sub
End Class
