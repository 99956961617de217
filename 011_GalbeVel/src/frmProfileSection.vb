' Builds elevation profiles along polyline features read from XML layer files in a project folder
' and shows them as text and charts. The user picks a layer (QGIS exports are converted when the
' list opens), a name field and an optional beginning-station field. Preview then fills the tree
' with one node per feature, whose child node Name keys hold length, interval, beginning station
' and geometry. A run reads those keys for each checked node, projects and stations the line, and
' samples elevations from ASCII DEM tiles indexed in m_DemIndex or from a web lookup. It writes
' CSV files and keeps each file's path in the node's Tag, which selecting a node reads back into
' the text box and LoadChart.
Imports System.IO

Public Class frmProfileSection
    ''' <summary>
    ''' Tile index built by BuildDemIndex: one table, one row per .asc file, holding its lower-left
    ''' corner (llx, lly) and upper-right corner (llx2, lly2). The local profile methods read
    ''' Tables(0) directly, so the index must exist before a local run.
    ''' </summary>
    Private m_DemIndex As DataSet = Nothing
    ''' <summary>
    ''' Every sampled point with its elevation in Z, collected across all features in one local run.
    ''' It is cleared at the start of each local run.
    ''' </summary>
    Private m_MasterList As New List(Of modFeaturestoPointCloud.PNT2D)

    ''' <summary>
    ''' Opens each .asc header once to record its grid and extent. The profile loops can then pick a
    ''' tile by a plain bounding-box test without reading every file for every point.
    ''' </summary>
    Private Sub BuildDemIndex()

        m_DemIndex = Nothing

        Dim dSet As New DataSet
        Dim dt As DataTable = dSet.Tables.Add
        dt.Columns.Add("name")
        dt.Columns.Add("ncols", GetType(Integer))
        dt.Columns.Add("nrows", GetType(Integer))
        dt.Columns.Add("nsize", GetType(Double))
        dt.Columns.Add("llx", GetType(Double))
        dt.Columns.Add("lly", GetType(Double))
        dt.Columns.Add("llx2", GetType(Double))
        dt.Columns.Add("lly2", GetType(Double))
        dt.Columns.Add("dx", GetType(Double))
        dt.Columns.Add("dy", GetType(Double))
        dt.Columns.Add("dsize", GetType(Double))
        dt.Columns.Add("file")

        Dim files As String()

        ' Only this folder itself is searched, so tiles in subfolders are not indexed.
        Dim strFolder As String = txtFolder.Text + "\z_tools\dem"
        ' A missing or empty folder gives an empty index, and then no sample finds a tile.
        If IO.Directory.Exists(strFolder) Then
            files = IO.Directory.GetFiles(strFolder, "*.asc")
        Else
            files = New String() {}
        End If

        Dim strPath As String
        Dim strName, strDir As String
        Dim dem As clsAsciiDEM
        For Each strPath In files
            ' GetFileName fills strName and strDir through its arguments. Only strName is kept, as
            ' the display name.
            modFeaturestoPointCloud.GetFileName(strPath, strName, strDir)

            'file,name
            Dim row As DataRow = dt.Rows.Add()
            row("name") = strName
            row("file") = strPath
            dem = New clsAsciiDEM
            dem.InitializeDem(strPath, True)
            With dem
                row("llx") = .llx
                row("lly") = .lly
                row("nsize") = .nSize
                row("dx") = .dx
                row("dy") = .dy
                row("dsize") = .dSize
                row("ncols") = .nCols
                row("nrows") = .nRows
                ' The upper-right corner is the lower-left plus cell size times cell count. A zero
                ' nSize falls back to the separate dx/dy sizes. Example: llx 1000, nSize 5, nCols
                ' 200 gives llx2 = 1000 + 5*200 = 2000.
                If .nSize = 0 Then
                    row("llx2") = .llx + (.dx * .nCols)
                    row("lly2") = .lly + (.dy * .nRows)
                Else
                    row("llx2") = .llx + (.nSize * .nCols)
                    row("lly2") = .lly + (.nSize * .nRows)
                End If
            End With

        Next

        ' The index is assigned only after every file has been read, so an exception partway
        ' through leaves m_DemIndex as Nothing rather than half built.
        m_DemIndex = dSet
        ' Binds the same table to the grid for display. Its DataError handler suppresses
        ' conversion errors from these typed columns.
        Me.DataGridView1.DataSource = dt


    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Dim fileBrowser As New FolderBrowserDialog
        fileBrowser.SelectedPath = "c:\"
        If fileBrowser.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Me.txtFolder.Text = fileBrowser.SelectedPath
        End If

        fileBrowser.Dispose()
        fileBrowser = Nothing

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        g_Form.Cursor = Cursors.WaitCursor

        ' Exports the selected layer's first table as CSV into the xml\csv subfolder, which is
        ' created first.
        Dim strFolder As String = txtFolder.Text & "\xml\csv"
        CreateFolder(strFolder)

        Dim dSet As New DataSet
        dSet.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ExportCSV(strFolder, cboXML.Text, dSet.Tables(0), False, True)

        g_Form.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds the layer list each time it opens, keeping only files whose second table's first
    ''' row has geometrytype polyline. Files ending in .qgis.xml are converted in place along the
    ''' way.
    ''' </summary>
    Private Sub cboXML_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXML.DropDown

        Me.cboXML.Items.Clear()

        ' Creating the folder first keeps GetFiles from failing on a new project.
        modFeaturestoPointCloud.CreateFolder(txtFolder.Text & "\xml")

        Dim dSet As DataSet
        Dim files As String() = IO.Directory.GetFiles(txtFolder.Text & "\xml")
        For Each strPath As String In files

            Dim strDir, strName As String
            modFeaturestoPointCloud.GetFileName(strPath, strName, strDir)

            ' The suffix test is case-insensitive, but the name may still end in upper or mixed
            ' case.
            If strPath.ToLower.EndsWith(".qgis.xml") Then
                'convert xml to recognizable format

                Dim gse As New clsQGISXML
                Dim xmlDoc As DataSet = gse.ProcessXML(strPath)
                strName = strName.Replace(" ", "_")
                ' Swaps the suffix for the lowercase ".qgis.xml" so the Replace calls below find
                ' it whatever case the file used. Example: "My Roads.QGIS.XML" becomes
                ' "My_Roads.qgis.xml", written as "My_Roads.shp.gse.xml".
                strName = strName.Substring(0, strName.Length - ".qgis.xml".Length) & ".qgis.xml"
                xmlDoc.WriteXml(strDir & "\" & strName.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)

                ' The QGIS source is deleted once converted, so the next drop-down sees only the
                ' .shp.gse.xml copy.
                File.Delete(strPath)
                gse = Nothing

                ' Unlike the other branch, this comparison is case-sensitive and has no ToString.
                If xmlDoc.Tables(1).Rows(0)("geometrytype") = "polyline" Then
                    Me.cboXML.Items.Add(strName.Replace(".qgis.xml", ".shp.gse.xml"))
                End If

                xmlDoc.Dispose()
                xmlDoc = Nothing

            Else

                dSet = New DataSet
                dSet.ReadXml(strPath, XmlReadMode.ReadSchema)

                ' Every other file in the folder is read as a schema-bearing DataSet with at least
                ' two tables. A file without them throws here.
                If dSet.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then Me.cboXML.Items.Add(strName)

                dSet.Dispose()
                dSet = Nothing

            End If

        Next

    End Sub

    ''' <summary>
    ''' Lists the chosen layer's columns for the name and beginning-station pickers and shows the
    ''' feature count.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXML.SelectedIndexChanged

        If Me.cboXML.Text = "" Then Return

        Dim dSet As New DataSet
        dSet.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        Me.cboName.Items.Clear()
        Me.cboBegSta.Items.Clear()
        ' "None" sits at index 0, which the preview and run code read as a beginning station of
        ' zero.
        Me.cboBegSta.Items.Add("None")

        Me.labCnt.Text = "Cnt: " & dSet.Tables(0).Rows.Count.ToString

        Dim dColumn As DataColumn
        For Each dColumn In dSet.Tables(0).Columns
            Me.cboName.Items.Add(dColumn.Caption)
            Me.cboBegSta.Items.Add(dColumn.Caption)
        Next
        Me.cboBegSta.SelectedIndex = 0

    End Sub

#Region "first pass"

    ''' <summary>
    ''' Builds the tree and writes profiles in one pass, without a preview step. Intervals come from
    ''' the layer's gslength field rather than the preview settings.
    ''' </summary>
    Private Sub ProfileUsingLocalDems2()
        g_Form.Cursor = Cursors.WaitCursor
        Me.TreeView1.Nodes.Clear()

        Dim dInterval As Double
        Dim nID As Integer
        Dim dBegSta As Double = 0

        m_MasterList.Clear()

        dInterval = 0
        dBegSta = 0
        Dim row As DataRow
        Dim ds As New DataSet
        ds.ReadXml(txtFolder.Text & "\xml\" & Me.cboXML.Text, XmlReadMode.ReadSchema)

        nID = 0
        Dim objTreeNode As TreeNode

        For Each row In ds.Tables(0).Rows

            nID += 1

            objTreeNode = TreeView1.Nodes.Add(row(Me.cboName.Text).ToString)
            If objTreeNode.Text = "" Then objTreeNode.Text = "Unknown"
            objTreeNode.Nodes.Add("Length: " & row.Item("gslength"))

            ' One twentieth of the stored length, with a floor of 50. Example: gslength 600 gives
            ' 30, raised to 50; gslength 2000 gives 100.
            dInterval = row.Item("gslength") / 20
            If dInterval < 50 Then dInterval = 50
            objTreeNode.Nodes.Add("Interval: " & dInterval)

            Dim strGeometer As String = row.Item("geometry")

            Dim arrPNTs() As modFeaturestoPointCloud.PNT2D = modFeaturestoPointCloud.GetPNTF(strGeometer)

            dBegSta = 0
            If Me.cboBegSta.SelectedIndex <> 0 Then
                If Not IsDBNull(row.Item(Me.cboBegSta.Text)) Then dBegSta = Val(row.Item(Me.cboBegSta.Text))
            End If


            ' Points are projected before measuring and stationing, so the interval is in the
            ' projected units.
            If Me.cboElevSource.Text.ToLower = "kentucky" Then
                arrPNTs = NAD83PointstoKYSingleZone(arrPNTs)
            Else
                arrPNTs = NAD83PointstoUTMFeet(arrPNTs)
            End If

            Dim dLength As Double = MeasureDistance2(arrPNTs)

            arrPNTs = StationLinebyValue(arrPNTs, dInterval)
            Dim arrPNTs2 As modFeaturestoPointCloud.PNT2D() = Nothing

            If Me.cboElevSource.Text.ToLower = "kentucky" Then
                arrPNTs2 = KYSingleZonePointstoNAD83(arrPNTs)
            Else

            End If

            Dim lst As New List(Of String)
            lst.Add("sta,elev,x,y")

            Dim i As Integer = 0
            Dim dStart As Double = 0

            dStart = dBegSta
            Dim strDemFile As String
            Dim tbl As DataTable = m_DemIndex.Tables(0)
            Dim dumRec As DataRow

            ' Each station point takes the last index row whose box strictly contains it. A point
            ' exactly on a tile edge, or outside every tile, gets no row and is skipped, while
            ' dStart still advances.
            For i = 0 To arrPNTs.Length - 1
                Dim dem As New clsAsciiDEM
                Dim dElev As String = ""
                dumRec = Nothing

                For Each r As DataRow In tbl.Rows
                    If arrPNTs(i).X > r("llx") And arrPNTs(i).X < r("llx2") Then
                        If arrPNTs(i).Y > r("lly") And arrPNTs(i).Y < r("lly2") Then
                            dumRec = r
                        End If
                    End If
                Next

                If IsNothing(dumRec) = False Then
                    strDemFile = dumRec("file")
                    dem.InitializeDem(strDemFile, False)
                    ' Each sample opens its tile again through a new clsAsciiDEM. Val turns a
                    ' non-numeric result into 0.
                    dElev = dem.GetDemValue(arrPNTs(i).X, arrPNTs(i).Y)
                    Dim dElev2 As Double = Val(dElev)
                    dElev = dElev2.ToString

                    lst.Add(dStart.ToString & "," & dElev & "," & arrPNTs(i).X.ToString & "," & arrPNTs(i).Y.ToString)

                    Dim pt As modFeaturestoPointCloud.PNT2D

                    pt.X = arrPNTs(i).X
                    pt.Y = arrPNTs(i).Y
                    pt.Z = Val(dElev)
                    m_MasterList.Add(pt)

                End If
                dStart += dInterval
                dem = Nothing
            Next


            Dim strTxt As String = ""
            For Each strS As String In lst
                strTxt += strS & vbCrLf
            Next

            ' The output folder is named after the layer file up to its first dot. Example:
            ' "roads.shp.gse.xml" gives "roads".
            Dim arrXMLFile As String() = Me.cboXML.Text.Split(".")
            Dim strOutFolder As String = Me.txtFolder.Text & "\output_profile\" & arrXMLFile(0)
            Try
                System.IO.Directory.CreateDirectory(strOutFolder)
            Catch ex As Exception

            End Try
            ' The sequence number makes the file name unique even when several features share a
            ' name.
            Dim strName As String = row.Item(Me.cboName.Text) & "_" & nID.ToString
            strName = strName.Replace(" ", "_") & ".csv"
            IO.File.WriteAllText(strOutFolder & "\" & strName, strTxt)

            objTreeNode.Name = strOutFolder & "\" & strName
            GC.Collect()

        Next

        ' All features' points from this run go to a single numbered point file in the layer's
        ' output folder.
        Dim stroutFolder2 As String = Me.txtFolder.Text & "\output_profile\" & (Me.cboXML.Text.Split("."))(0)
        Dim strOut As String = ""
        nID = 0
        For Each masterPt As modFeaturestoPointCloud.PNT2D In m_MasterList
            nID += 1
            strOut += nID.ToString & "," & masterPt.X.ToString & "," & masterPt.Y.ToString & "," & masterPt.Z.ToString & ",PNT" & vbCrLf
        Next

        IO.File.WriteAllText(stroutFolder2 & "\master_points.csv", strOut)


        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs the local-DEM profile for each checked node, using the interval, beginning station and
    ''' geometry that butPreview stored in child nodes 1, 2 and 3. The child order written by
    ''' butPreview must therefore stay the same.
    ''' </summary>
    Private Sub ProfileUsingLocalDems()
        g_Form.Cursor = Cursors.WaitCursor


        Dim dInterval As Double
        Dim dBegSta As Double = 0

        m_MasterList.Clear()

        dInterval = 0
        dBegSta = 0
        Dim cnt As Integer = 0
        For Each node As TreeNode In Me.TreeView1.Nodes
            ' Clearing every Tag first means an unchecked node shows no file from an earlier run.
            node.Tag = Nothing
            If node.Checked Then

                cnt += 1
                ' The child node's Name is a string, converted to Double on assignment.
                dInterval = node.Nodes(1).Name


                dBegSta = 0
                Dim strGeometer As String = node.Nodes(3).Name

                dBegSta = node.Nodes(2).Name
                Dim arrPNTs() As modFeaturestoPointCloud.PNT2D = modFeaturestoPointCloud.GetPNTF(strGeometer)

                If Me.cboElevSource.Text.ToLower = "kentucky" Then
                    arrPNTs = NAD83PointstoKYSingleZone(arrPNTs)
                Else
                    arrPNTs = NAD83PointstoUTMFeet(arrPNTs)
                End If

                Dim dLength As Double = MeasureDistance2(arrPNTs)

                arrPNTs = StationLinebyValue(arrPNTs, dInterval)
                Dim arrPNTs2 As modFeaturestoPointCloud.PNT2D() = Nothing

                If Me.cboElevSource.Text.ToLower = "kentucky" Then
                    arrPNTs2 = KYSingleZonePointstoNAD83(arrPNTs)
                Else

                End If

                Dim lst As New List(Of String)
                lst.Add("sta,elev,x,y")

                Dim i As Integer = 0
                Dim dStart As Double = 0

                ' Stations start at the beginning station and step by the interval for every
                ' generated point. Example: start 100, interval 50 gives 100, 150, 200.
                dStart = dBegSta
                Dim strDemFile As String
                Dim tbl As DataTable = m_DemIndex.Tables(0)
                Dim dumRec As DataRow

                For i = 0 To arrPNTs.Length - 1
                    Dim dem As New clsAsciiDEM
                    Dim dElev As String = ""
                    dumRec = Nothing

                    For Each r As DataRow In tbl.Rows
                        If arrPNTs(i).X > r("llx") And arrPNTs(i).X < r("llx2") Then
                            If arrPNTs(i).Y > r("lly") And arrPNTs(i).Y < r("lly2") Then
                                dumRec = r
                            End If
                        End If
                    Next

                    If IsNothing(dumRec) = False Then
                        strDemFile = dumRec("file")
                        dem.InitializeDem(strDemFile, False)
                        dElev = dem.GetDemValue(arrPNTs(i).X, arrPNTs(i).Y)
                        Dim dElev2 As Double = Val(dElev)
                        dElev = dElev2.ToString

                        Dim pnt As New modFeaturestoPointCloud.PNT2D
                        pnt.X = arrPNTs(i).X
                        pnt.Y = arrPNTs(i).Y
                        pnt.Z = Val(dElev)
                        ' A zero elevation, from no value or a non-numeric one, is left out of
                        ' both the CSV and the master list, but the station still advances. With
                        ' interval 50 from 100, a zero at the second point leaves rows for 100 and
                        ' 200 only.
                        If pnt.Z <> 0 Then
                            m_MasterList.Add(pnt)
                            lst.Add(dStart.ToString & "," & dElev & "," & arrPNTs(i).X.ToString & "," & arrPNTs(i).Y.ToString)
                        End If

                    End If
                    dStart += dInterval
                    dem = Nothing
                Next

                Dim strTxt As String = ""
                For Each strS As String In lst
                    strTxt += strS & vbCrLf
                Next

                Dim arrXMLFile As String() = Me.cboXML.Text.Split(".")
                Dim strOutFolder As String = Me.txtFolder.Text & "\z_tools\output_profile\" & arrXMLFile(0)
                Try
                    System.IO.Directory.CreateDirectory(strOutFolder)
                Catch ex As Exception

                End Try
                ' Nodes with empty text get a random GUID file name so they cannot overwrite each
                ' other.
                Dim strName As String = node.Text
                If strName = "" Then
                    Dim guid As Guid = Guid.NewGuid
                    strName = guid.ToString
                End If

                strName = strName.Replace(" ", "_") & ".csv"
                IO.File.WriteAllText(strOutFolder & "\" & strName, strTxt)

                ' AfterSelect and butGetFeatures_Click read this path back to show the profile.
                node.Tag = strOutFolder & "\" & strName

            End If

            GC.Collect()

        Next

        g_Form.Cursor = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' use web services
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProfileUsingWebServices2()

        g_Form.Cursor = Cursors.WaitCursor

        Me.TreeView1.Nodes.Clear()

        Dim dInterval As Double
        Dim dBegSta As Double = 0

        Dim ds As New DataSet
        ds.ReadXml(txtFolder.Text & "\xml\" & Me.cboXML.Text, XmlReadMode.ReadSchema)

        dInterval = 0
        dBegSta = 0
        For Each row As DataRow In ds.Tables(0).Rows

            Dim objTreeNode As TreeNode = TreeView1.Nodes.Add(row(Me.cboName.Text).ToString)
            If objTreeNode.Text = "" Then objTreeNode.Text = "Unknown"
            objTreeNode.Nodes.Add("Length: " & row.Item("gslength"))

            dInterval = row.Item("gslength") / 20
            objTreeNode.Nodes.Add("Interval: " & dInterval)

            Dim strGeometer As String = row.Item("geometry")

            dBegSta = 0
            If Me.cboBegSta.SelectedIndex <> 0 Then
                If Not IsDBNull(row.Item(Me.cboBegSta.Text)) Then dBegSta = Val(row.Item(Me.cboBegSta.Text))
            End If

            Dim arrPNTs() As modFeaturestoPointCloud.PNT2D = modFeaturestoPointCloud.GetPNTF(strGeometer)
            If Me.cboElevSource.Text.ToLower() = "kentucky" Then
                arrPNTs = NAD83PointstoKYSingleZone(arrPNTs)
            Else
                arrPNTs = NAD83PointstoUTMFeet(arrPNTs)
            End If

            Dim dlength As Double = MeasureDistance2(arrPNTs)

            arrPNTs = StationLinebyValue(arrPNTs, dInterval)
            Dim arrPNTs2 As modFeaturestoPointCloud.PNT2D() = Nothing

            If Me.cboElevSource.Text.ToLower() = "kentucky" Then
                arrPNTs2 = KYSingleZonePointstoNAD83(arrPNTs)
            Else

            End If

            Dim lst As New List(Of String)
            lst.Add("sta,elev,x,y")

            Dim i As Integer = 0
            Dim dStart As Double = 0

            dStart = dBegSta

            objTreeNode.Nodes.Add("Beg Sta: " & dBegSta)

            ' The loop walks arrPNTs2, the geographic copy of the stationed points, which is
            ' filled only in the kentucky branch. The CSV still records the projected X and Y from
            ' arrPNTs at the same index.
            For i = 0 To arrPNTs2.Length - 1

                Dim strElev As String = ""
                ' Passes Y before X to the lookup.
                strElev = modFeaturestoPointCloud.GetKYAPEDElevation(arrPNTs2(i).Y.ToString, arrPNTs2(i).X.ToString)

                Dim dElev As Double = Val(strElev)
                strElev = dElev.ToString

                lst.Add(dStart.ToString & "," & strElev & "," & arrPNTs(i).X.ToString & "," & arrPNTs(i).Y.ToString)
                dStart += dInterval

            Next

            Dim strTxt As String = ""
            For Each strS As String In lst
                strTxt += strS & vbCrLf
            Next

            Dim arrXMLFile As String() = Me.cboXML.Text.Split(".")
            Dim strOutFolder As String = Me.txtFolder.Text & "\z_tools\output_profile\" & arrXMLFile(0)
            Try
                System.IO.Directory.CreateDirectory(strOutFolder)
            Catch ex As Exception

            End Try
            Dim strName As String = row.Item(Me.cboName.Text).ToString
            If strName = "" Then
                Dim guid As Guid = Guid.NewGuid
                strName = guid.ToString
            End If

            strName = strName.Replace(" ", "_") & ".csv"
            IO.File.WriteAllText(strOutFolder & "\" & strName, strTxt)

            objTreeNode.Tag = strOutFolder & "\" & strName
            GC.Collect()

        Next

        g_Form.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Web-service run for each checked node, reading interval, geometry and beginning station from
    ''' the child node keys that butPreview wrote. Each node produces three files: a CSV, a
    ''' station/elevation text file and a numbered point text file.
    ''' </summary>
    Private Sub ProfileUsingWebServices()

        g_Form.Cursor = Cursors.WaitCursor

        Dim dInterval As Double = 0
        Dim dBegSta As Double = 0

        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Tag = Nothing
            If node.Checked Then

                dInterval = node.Nodes(1).Name
                Dim strGeometer As String = node.Nodes(3).Name
                dBegSta = node.Nodes(2).Name

                Dim arrPNTs() As modFeaturestoPointCloud.PNT2D = modFeaturestoPointCloud.GetPNTF(strGeometer)
                If Me.cboElevSource.Text.ToLower() = "kentucky" Then
                    arrPNTs = NAD83PointstoKYSingleZone(arrPNTs)
                Else
                    arrPNTs = NAD83PointstoUTMFeet(arrPNTs)
                End If
                ' Measured on the projected line before stationing and used below to cap the last
                ' station.
                Dim dlength As Double = MeasureDistance2(arrPNTs)

                arrPNTs = StationLinebyValue(arrPNTs, dInterval)
                Dim arrPNTs2 As modFeaturestoPointCloud.PNT2D() = Nothing

                If Me.cboElevSource.Text.ToLower = "kentucky" Then
                    arrPNTs2 = KYSingleZonePointstoNAD83(arrPNTs)
                Else

                End If

                ' The As New clause applies to each name in the list, so lst, lst2 and lst3 are
                ' three separate lists.
                Dim lst, lst2, lst3 As New List(Of String)
                lst.Add("sta,elev,x,y,d")

                Dim i As Integer = 0
                Dim dStart As Double = 0

                dStart = dBegSta

                For i = 0 To arrPNTs2.Length - 1

                    Dim strElev As String = ""
                    ' As in the other web run, only arrPNTs2 drives the loop, so the kentucky
                    ' branch must have filled it.
                    strElev = modFeaturestoPointCloud.GetKYAPEDElevation(arrPNTs2(i).Y.ToString, arrPNTs2(i).X.ToString)
                    strElev = Format(Val(strElev), "0.0")

                    lst.Add(Format(dStart, "0.0") & "," & strElev & "," & Format(arrPNTs(i).X, "0.00") & "," & Format(arrPNTs(i).Y, "0.00") & "," & (i + 1).ToString)
                    lst2.Add(Format(dStart, "0.0") & " " & strElev)
                    lst3.Add((i + 1).ToString & " " & Format(arrPNTs(i).X, "0.00") & " " & Format(arrPNTs(i).Y, "0.00") & " " & strElev & " STA" & Format(dStart, "0.0"))
                    dStart += dInterval
                    ' A station past the line's length is pulled back to the length rounded to a
                    ' whole unit. Example: length 1234.6, interval 100: after 1200 the next value
                    ' 1300 becomes 1235. Later steps keep adding the interval and clamping again.
                    If dStart > dlength Then
                        ' Format returns a string, which is converted back to Double on
                        ' assignment.
                        dStart = Format(dlength, "0")
                    End If


                Next

                Dim strTxt As String = ""
                For Each strS As String In lst
                    strTxt += strS & vbCrLf
                Next

                Dim arrXMLFile As String() = Me.cboXML.Text.Split(".")
                Dim strOutFolder As String = Me.txtFolder.Text & "\z_tools\output_profile\" & arrXMLFile(0)
                Try
                    System.IO.Directory.CreateDirectory(strOutFolder)
                Catch ex As Exception

                End Try
                Dim strName As String = node.Text
                If strName = "" Then
                    Dim guid As Guid = Guid.NewGuid
                    strName = guid.ToString
                End If


                strName = strName.Replace(" ", "_") & ".csv"
                IO.File.WriteAllText(strOutFolder & "\" & strName, strTxt)

                node.Tag = strOutFolder & "\" & strName

                strTxt = ""
                For Each strS As String In lst2
                    strTxt += strS & vbCrLf
                Next

                ' Space-separated station and elevation pairs in a file that shares the CSV's base
                ' name.
                IO.File.WriteAllText(strOutFolder & "\" & strName.Replace(".csv", "_se.txt"), strTxt)

                strTxt = ""
                For Each strS As String In lst3
                    strTxt += strS & vbCrLf
                Next

                ' Point number, X, Y, elevation and a station label per line, numbered from 1 in
                ' the same order as the CSV's d column.
                IO.File.WriteAllText(strOutFolder & "\" & strName.Replace(".csv", "_pxyzd.txt"), strTxt)

            End If

            GC.Collect()

        Next
        g_Form.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Needs both a layer and a name field. The run uses only nodes that are already in the tree
    ''' and checked, so butPreview must have run first.
    ''' </summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click

        Dim blnOK As Boolean = True

        If cboName.SelectedIndex < 0 Then blnOK = False
        If cboXML.SelectedIndex < 0 Then blnOK = False

        If blnOK = True Then

            Me.labRunning.Text = "Running..."
            Me.labRunning.ForeColor = Color.Red

            If Me.chkUseLocalDems.Checked Then
                ProfileUsingLocalDems()
            Else
                ProfileUsingWebServices()
            End If

        Else
            Dim strMsg As String = "Missing settings..."
            g_Form.ShowMessage(strMsg, False)
        End If

        'load textfile
        Try
            ' After the run, reloads whichever node is selected. A missing selection, or a file
            ' that fails to parse, throws into the empty Catch and leaves the display cleared.
            Dim selectedNode As TreeNode = Me.TreeView1.SelectedNode

            Me.Chart1.Titles.Clear()
            Me.Chart1.Series.Clear()
            Me.TextBox1.Text = ""

            Dim strFile As String = ""
            Dim strName As String = ""

            If selectedNode.Level = 0 Then
                strFile = selectedNode.Tag
                strName = selectedNode.Text
            Else
                strFile = selectedNode.Parent.Tag
                strName = selectedNode.Parent.Text
            End If

            If Not strFile Is Nothing Then
                If File.Exists(strFile) = True Then
                    Dim strTxt As String = IO.File.ReadAllText(strFile)
                    Me.TextBox1.Text = strTxt

                    TabControl1.TabPages(0).Text = strName
                    Dim strLst As String() = IO.File.ReadAllLines(strFile)
                    LoadChart(strLst)

                End If
            End If

        Catch ex As Exception

        End Try

        Me.labRunning.Text = "Waiting..."
        Me.labRunning.ForeColor = Color.Black

    End Sub


    ''' <summary>
    ''' Charts the first two CSV columns, station as X and elevation as Y. It skips the header line
    ''' and stops at the first blank line.
    ''' </summary>
    Private Sub LoadChart(ByVal argLst As String())
        Me.Chart1.Titles.Clear()
        Me.Chart1.Series.Clear()
        Me.Chart1.Titles.Add("Demo")

        Dim x, y As Double
        Dim dLastX, dLastY As Double

        Dim series1 As New System.Windows.Forms.DataVisualization.Charting.Series
        series1.Name = "Profile"
        series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        ' This minimum is replaced below, once the lowest elevation is known.
        Me.Chart1.ChartAreas(0).AxisY.Minimum = 800
        Me.Chart1.ChartAreas(0).AxisX.Minimum = 0
        Me.Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = 200

        Dim dMin As Double = 100000000
        Dim dMax As Integer = -100000000
        ' Because i starts at 1 to skip the header, Points(i - 1) is the point just added.
        For i = 1 To argLst.Length - 1
            Dim str As String = argLst(i)

            If str = "" Then Exit For

            Dim arr As String() = str.Split(",")
            Dim X1 As Double = arr(0)
            Dim Y1 As Double = arr(1)
            series1.Points.AddXY(X1, Y1)
            If series1.Points(i - 1).YValues(0) > dMax Then
                dMax = series1.Points(i - 1).YValues(0)
            End If
            If series1.Points(i - 1).YValues(0) < dMin Then
                dMin = series1.Points(i - 1).YValues(0)
            End If
            y = series1.Points(i - 1).YValues(0)
            x = series1.Points(i - 1).XValue
            dLastX = x
            dLastY = y

        Next


        ' Steps a floor up in hundreds until it passes the lowest elevation, then sets the axis
        ' 100 below it. Example: a minimum of 843.2 stops at 900 and gives an axis of 800. A
        ' minimum of 800 also gives 800. A minimum of -5 stops at 0 and gives -100. The 100000 cap
        ' ends the loop when no point was read.
        Dim sngFloor As Integer = 0
        Do
            If dMin < sngFloor Then
                dMin = sngFloor - 100
                Exit Do
            Else
                sngFloor += 100
                If sngFloor > 100000 Then
                    Exit Do
                End If
            End If

        Loop

        Me.Chart1.ChartAreas(0).AxisY.Minimum = dMin


        series1.MarkerSize = 3
        series1.MarkerColor = Color.Purple

        series1.Color = Color.Red
        series1.BorderDashStyle = Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        series1.BorderWidth = 3

        ' A second series of cross markers at the same points marks each sampled station on top of
        ' the dashed line.
        Dim series2 As New System.Windows.Forms.DataVisualization.Charting.Series
        series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point

        series2.MarkerStyle = Windows.Forms.DataVisualization.Charting.MarkerStyle.Cross
        series2.MarkerSize = 10
        series2.MarkerColor = Color.Black

        For i = 0 To series1.Points.Count - 1
            series2.Points.AddXY(series1.Points(i).XValue, series1.Points(i).YValues(0))
        Next

        Me.Chart1.Series.Add(series2)
        Me.Chart1.Series.Add(series1)


    End Sub

    ''' <summary>
    ''' Shows the profile of the selected feature. A child row resolves to its parent, whose Tag
    ''' holds the CSV path written by the last run. A node with no Tag, or whose file is gone,
    ''' leaves the text and chart empty.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        Me.Cursor = Cursors.WaitCursor

        Me.Chart1.Titles.Clear()
        Me.Chart1.Series.Clear()
        Me.TextBox1.Text = ""

        Dim strFile As String = ""
        Dim strName As String = ""

        If e.Node.Level = 0 Then
            strFile = e.Node.Tag
            strName = e.Node.Text
        Else
            strFile = e.Node.Parent.Tag
            strName = e.Node.Parent.Text
        End If

        If Not strFile Is Nothing Then
            If File.Exists(strFile) = True Then
                Dim strTxt As String = IO.File.ReadAllText(strFile)
                Me.TextBox1.Text = strTxt

                TabControl1.TabPages(0).Text = strName
                Dim strLst As String() = IO.File.ReadAllLines(strFile)
                LoadChart(strLst)

            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The folder is set before the checkbox because checking it can raise CheckedChanged, and
    ''' BuildDemIndex reads txtFolder.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtOutprojectiong.Items.Add(g_ProjectionDefault)
        Me.txtOutprojectiong.SelectedIndex = 0
        Me.txtOutprojectiong.Enabled = False

        ' "Kentucky" matches the lowercase "kentucky" tests in the profile methods, which pick the
        ' projection and fill the geographic points.
        Me.cboElevSource.Text = "Kentucky"
        Me.txtFolder.Text = g_rootProjects & "\" & g_Project
        Me.chkUseLocalDems.Checked = True

    End Sub


    ''' <summary>
    ''' Checking rebuilds the tile index from the current folder. Unchecking leaves the previous
    ''' index in place and only disables the projection picker.
    ''' </summary>
    Private Sub chkUseLocalDems_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseLocalDems.CheckedChanged
        g_Form.Cursor = Cursors.WaitCursor
        If chkUseLocalDems.Checked Then
            BuildDemIndex()
        End If
        Me.txtOutprojectiong.Enabled = chkUseLocalDems.Checked
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default error dialog when an index cell
    ''' cannot be displayed.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub


    ''' <summary>
    ''' Copies one chosen XML export into the project's xml folder, overwriting a file of the same
    ''' name. Any selection outside 0 to 3 leaves the path empty, so the directory test fails and no
    ''' dialog opens.
    ''' </summary>
    Private Sub butBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseXML.Click

        Dim frmImport As New frmImportFolders
        frmImport.ShowDialog()

        Dim strImport As String = ""
        Select Case frmImport.Selection
            Case 0
                ' Cases 0 and 1 point to export folders under the user's Documents; cases 2 and 3
                ' point to folders inside the current project.
                strImport = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer"
            Case 1
                strImport = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer\FromQGIS"
            Case 2
                strImport = g_rootProjects & "\" & g_Project & "\z_tools\layer_json"
            Case 3
                strImport = g_rootProjects & "\" & g_Project & "\z_tools\measure_json"
        End Select

        frmImport.Dispose()
        frmImport = Nothing

        Dim OpenFileDialog1 As New OpenFileDialog()
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.InitialDirectory = strImport

        Dim strName, strDir As String
        If IO.Directory.Exists(strImport) Then
            OpenFileDialog1.Filter = "Xml Export Files|*.xml"
            If OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
                modFeaturestoPointCloud.GetFileName(OpenFileDialog1.FileName, strName, strDir)
                File.Copy(OpenFileDialog1.FileName, txtFolder.Text & "\xml\" & strName, True)
            End If
        End If

        OpenFileDialog1.Dispose()
        OpenFileDialog1 = Nothing

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub


    ''' <summary>
    ''' Lists the subfolders under the DEM folder. It also unchecks and disables local DEMs until
    ''' one is chosen, so a later check rebuilds the index.
    ''' </summary>
    Private Sub cboDemFolder_DropDown(sender As Object, e As EventArgs) Handles cboDemFolder.DropDown

        If Not IO.Directory.Exists(txtFolder.Text + "\z_tools\dem") Then Exit Sub
        Dim lstFiles As String() = IO.Directory.GetDirectories(txtFolder.Text + "\z_tools\dem")

        Me.cboDemFolder.Items.Clear()
        chkUseLocalDems.Checked = False
        chkUseLocalDems.Enabled = False
        For Each file As String In lstFiles
            Dim strName, strDir As String
            modFeaturestoPointCloud.GetFileName(file, strName, strDir)
            Me.cboDemFolder.Items.Add(strName)
        Next



    End Sub

    ''' <summary>
    ''' A valid choice re-enables the checkbox but leaves it unchecked, so the user must check it to
    ''' trigger BuildDemIndex.
    ''' </summary>
    Private Sub cboDemFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDemFolder.SelectedIndexChanged
        chkUseLocalDems.Checked = False
        chkUseLocalDems.Enabled = False
        If cboDemFolder.SelectedIndex >= 0 Then
            If cboDemFolder.Text <> "" Then
                chkUseLocalDems.Checked = False
                chkUseLocalDems.Enabled = True
            End If
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    ''' <summary>
    ''' Fills the tree that both run methods read. Each feature node gets four children in fixed
    ''' order: length, interval, beginning station and geometry, each with its value stored in the
    ''' child's Name key.
    ''' </summary>
    Private Sub butPreview_Click(sender As Object, e As EventArgs) Handles butPreview.Click

        Me.TreeView1.Nodes.Clear()

        If Me.cboName.Text = "" Then Return

        Dim ds As New DataSet
        ds.ReadXml(txtFolder.Text & "\xml\" & Me.cboXML.Text, XmlReadMode.ReadSchema)

        Dim tblNode As TreeNode
        For Each row As DataRow In ds.Tables(0).Rows
            ' The node key comes from the muid_g column, so a layer without that column throws
            ' here.
            Dim objTreeNode As TreeNode = TreeView1.Nodes.Add(row("muid_g").ToString, row(Me.cboName.Text).ToString)
            If objTreeNode.Text = "" Then objTreeNode.Text = "Unk"

            Dim strGeometer As String = row.Item("geometry")

            Dim arrPNTs() As modFeaturestoPointCloud.PNT2D = modFeaturestoPointCloud.GetPNTF(strGeometer)

            If Me.cboElevSource.Text.ToLower = "kentucky" Then
                arrPNTs = NAD83PointstoKYSingleZone(arrPNTs)
            Else
                arrPNTs = NAD83PointstoUTMFeet(arrPNTs)
            End If

            ' The length is measured after projection and kept as a string so it can serve
            ' directly as the child node's key.
            Dim smlength As String = MeasureDistance2(arrPNTs)
            objTreeNode.Nodes.Add(smlength, "Length: " & smlength)

            ' Length divided by the maximum point count, floored at the minimum distance. Example:
            ' length 3000 with 20 points gives 150, raised to 200 if the minimum is 200. A count
            ' of 0 or non-numeric text makes Val return 0, so the division yields infinity for a
            ' nonzero length.
            Dim dblInterval As Double = smlength / Val(txtMaxPts.Text)
            If dblInterval < Val(txtMinDist.Text) Then dblInterval = Val(txtMinDist.Text)

            objTreeNode.Nodes.Add(dblInterval.ToString, "Interval: " & dblInterval.ToString)

            If Me.cboBegSta.Text <> "None" Then
                ' The parsed value becomes the node key and is read back by the run methods as
                ' child 2.
                objTreeNode.Nodes.Add(Val(row(Me.cboBegSta.Text).ToString), "BegSta: " & Val(row(Me.cboBegSta.Text).ToString))
            Else
                objTreeNode.Nodes.Add("0", "BegSta: 0")
            End If

            ' The text stays "geometry" while the full geometry string goes into Name, which the
            ' run methods read as child 3.
            tblNode = objTreeNode.Nodes.Add("geometry")
            tblNode.Name = row("geometry")

        Next

    End Sub

    ''' <summary>
    ''' Checks every feature node, so the next run processes all of them.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Checked = True
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Reloads the projection list from the preferences file each time it opens, skipping blank
    ''' lines. If the file is missing, the list stays empty and the default added in New is gone.
    ''' </summary>
    Private Sub txtOutprojectiong_DropDown(sender As Object, e As EventArgs) Handles txtOutprojectiong.DropDown

        Dim strFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        Me.txtOutprojectiong.Items.Clear()

        If IO.File.Exists(strFile) Then
            Dim strLines As String() = IO.File.ReadAllLines(strFile)
            For Each strLine As String In strLines
                If strLine.Trim = "" Then Continue For
                Me.txtOutprojectiong.Items.Add(strLine)
            Next
        End If

        If Me.txtOutprojectiong.Items.Count > 0 Then
            Me.txtOutprojectiong.SelectedIndex = 0
        End If

    End Sub

    Private Sub txtOutprojectiong_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtOutprojectiong.SelectedIndexChanged

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
End Class
