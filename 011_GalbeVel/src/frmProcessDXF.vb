''' <summary>
''' Converts the DXF or shapefile files checked in the list into per-file output folders that hold
''' GeoJSON, XML tables with schema and LAZ point files, and can also mesh the DXF points.
''' RadioButton1 picks the mode: it sets the input folder (dxf or shp under the project) and which
''' extension Button2 lists, and butGetFeatures sends each checked name, joined to txtFolder.Text,
''' to ProcessDXF or ProcessSHP. Both read the wkt and layer values of a converted CSV and write a
''' quoted CSV. They pass it to ProcessCSVtoGeoJSON2 and clsQGISXML, with cboProj4's text as
''' IN_PROJ4 and a WGS84 longitude/latitude PROJ string. ProcessDXF also writes every vertex to XYZ
''' text files, which las2las.exe turns into LAZ. When chkMesh is set it then calls DelauneyProcess,
''' PLYtoLAZ and LAStoLAZ in that order, with timed waits between them. All of this runs
''' synchronously on the UI thread, one file at a time.
''' </summary>
Public Class frmProcessDXF

    ''' <summary>
    ''' Lets the user pick the input folder, either from frmProjectFolders' list or, when that
    ''' dialog reports Browse, through a folder browser opened at the project root. An accepted
    ''' choice clears ListView1, because its entries are bare file names that butGetFeatures later
    ''' joins to txtFolder.Text, so names listed from the old folder must not be paired with the new
    ''' one.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As New frmProjectFolders
        frm.FillDirs(g_rootProjects & "\" & g_Project)
        frm.ShowDialog()
        ' A cancelled project dialog changes nothing; in the browse path a cancelled folder
        ' browser also leaves the folder and the list as they were.
        If frm.Cancel = False Then
            If frm.Browse = True Then
                Dim fb As New FolderBrowserDialog
                fb.SelectedPath = g_rootProjects & "\" & g_Project
                If fb.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    txtFolder.Text = fb.SelectedPath
                    ListView1.Items.Clear()
                End If
                fb.Dispose()
                fb = Nothing
            Else
                ' The chosen folder is read from the dialog's TextBox1 after it has closed, so frm
                ' must stay undisposed until after this line.
                txtFolder.Text = frm.TextBox1.Text
                ListView1.Items.Clear()
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Starts in DXF mode: the input folder is &lt;root&gt;\&lt;project&gt;\dxf and output goes to
    ''' its out subfolder, and both are created up front. The combo box holds only
    ''' g_ProjectionDefault until it is dropped down, when cboProj4_DropDown refills it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\dxf"
        CreateFolder(txtFolder.Text)
        txtOut.Text = g_rootProjects & "\" & g_Project & "\dxf\out"
        CreateFolder(txtOut.Text)
        cboProj4.Items.Add(g_ProjectionDefault)
        cboProj4.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Runs g_CCexe silently on argPLY, samples points from the mesh with argSubsampleSize passed
    ''' after -SAMPLE_MESH POINTS, and exports the cloud in LAS format. ProcessDXF then expects the
    ''' result as &lt;name&gt;_SAMPLED_POINTS.las beside the PLY. The call blocks until the program
    ''' exits, and any exception is swallowed, so the caller carries on.
    ''' </summary>
    Private Sub PLYtoLAZ(ByVal argPLY As String, ByVal argSubsampleSize As String)
        Dim p As String = g_CCexe
        Try
            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = p
            Dim proc As New Process
            ' The input path is wrapped in quotes so paths with spaces, such as the "_ xyz" names
            ' built by ProcessDXF, stay one argument; argSubsampleSize is appended as raw text.
            startInfo.Arguments = "-SILENT -C_EXPORT_FMT LAS -O -GLOBAL_SHIFT AUTO """ & argPLY & """ -NO_TIMESTAMP -SAMPLE_MESH POINTS " & argSubsampleSize
            proc = Process.Start(startInfo)
            proc.WaitForExit()
            startInfo = Nothing
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Opens argBIN with g_CCexe and saves its meshes in PLY format, without -SILENT; it waits for
    ''' the program to exit and ignores any exception.
    ''' </summary>
    Private Sub ConvertBINtoPLY(ByVal argBIN As String)
        Dim p As String = g_CCexe
        Try
            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = p
            Dim proc As New Process
            startInfo.Arguments = "-M_EXPORT_FMT PLY -O -GLOBAL_SHIFT AUTO """ & argBIN & """ -NO_TIMESTAMP -SAVE_MESHES"
            proc = Process.Start(startInfo)
            proc.WaitForExit()
            startInfo = Nothing
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The LAZ is meshed with a best-fit Delaunay triangulation, and triangle edges are limited to
    ''' argLength. Errors are shown and the call blocks until CloudCompare exits.
    ''' </summary>
    Private Sub DelauneyProcess(ByVal argLAZ As String, ByVal argLength As String)
        Dim p As String = g_CCexe
        Try
            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = p
            ' String.Replace is case-sensitive here, so only a lower-case ".laz" becomes ".ply";
            ' ProcessDXF passes a lower-case "_ xyz.laz" path.
            startInfo.Arguments = "-SILENT -M_EXPORT_FMT PLY -O -GLOBAL_SHIFT AUTO """ & argLAZ & """  -NO_TIMESTAMP -SAVE_MESHES " & _
            " -DELAUNAY -BEST_FIT -MAX_EDGE_LENGTH " & argLength & " ' FILE """ & argLAZ.Replace(".laz", ".ply") & """"
            Dim proc As New Process
            proc = Process.Start(startInfo)
            proc.WaitForExit()
            proc.Dispose()
            startInfo = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Converts one shapefile into a GeoJSON and an XML table in &lt;out&gt;\&lt;name&gt;.
    ''' ProcessSHPtoCSV writes myshp.csv, and its rows are loaded through GetODBCDataSet and
    ''' rewritten with every value quoted. The result then goes through ProcessCSVtoGeoJSON2 and
    ''' clsQGISXML. Unlike ProcessDXF, it keeps all columns, does not split by layer and writes no
    ''' point files.
    ''' </summary>
    Private Sub ProcessSHP(ByVal argSHP As String)

        ' PROJ string for WGS84 longitude/latitude, passed to both the GeoJSON conversion and the
        ' XML reader; the input projection is whatever text cboProj4 shows, which butGetFeatures
        ' has checked is not empty.
        Dim XML_SCHEMA As String = "+proj=longlat +datum=WGS84 +no_defs"
        Dim IN_PROJ4 As String = cboProj4.Text

        Dim mySHP As String = argSHP
        ' Inner dots become underscores before ".shp" is restored. For
        ' example "Site.V2.SHP" becomes "Site_V2.shp", which names the output folder; the
        ' shapefile is converted from its own path.
        mySHP = mySHP.Replace(".", "_")
        mySHP = Replace(mySHP, "_shp", ".shp", Compare:=CompareMethod.Text)

        Dim myName As String
        Dim myPath As String
        GetFileName(mySHP, myName, myPath)
        ' For example, "Site_V2.shp" gives the folder name "Site_V2"; that folder is created if
        ' needed and emptied, so files from an earlier run with the same name do not mix in.
        Dim outFolder As String = myName.Replace(".shp", "")

        Dim csv As String = txtOut.Text & "\" & outFolder & "\" & "myshp.csv"
        Dim xmlFolder As String = txtOut.Text & "\" & outFolder
        CreateFolder(txtOut.Text & "\" & outFolder)
        ClearFolder(txtOut.Text & "\" & outFolder)
        ' The shapefile is converted from its original path argSHP, not the renamed mySHP, and the
        ' rest of this method reads the result from csv.
        ProcessSHPtoCSV(argSHP, csv, "")

        Dim my_shp() = IO.File.ReadAllLines(txtOut.Text & "\" & outFolder & "\" & "myshp.csv")
        Dim xxs As Integer = 0
        IO.File.WriteAllLines(txtOut.Text & "\" & outFolder & "\" & "myshptmp.csv", my_shp)
        ' Destination ( delete first )
        IO.File.Copy(txtOut.Text & "\" & outFolder & "\" & "myshptmp.csv", txtOut.Text & "\" & outFolder & "\" & "myshp.csv", True)

        Dim mywkt As New List(Of String)

        Dim myf As String = "myshp.csv"
        ' The CSV is queried as a table named after its file name; ds_xml gets the same columns
        ' and a row-by-row copy of the data, matched by column caption.
        Dim ds As DataSet = GetODBCDataSet(csv, "Select * from [" & myf & "]", myf)
        Dim ds_xml As DataSet = ds.Clone

        For Each s As Object In ds.Tables(0).Rows
            Dim ox As DataRow = ds_xml.Tables(0).Rows.Add()
            For Each dc As DataColumn In ds.Tables(0).Columns
                ox(dc.Caption) = s(dc.Caption)
            Next
        Next
        ds_xml.AcceptChanges()
        ' add xml fields to csv
        Dim myutm As New List(Of DeedUTM)
        Dim mynewCSV As String = ""

        ' The header is the column captions, unquoted and comma-joined, with the trailing comma
        ' trimmed; for columns wkt and layer it is "wkt,layer" followed by CRLF.
        For Each col As DataColumn In ds.Tables(0).Columns
            mynewCSV &= col.Caption & ","
        Next


        mynewCSV = mynewCSV.TrimEnd(",") & vbCrLf
        For Each row As DataRow In ds_xml.Tables(0).Rows
            Dim newcsvRow As String = ""
            For Each col As DataColumn In ds.Tables(0).Columns
                If col.Caption.ToLower = "wkt" Then
                    If row("wkt").ToString.ToLower.StartsWith("multilinestring") Then
                        ' Worked example: "MULTILINESTRING Z ((1 2 3,4 5 6),(7 8 9))" loses its
                        ' keyword and every z, then its outer and inner parentheses, leaving "1 2
                        ' 3,4 5 6,7 8 9", which splits into three vertices; all parts merge into
                        ' one vertex run.
                        Dim newwkt As String = row("wkt").ToString.ToLower.Replace("multilinestring", "")
                        newwkt = newwkt.Trim.Replace("z", "")
                        newwkt = newwkt.Trim.TrimStart(New Char() {"("}).TrimEnd(New Char() {")"})
                        newwkt = newwkt.Replace("(", "").Replace(")", "")
                        Dim wkts() As String = newwkt.ToString.Split(",")
                        Dim ut As DeedUTM
                        Try
                            ' A table without a layer column throws here and is ignored, leaving
                            ' ut.layer unset while the vertices are still collected.
                            ut.layer = row("layer").ToString
                        Catch ex As Exception
                            ' no layer found
                        End Try
                        For Each pack As String In wkts
                            Dim p() As String = pack.Split(" ")
                            ut.pnt2d.X = Format(p(0), "0.00")
                            ut.pnt2d.Y = Format(p(1), "0.00")
                            ' A vertex with two values gets Z = 0; one with three values takes the
                            ' third as Z.
                            If p.Length < 3 Then
                                ut.pnt2d.Z = 0
                            Else
                                ut.pnt2d.Z = p(2)
                            End If
                            myutm.Add(ut)
                        Next
                    Else
                        ' Other geometries are split at "(": "LINESTRING (1 2,3 4)" gives "1 2,3
                        ' 4" once the closing parenthesis is trimmed. A WKT with no "(" has no
                        ' wkt(1), and the resulting exception is not caught in this method.
                        Dim wkt() As String = row("wkt").ToString.Split(New Char() {"("}, StringSplitOptions.RemoveEmptyEntries)
                        wkt(1) = wkt(1).TrimEnd(")")
                        wkt = wkt(1).Split(",")
                        Dim ut As DeedUTM
                        Try
                            ut.layer = row("layer").ToString
                        Catch ex As Exception
                            ' no layer found
                        End Try
                        For Each pack As String In wkt
                            Dim p() As String = pack.Split(" ")
                            ut.pnt2d.X = Format(p(0), "0.00")
                            ut.pnt2d.Y = Format(p(1), "0.00")
                            If p.Length < 3 Then
                                ut.pnt2d.Z = 0
                            Else
                                ut.pnt2d.Z = p(2)
                            End If
                            myutm.Add(ut)
                        Next
                    End If
                End If
                ' Every value, wkt included, is wrapped in double quotes so commas inside the WKT
                ' stay within one field, e.g. "LINESTRING (1 2,3 4)","A".
                newcsvRow &= """" & row(col.Caption) & Chr(34) & ","
            Next
            Dim t As String = newcsvRow.TrimEnd(",") & vbCrLf
            mynewCSV &= t
        Next
        ' overwriteshapecsv file with values we will use
        IO.File.WriteAllText(xmlFolder & "\" & "myshp_xml.csv", mynewCSV)

        myf = "myshp_xml.csv"
        ds = GetODBCDataSet(xmlFolder & "\" & "myshp_xml.csv", "Select * from [" & myf & "]", myf)
        ' The CSV for the GeoJSON step is named from myName with dots turned into underscores:
        ' "Site_V2.shp" gives "Site_V2_shp.csv", and the GeoJSON becomes
        ' "Site_V2_Site_V2_shp.geojson".
        Dim mydxfn As String = myName.Replace(".", "_")
        IO.File.WriteAllText(xmlFolder & "\" & mydxfn & ".csv", mynewCSV)

        ProcessCSVtoGeoJSON2(xmlFolder & "\" & mydxfn & ".csv", xmlFolder & "\" & outFolder & "_" & mydxfn & ".geojson", IN_PROJ4, XML_SCHEMA, "")

        ' create xml tables for Input shape file
        Dim inXML As clsQGISXML = New clsQGISXML()
        Dim dsIN As DataSet = inXML.ProcessJSON(xmlFolder & "\" & outFolder & "_" & mydxfn & ".geojson", XML_SCHEMA)
        ' A Nothing result means no XML file is written. If the table has no wkt column, the
        ' removal throws and is ignored, and the XML is still written.
        If Not dsIN Is Nothing Then
            ' remove wkt from xml for display...
            Try
                dsIN.Tables(0).Columns.Remove("wkt")
            Catch ex As Exception

            End Try
            ' write xml file first ( force schema )
            dsIN.WriteXml(xmlFolder & "\" & outFolder & "_" & mydxfn & ".shp.gse.xml", XmlWriteMode.WriteSchema)
        End If
        inXML = Nothing
        dsIN = Nothing
        GC.Collect()
        ' After the XML is written, every .csv and .txt file in the output folder is deleted, so
        ' the folder keeps the GeoJSON and XML outputs but none of the intermediate tables.
        Dim fx() As String = IO.Directory.GetFiles(xmlFolder)
        For Each ff As String In fx
            If ff.ToLower.EndsWith(".csv") Or ff.ToLower.EndsWith(".txt") Then
                DeleteFile2(ff)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Converts one DXF into per-layer GeoJSON, XML tables and LAZ files in
    ''' &lt;out&gt;\&lt;name&gt;, plus a combined "&lt;name&gt;_ xyz.laz" of every vertex. When
    ''' chkMesh is set it also writes a meshed and resampled LAZ in the project's dxf\mesh folder.
    ''' The steps run in a fixed order: CSV export, line fix-up, WKT parsing into myutm, per-layer
    ''' GeoJSON and XML, the combined XYZ file, the optional mesh, then the per-layer XYZ files.
    ''' Each later step reads files that earlier ones wrote.
    ''' </summary>
    Private Sub ProcessDXF(ByVal argDXF As String)
        Dim XML_SCHEMA As String = "+proj=longlat +datum=WGS84 +no_defs"
        Dim IN_PROJ4 As String = cboProj4.Text

        Dim myDXF As String = argDXF
        ' For example, "Plan.v2.DXF" becomes "Plan_v2.dxf" because the second replace ignores
        ' case, and the output folder is then "Plan_v2".
        myDXF = myDXF.Replace(".", "_")
        myDXF = Replace(myDXF, "_dxf", ".dxf", Compare:=CompareMethod.Text)

        Dim myName As String
        Dim myPath As String
        GetFileName(myDXF, myName, myPath)
        Dim outFolder As String = myName.Replace(".dxf", "")

        Dim csv As String = txtOut.Text & "\" & outFolder & "\" & "mydxf.csv"
        Dim xmlFolder As String = txtOut.Text & "\" & outFolder
        CreateFolder(txtOut.Text & "\" & outFolder)
        ClearFolder(txtOut.Text & "\" & outFolder)
        If Val(txtDensify.Text) <= 0 Then
            ProcessDXFtoCSV(argDXF, csv, "")
        Else
            ProcessDXFtoCSV(argDXF, csv, "")
        End If

        ' read the csv to a temperary one to fix field names in csv header
        Dim my_dxf() = IO.File.ReadAllLines(txtOut.Text & "\" & outFolder & "\" & "mydxf.csv")
        Dim xxs As Integer = 0
        Dim nwkt As New List(Of String)
        Dim nlay As New List(Of String)
        For Each l As String In my_dxf
            ' Every ",0" after the quoted WKT, header included, becomes ",L0". A layer named 0
            ' therefore appears as L0 in the per-layer file names below.
            Dim q As Integer = l.IndexOf(Chr(34) & ",")
            ' q points at the first quote followed by a comma, so the WKT text before it is
            ' untouched; when a line has no such pair, q is -1 and the replacement covers the
            ' whole line.
            l = l.Substring(0, q + 1) & l.Substring(q + 1).Replace(",0", ",L0")
            my_dxf(xxs) = l
            ' Splitting on quotes gives ff(1) as the WKT and ff(2) as the rest, e.g. ",Road-Edge".
            ' Its commas are stripped and hyphens become underscores, so the layer is stored as
            ' "Road_Edge". The header row (xxs = 0) is rewritten but not collected.
            Dim ff() As String = l.Split(Chr(34))
            If xxs > 0 Then
                nwkt.Add(ff(1))
                Dim llx As String = ff(2).Replace(",", "")
                llx = llx.Replace("-", "_")
                nlay.Add(llx)
            End If
            xxs += 1
        Next
        IO.File.WriteAllLines(txtOut.Text & "\" & outFolder & "\" & "mydxftmp.csv", my_dxf)
        ' Destination ( delete first )
        IO.File.Copy(txtOut.Text & "\" & outFolder & "\" & "mydxftmp.csv", txtOut.Text & "\" & outFolder & "\" & "mydxf.csv", True)

        Dim mywkt As New List(Of String)

        Dim myf As String = "mydxf.csv"
        ' The table is rebuilt from the collected lists instead of by reading the CSV, so it has
        ' exactly two columns, wkt and layer, with rows in file order.
        Dim ds As DataSet = New DataSet
        ds.Tables.Add()
        ds.Tables(0).Columns.Add("wkt")
        ds.Tables(0).Columns.Add("layer")
        For k As Integer = 0 To nwkt.Count - 1
            Dim ox As DataRow = ds.Tables(0).Rows.Add()
            ox("wkt") = nwkt(k)
            ox("layer") = nlay(k)
        Next
        nwkt.Clear()
        nlay.Clear()

        Dim ds_xml As DataSet = ds.Clone

        ' Rows whose WKT starts with point or geometry (in any case) are left out of ds_xml, so
        ' they reach neither the layer files nor the vertex list.
        For Each s As Object In ds.Tables(0).Rows
            If s("wkt").ToString.ToLower.StartsWith("point") Then
            ElseIf s("wkt").ToString.ToLower.StartsWith("geometry") Then
            Else
                Dim ox As DataRow = ds_xml.Tables(0).Rows.Add()
                For Each dc As DataColumn In ds.Tables(0).Columns
                    ox(dc.Caption) = s(dc.Caption)
                Next
            End If
        Next
        ds_xml.AcceptChanges()
        ' add xml fields to csv
        Dim myutm As New List(Of DeedUTM)
        Dim mynewCSV As String = ""

        For Each col As DataColumn In ds.Tables(0).Columns
            mynewCSV &= col.Caption & ","
        Next


        mynewCSV = mynewCSV.TrimEnd(",") & vbCrLf
        For Each row As DataRow In ds_xml.Tables(0).Rows
            Dim newcsvRow As String = ""
            For Each col As DataColumn In ds.Tables(0).Columns
                If col.Caption.ToLower = "wkt" Then
                    If row("wkt").ToString.ToLower.StartsWith("multilinestring") Then
                        Dim newwkt As String = row("wkt").ToString.ToLower.Replace("multilinestring", "")
                        newwkt = newwkt.Trim.Replace("z", "")
                        newwkt = newwkt.Trim.TrimStart(New Char() {"("}).TrimEnd(New Char() {")"})
                        newwkt = newwkt.Replace("(", "").Replace(")", "")
                        Dim wkts() As String = newwkt.ToString.Split(",")
                        Dim ut As DeedUTM
                        Try
                            ut.layer = row("layer").ToString
                        Catch ex As Exception
                            ' no layer found
                        End Try
                        For Each pack As String In wkts
                            Dim p() As String = pack.Split(" ")
                            ' Val reads the leading number and turns unparsable text into 0, and
                            ' Format rounds to two decimals, so "12.3456" gives 12.35.
                            ut.pnt2d.X = Format(Val(p(0)), "0.00")
                            ut.pnt2d.Y = Format(Val(p(1)), "0.00")
                            If p.Length < 3 Then
                                ut.pnt2d.Z = 0
                            Else
                                ut.pnt2d.Z = p(2)
                            End If
                            myutm.Add(ut)
                        Next
                    ElseIf row("wkt").ToString.ToLower.StartsWith("polygon") Then
                        ' Polygon rings are flattened like multilinestrings: "POLYGON ((0 0,1 0,1
                        ' 1,0 0))" gives four vertices, the closing one included, and any inner
                        ' rings are appended to the same run.
                        Dim newwkt As String = row("wkt").ToString.ToLower.Replace("polygon", "")
                        newwkt = newwkt.Trim.Replace("z", "")
                        newwkt = newwkt.Trim.TrimStart(New Char() {"("}).TrimEnd(New Char() {")"})
                        newwkt = newwkt.Replace("(", "").Replace(")", "")
                        Dim wkts() As String = newwkt.ToString.Split(",")
                        Dim ut As DeedUTM
                        Try
                            ut.layer = row("layer").ToString
                        Catch ex As Exception
                            ' no layer found
                        End Try
                        For Each pack As String In wkts
                            Dim p() As String = pack.Split(" ")
                            ut.pnt2d.X = Format(Val(p(0)), "0.00")
                            ut.pnt2d.Y = Format(Val(p(1)), "0.00")
                            If p.Length < 3 Then
                                ut.pnt2d.Z = 0
                            Else
                                ut.pnt2d.Z = p(2)
                            End If
                            myutm.Add(ut)
                        Next
                    Else
                        Dim wkt() As String = row("wkt").ToString.Split(New Char() {"("})
                        wkt(1) = wkt(1).TrimEnd(")")
                        wkt = wkt(1).Split(",")
                        Dim ut As DeedUTM
                        Try
                            ut.layer = row("layer").ToString
                        Catch ex As Exception
                            ' no layer found
                        End Try
                        ' This first pass only fills myList and adds nothing to myutm. hasZ turns
                        ' true at the first vertex with a third value and stays true, so when
                        ' txtDensify is above 0 myList collects that vertex and every later one. A
                        ' vertex that fails to parse is skipped by the inner Try.
                        Dim hasZ As Boolean = False
                        Dim myList As New List(Of PNT2D)
                        For Each pack As String In wkt
                            Dim p() As String = pack.Split(" ")
                            Try
                                ut.pnt2d.X = Format(Val(p(0)), "0.00")
                                ut.pnt2d.Y = Format(Val(p(1)), "0.00")
                                If p.Length < 3 Then
                                    ut.pnt2d.Z = 0
                                Else
                                    ut.pnt2d.Z = p(2)
                                    hasZ = True
                                End If
                                If hasZ = True And Val(txtDensify.Text) > 0 Then
                                    myList.Add(ut.pnt2d)
                                End If
                            Catch ex As Exception
                                ' missing some minor values. so skip
                            End Try
                        Next
                        ' With collected vertices, the line goes to StationLine3DbyValue with the
                        ' txtDensify value, and only its returned points are kept. Otherwise the
                        ' WKT is parsed again and its own vertices are kept, so a 2D line, or a
                        ' densify value that is 0 or blank, keeps the original vertices.
                        If myList.Count > 0 Then
                            Dim newList() As PNT2D
                            newList = StationLine3DbyValue(myList.ToArray, Val(txtDensify.Text))
                            For Each nv As PNT2D In newList
                                ut.pnt2d.X = nv.X
                                ut.pnt2d.Y = nv.Y
                                ut.pnt2d.Z = nv.Z
                                myutm.Add(ut)
                            Next
                        Else
                            For Each pack As String In wkt
                                Dim p() As String = pack.Split(" ")
                                Try
                                    ut.pnt2d.X = Format(Val(p(0)), "0.00")
                                    ut.pnt2d.Y = Format(Val(p(1)), "0.00")
                                    If p.Length < 3 Then
                                        ut.pnt2d.Z = 0
                                    Else
                                        ut.pnt2d.Z = p(2)
                                    End If
                                    myutm.Add(ut)
                                Catch ex As Exception
                                    ' missing some minor values. so skip
                                End Try
                            Next
                        End If

                    End If

                End If
                newcsvRow &= """" & row(col.Caption) & Chr(34) & ","
            Next
            Dim t As String = newcsvRow.TrimEnd(",") & vbCrLf
            mynewCSV &= t
        Next
        ' overwriteshapecsv file with values we will use
        IO.File.WriteAllText(xmlFolder & "\" & "mydxf_xml.csv", mynewCSV)

        myf = "mydxf_xml.csv"
        ' From here ds is ds_xml, the filtered rows, so the layer list and the per-layer files
        ' cover only the rows kept above.
        ds = ds_xml
        ' get list of layer names
        Dim layers As New List(Of String)
        ' layers keeps each name once, in order of first appearance; IndexOf compares with case,
        ' so "Road" and "ROAD" become two layers.
        For Each s As Object In ds.Tables(0).Rows
            Dim l As String = s("layer").ToString
            If layers.IndexOf(l) < 0 Then
                layers.Add(l)
            End If
        Next
        For Each l As String In layers
            ' Single quotes are doubled for the DataTable filter syntax, so a layer named Kerb'A
            ' is selected with layer = 'Kerb''A'.
            Dim dr() As DataRow = ds.Tables(0).Select("layer = '" & l.Replace("'", "''") & "'")
            Dim dt As DataTable = ds.Tables(0).Clone
            For Each drows As DataRow In dr
                Dim newRow As DataRow = dt.Rows.Add()
                For Each c In dt.Columns
                    newRow(c.caption) = drows(c.caption)
                Next
            Next
            mynewCSV = ""
            For Each col As DataColumn In dt.Columns
                mynewCSV &= col.Caption & ","
            Next
            mynewCSV = mynewCSV.TrimEnd(",") & vbCrLf

            For Each row As DataRow In dt.Rows
                Dim newcsvRow As String = ""
                For Each col As DataColumn In dt.Columns
                    newcsvRow &= """" & row(col.Caption) & Chr(34) & ","
                Next
                Dim t As String = newcsvRow.TrimEnd(",") & vbCrLf
                mynewCSV &= t
            Next
            ' Each layer's rows go to <layer>.csv and on to "<outFolder>_<layer>.geojson" and
            ' ".shp.gse.xml"; folder "Plan" and layer L0 give Plan_L0.geojson. The "-select layer"
            ' argument is passed only on this DXF path.
            IO.File.WriteAllText(xmlFolder & "\" & l & ".csv", mynewCSV)

            ProcessCSVtoGeoJSON2(xmlFolder & "\" & l & ".csv", xmlFolder & "\" & outFolder & "_" & l & ".geojson", IN_PROJ4, XML_SCHEMA, "-select layer")

            ' create xml tables for Input shape file
            Dim inXML As clsQGISXML = New clsQGISXML()
            Dim dsIN As DataSet = inXML.ProcessJSON(xmlFolder & "\" & outFolder & "_" & l & ".geojson", XML_SCHEMA)
            If Not dsIN Is Nothing Then
                ' write xml file first ( force schema )
                dsIN.WriteXml(xmlFolder & "\" & outFolder & "_" & l & ".shp.gse.xml", XmlWriteMode.WriteSchema)
            End If

            inXML = Nothing
            dsIN = Nothing
            GC.Collect()
        Next
        ' All vertices of all layers go to xyz.txt with the invariant culture, so decimals use a
        ' point and cannot clash with the comma separator; txtPlusZ is not added here.
        Dim sw As New IO.StreamWriter(xmlFolder & "\" & "xyz.txt")
        sw.WriteLine("X,Y,Z")
        For Each ut As DeedUTM In myutm
            sw.WriteLine(ut.pnt2d.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ut.pnt2d.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ut.pnt2d.Z.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        sw.Close()
        sw.Dispose()
        sw = Nothing
        Dim xyzFailed As Boolean = False
        Try
            Dim ff() As String = IO.File.ReadAllLines(xmlFolder & "\" & "xyz.txt")
            ' A file holding only the header means there are no vertices, so it is deleted and no
            ' LAZ is made. Otherwise las2las.exe from the potree folder under the application
            ' reads it as xyz and writes "<outFolder>_ xyz.laz", the name DelauneyProcess gets
            ' below.
            If ff.Length < 2 Then
                DeleteFile2(xmlFolder & "\" & "xyz.txt")
            Else
                ' convert to laz
                Dim svr As String = Application.StartupPath & "\potree\las2las.exe"

                Dim lpro As New Process
                lpro.StartInfo.FileName = svr
                lpro.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                lpro.StartInfo.Arguments = "-i """ & xmlFolder & "\xyz.txt"" -iparse xyz -o """ & xmlFolder & "\" & outFolder & "_ xyz.laz"""
                lpro.Start()
                lpro.WaitForExit()
                lpro.Dispose()
                lpro = Nothing
            End If
        Catch ex As Exception
            ' A failure here, such as a missing las2las.exe, is reported and sets xyzFailed, so
            ' the mesh step, which needs that LAZ, is skipped.
            xyzFailed = True
            g_Form.ShowMessage("Point conversion failed: " & ex.Message, False)
        End Try
        GC.Collect()
        ' MESH
        If chkMesh.Checked AndAlso Not xyzFailed Then
            ' This converts seconds to milliseconds, so 30 gives 30000. Blank or non-numeric
            ' text counts as 0.
            Dim wt As Integer = CInt(Val(txtWaitTime.Text)) * 1000
            Try
                ' DelauneyProcess waits for its program to exit. The loop then spins for wt ms
                ' before PLYtoLAZ samples "<outFolder>_ xyz_DELAUNAY.ply" with txtMeshPts; with wt
                ' = 0 the loop ends at once. Exceptions in this block are ignored.
                DelauneyProcess(xmlFolder & "\" & outFolder & "_ xyz.laz", txtMeshLength.Text)
                Dim sw2 As New Stopwatch
                sw2.Start()
                Do Until sw2.ElapsedMilliseconds >= wt
                Loop
                sw2 = Nothing
                PLYtoLAZ(xmlFolder & "\" & outFolder & "_ xyz_DELAUNAY.ply", txtMeshPts.Text)
            Catch ex As Exception

            End Try
            ' After a second wait of wt ms, the sampled LAS is copied into the project's dxf\mesh
            ' folder, and LAStoLAZ compresses the copy there and deletes it; the LAS in the output
            ' folder stays. If the file is missing, the copy throws, the exception is ignored, and
            ' no mesh LAZ appears.
            Dim meshFolder As String = g_rootProjects & "\" & g_Project & "\dxf\mesh"
            CreateFolder(meshFolder)
            Dim swWait As New Stopwatch
            swWait.Start()
            Do Until swWait.ElapsedMilliseconds >= wt
            Loop
            Try
                IO.File.Copy(xmlFolder & "\" & outFolder & "_ xyz_DELAUNAY_SAMPLED_POINTS.las", meshFolder & "\" & outFolder & "_ xyz_DELAUNAY_SAMPLED_POINTS.las", True)
                LAStoLAZ(meshFolder & "\" & outFolder & "_ xyz_DELAUNAY_SAMPLED_POINTS.las")
            Catch ex As Exception

            End Try
            swWait.Stop()
            swWait = Nothing

        End If
        ' The per-layer point files repeat the xyz.txt step but keep only the vertices whose layer
        ' matches, ignoring case, and add Val(txtPlusZ.Text) to Z. A Z of 10 with txtPlusZ "1.5"
        ' is written as 11.5, and each file becomes "<outFolder>_<layer>.laz".
        For Each layer As String In layers
            sw = New IO.StreamWriter(xmlFolder & "\" & layer & ".txt")
            sw.WriteLine("X,Y,Z")
            For Each ut As DeedUTM In myutm
                If ut.layer.ToLower = layer.ToLower Then
                    sw.WriteLine(ut.pnt2d.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ut.pnt2d.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & (ut.pnt2d.Z + Val(txtPlusZ.Text)).ToString(System.Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            sw.Close()
            sw.Dispose()
            sw = Nothing
            Try
                Dim ff() As String = IO.File.ReadAllLines(xmlFolder & "\" & layer & ".txt")
                ' A header-only file means the layer produced no parsable vertices, so it is
                ' removed and no LAZ is made; a las2las failure for one layer is ignored and the
                ' loop goes on.
                If ff.Length < 2 Then
                    DeleteFile2(xmlFolder & "\" & layer & ".txt")
                Else
                    ' convert to laz
                    Dim svr As String = Application.StartupPath & "\potree\las2las.exe"

                    Dim lpro As New Process
                    lpro.StartInfo.FileName = svr
                    lpro.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    lpro.StartInfo.Arguments = "-i """ & xmlFolder & "\" & layer & ".txt"" -iparse xyz -o """ & xmlFolder & "\" & outFolder & "_" & layer & ".laz"""
                    lpro.Start()
                    lpro.WaitForExit()
                    lpro.Dispose()
                    lpro = Nothing
                End If
            Catch ex As Exception

            End Try
            ' This cleanup runs inside the layer loop, after the current layer's LAZ exists. It
            ' deletes every .csv and .txt in the folder, including mydxf.csv, xyz.txt and the
            ' per-layer CSVs. Later layers write their .txt files afresh, so they are unaffected.
            Dim fx() As String = IO.Directory.GetFiles(xmlFolder)
            For Each ff As String In fx
                If ff.ToLower.EndsWith(".csv") Or ff.ToLower.EndsWith(".txt") Then
                    DeleteFile2(ff)
                End If
            Next

        Next
    End Sub


    ''' <summary>
    ''' The output name is the path with .las replaced by .laz. Any existing LAZ is
    ''' deleted first, and the LAS is deleted after laszip exits whether or not it produced output.
    ''' </summary>
    Private Sub LAStoLAZ(ByVal argLAS As String)
        Dim svr As String = Application.StartupPath & "\potree\" & "laszip.exe"
        Dim vpro As New Process
        vpro.StartInfo.FileName = svr
        ' Replace ignores case and changes every ".las" in the path, so "a_SAMPLED_POINTS.LAS"
        ' gives "a_SAMPLED_POINTS.laz".
        Dim mylaz As String = Replace(argLAS, ".las", ".laz", Compare:=CompareMethod.Text)
        DeleteFile2(mylaz)
        vpro.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        vpro.StartInfo.Arguments = "-i """ & argLAS & """ -o """ & mylaz & """"
        vpro.Start()
        vpro.WaitForExit()
        vpro.Dispose()
        DeleteFile2(argLAS)
    End Sub
    ''' <summary>
    ''' Lists the file names, not full paths, in txtFolder.Text that end in .dxf when RadioButton1
    ''' is checked, or in .shp otherwise, ignoring case; subfolders are not searched, and a missing
    ''' folder makes GetFiles throw.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListView1.Items.Clear()
        Dim dxfs() As String = IO.Directory.GetFiles(txtFolder.Text)
        If RadioButton1.Checked = True Then
            For Each dxf As String In dxfs
                Dim myName As String
                Dim myPath As String
                GetFileName(dxf, myName, myPath)
                If myName.ToLower.EndsWith(".dxf") Then
                    ListView1.Items.Add(myName)
                End If
            Next
        Else
            For Each dxf As String In dxfs
                Dim myName As String
                Dim myPath As String
                GetFileName(dxf, myName, myPath)
                If myName.ToLower.EndsWith(".shp") Then

                    ListView1.Items.Add(myName)
                End If
            Next
        End If

    End Sub

    Private Sub cboProj4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        ' Each time the list opens it is refilled from proj4_defaults.txt, one PROJ string per
        ' non-blank line, and the first entry is selected. Without that file the list stays empty,
        ' so the g_ProjectionDefault entry added by the constructor is gone after the first
        ' drop-down.
        Dim f As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        cboProj4.Items.Clear()
        If IO.File.Exists(f) Then
            Dim s() As String = IO.File.ReadAllLines(f)
            For Each prj As String In s
                If prj.Trim <> "" Then cboProj4.Items.Add(prj)
            Next
        End If
        If cboProj4.Items.Count > 0 Then cboProj4.SelectedIndex = 0
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        ' The button is disabled for the run and re-enabled on the early exit. Nothing runs
        ' without projection text, because both converters pass it on as the input projection.
        butGetFeatures.Enabled = False
        If cboProj4.Text = "" Then
            butGetFeatures.Enabled = True
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        ' Checked items are processed one after another on this thread; the mode is read from
        ' RadioButton1 for each item, and each bare name is joined to the current txtFolder.Text.
        For Each s As ListViewItem In ListView1.CheckedItems

            If RadioButton1.Checked = True Then
                ProcessDXF(txtFolder.Text & "\" & s.Text)
            Else
                ProcessSHP(txtFolder.Text & "\" & s.Text)
            End If
        Next
        butGetFeatures.Enabled = True
        Me.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub frmProcessDXF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any license value other than exactly "professional" disables Panel1 and shows a message;
        ' the form still opens.
        If g_3DLicense <> "professional" Then
            Panel1.Enabled = False
            g_Form.ShowMessage("Tools requires Professional Publisher license.", False)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Switching mode clears the list and resets the input and output folders to the project's dxf
    ''' or shp folder and its out subfolder, creating them if needed; a folder chosen through
    ''' Button1 is replaced.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ListView1.Items.Clear()
        If RadioButton1.Checked = True Then
            txtFolder.Text = g_rootProjects & "\" & g_Project & "\dxf"
            CreateFolder(txtFolder.Text)
            txtOut.Text = txtFolder.Text & "\out"
            CreateFolder(txtOut.Text)
        Else
            txtFolder.Text = g_rootProjects & "\" & g_Project & "\shp"
            CreateFolder(txtFolder.Text)
            txtOut.Text = txtFolder.Text & "\out"
            CreateFolder(txtOut.Text)
        End If
    End Sub
End Class
