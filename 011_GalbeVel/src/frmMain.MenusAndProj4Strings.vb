' Handlers on the main form for folder size summaries, the tool checklist, per-project projection
' defaults, a help link, readme text and registration, plus helpers that turn CSV rows of
' projection parameters into proj4 strings. The size summary fills ListView1, and a double-click
' on one of its rows opens a detail form for that folder. The proj4 helpers are driven by Button7,
' which writes their output to a CSV. Project defaults live in each project's defaults.ini and in
' a shared proj4_defaults.txt list; cboProj4's drop-down reads that list and cboProject's text
' change appends to it. CheckRegistration tests a 30-day window from saved settings before calling
' clsZToolsGsGO and, failing that, showing frmRegistration.
Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports System.Diagnostics
Imports GalbeVel.modGeometry
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "TOOLS MENU"

    ''' <summary>
    ''' Lists each subfolder of the folder named in cboSummarizeFolder as one row with its file
    ''' count and size in gigabytes, then writes the grand total of all rows to labelTotal.
    ''' </summary>
    Private Sub linkSummarizeFolders_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkSummarizeFolders.LinkClicked
        Cursor = Cursors.WaitCursor

        'Summarize a any list of Project Folders for size

        Dim strDirList() As String = Directory.GetDirectories(cboSummarizeFolder.Text)

        ' Old rows and the old total are cleared so that a second run does not add to the first.
        ListView1.Items.Clear()
        labelTotal.Text = "Total "

        Dim dblSizeTotal As Double = 0.0
        Dim dblSize As Double
        Dim dblSizeTotalAllProjects As Double = 0.0

        For Each strProjectFolder As String In strDirList
            Dim strName As String
            Dim strPath As String
            ' GetFileName fills strName, which becomes the row's text; the double-click handler
            ' later joins that text back onto the summarized folder.
            modFeaturestoPointCloud.GetFileName(strProjectFolder, strName, strPath)

            Dim NumberOfFiles As Integer = 0
            ' Reset for each project so that every row shows only its own size, while
            ' dblSizeTotalAllProjects keeps growing across rows.
            dblSizeTotal = 0.0
            Dim NumberOfFilesTotal As Integer = 0

            Dim objSearchDirs As New clsSearchDirs
            ' DirList from clsSearchDirs supplies the folders whose files are counted for this
            ' project.
            objSearchDirs.SearchDirs(strProjectFolder)

            Dim ListItem As ListViewItem = ListView1.Items.Add(strName)

            For Each ide As String In objSearchDirs.DirList
                ' A folder that cannot be listed or read throws into the empty Catch, so it adds
                ' nothing to the count or size and the loop goes on.
                Try
                    Dim strFilePath() As String = Directory.GetFiles(ide)
                    NumberOfFiles = strFilePath.Length
                    'number of files for each folder
                    NumberOfFilesTotal = NumberOfFilesTotal + NumberOfFiles
                    'total number of files for the whole project and all sub directories   
                    For Each strFile As String In strFilePath
                        Dim theFileInfo As New IO.FileInfo(strFile)
                        '1e+9 changes from bytes to gigabytes
                        dblSize = theFileInfo.Length / 1.0E+9
                        dblSizeTotal = dblSizeTotal + dblSize
                    Next
                Catch ex As Exception
                End Try
            Next
            ' Subitems are added in this order, file count then size, which decides the column
            ' each value lands in.
            ListItem.SubItems.Add(NumberOfFilesTotal.ToString)
            ListItem.SubItems.Add(Format(dblSizeTotal, "0.000"))
            dblSizeTotalAllProjects = dblSizeTotalAllProjects + dblSizeTotal

            objSearchDirs = Nothing
        Next

        labelTotal.Text = "Total Size: " & Format(dblSizeTotalAllProjects, "0.000 GB")

        Cursor = Cursors.Default
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' A double-click on empty space leaves no selection, so nothing opens.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim lvItem As ListViewItem = ListView1.SelectedItems(0)

        Dim fm As frmProjectFolders = New frmProjectFolders
        ' The path is built from the folder that was summarized and the item text.
        fm.FillDirs(cboSummarizeFolder.Text & "\" & lvItem.Text)
        ' ShowDialog blocks until the form closes, so Dispose runs only after the user is done
        ' with it.
        fm.ShowDialog()
        fm.Dispose()
        fm = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the string from scratch so that unchecked tools drop out; each checked item is
    ''' followed by a pipe, so checking A and B gives "A|B|".
    ''' </summary>
    Private Sub linkSaveUpdateTools_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkSaveUpdateTools.LinkClicked
        'Save updated checklist of active tools
        m_ToolActive = ""
        For i As Integer = 0 To chkToolList.Items.Count - 1
            If chkToolList.GetItemChecked(i) Then m_ToolActive = m_ToolActive & chkToolList.Items.Item(i) & "|"
        Next

        ' The file under g_rootProjects is removed and rewritten with only the checked names, and
        ' the tool tree is reloaded after the write.
        modFeaturestoPointCloud.DeleteFile2(g_rootProjects & "\InactiveTool.lst")
        File.WriteAllText(g_rootProjects & "\InactiveTool.lst", m_ToolActive)

        'Rebuild treeView1
        LoadToolTree()
    End Sub

#End Region

#Region "Project Menu"

    ''' <summary>
    ''' Refills the list each time it opens, so edits to proj4_defaults.txt show without a restart.
    ''' Blank or whitespace-only lines are skipped, and a missing file leaves the list empty.
    ''' </summary>
    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        Dim argFileName As String = g_rootData & "\common\preferences\proj4_defaults.txt"

        cboProj4.Items.Clear()
        If File.Exists(argFileName) Then
            Dim strAllLines() As String = File.ReadAllLines(argFileName)
            For Each strL As String In strAllLines
                If strL.Trim <> "" Then
                    cboProj4.Items.Add(strL)
                End If
            Next
        End If
        ' Selecting the first entry replaces whatever text was in the box when the list opened.
        If cboProj4.Items.Count > 0 Then cboProj4.SelectedIndex = 0
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Writes the project's defaults.ini as four section headers, [PROJ4], [REFLAYER], [HOTSPOT]
    ''' and [MAXZOOM], each followed by its value on the next line. cboProject_TextChanged reads
    ''' [PROJ4] back through ReadINI.
    ''' </summary>
    Private Sub butSaveDefaultProj4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveDefaultProj4.Click
        g_ProjectionDefault = cboProj4.Text

        Dim strIni As String
        strIni = "[PROJ4]" & vbCrLf & g_ProjectionDefault & vbCrLf & "[REFLAYER]" & vbCrLf & cboReferenceLayer.Text & vbCrLf & "[HOTSPOT]" & vbCrLf & cboHotSpots.Text & vbCrLf

        strIni = strIni & "[MAXZOOM]" & vbCrLf & txtMaxZoom.Text

        'Save to Ini
        Try
            ' A write failure, such as a project folder that does not exist, is swallowed, so the
            ' rest of the handler still runs.
            File.WriteAllText(g_rootProjects & "\" & cboProject.Text & "\defaults.ini", strIni)
        Catch ex As Exception
        End Try

        ' SaveSetting keeps the string in the current user's program settings across runs. The box
        ' is then cleared, so the next save applies only to the project unless it is ticked again.
        If chkMakeGlobal.Checked = True Then
            SaveSetting("GeoSync GO", "AM Tools", "GlobalProj4", cboProj4.Text)
            g_ProjectionGlobal = cboProj4.Text
            chkMakeGlobal.Checked = False
        End If

        'Set ArcGIS Map Service
        Dim strMapService As String = ""
        ' Three lowercased names pick a stored service address and any other text is used as
        ' typed; an empty box leaves strMapService empty.
        If txtArcGISService.Text <> "" Then
            Select Case txtArcGISService.Text.ToLower
                Case "imagery" : strMapService = g_MapImagery
                Case "kentucky base map" : strMapService = g_MapKyBaseMap
                Case "tennessee imagery" : strMapService = g_MapTnImagery
                Case Else
                    strMapService = txtArcGISService.Text
            End Select
        End If
        ' At user scope the value lasts for processes started later, and an empty string removes
        ' the variable, as SetEnvironmentVariable does for empty values.
        Environment.SetEnvironmentVariable("AVAArcGISProvider", strMapService, EnvironmentVariableTarget.User)

    End Sub


    ''' <summary>
    ''' Runs on every change to the project name, but acts only when a folder of that name already
    ''' exists under g_rootProjects.
    ''' </summary>
    Private Sub cboProject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.TextChanged

        'If the Project Already Exists, then read the proj4
        If Directory.Exists(g_rootProjects & "\" & cboProject.Text) Then
            Try
                'Set to proj4 Global
                cboProj4.Text = g_ProjectionGlobal

                Try
                    Dim strTmp As String = ""
                    strTmp = ReadINI(g_rootProjects & "\" & cboProject.Text & "\defaults.ini", "[PROJ4]")
                    ' Values of 10 characters or fewer are ignored, so an empty or truncated
                    ' [PROJ4] entry leaves the global string in place.
                    If strTmp.Length > 10 Then
                        cboProj4.Text = strTmp
                    End If

                Catch ex As Exception
                End Try

            Catch ex As Exception
            End Try

            'If the proj4 is not defined in proj4_defaults.txt, then add it
            Dim strProj4File = g_rootData & "\common\preferences\proj4_defaults.txt"
            Try
                If File.Exists(strProj4File) Then
                    Dim strPrefs As String = File.ReadAllText(strProj4File)
                    ' The test is a substring match on the whole file. A string that is part of an
                    ' existing line counts as present, and an empty cboProj4 text always counts as
                    ' present and is never appended.
                    If strPrefs.Contains(cboProj4.Text) = False Then
                        strPrefs &= vbCrLf & cboProj4.Text
                        File.WriteAllText(strProj4File, strPrefs)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    
#End Region

    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
    End Sub

    Private Sub TreeView1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.MouseHover
    End Sub



#Region "Help Menu"

    Private Sub ZToolsRoadmapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZToolsRoadmapToolStripMenuItem.Click
        Dim objP As New System.Diagnostics.Process
        objP.StartInfo.FileName = "https://docs.example/ztools-roadmap"
        ' UseShellExecute hands the address to the shell so that the default browser opens it;
        ' disposing the Process object right after Start does not close the browser.
        objP.StartInfo.UseShellExecute = True
        objP.Start()
        objP.Dispose()
        objP = Nothing
    End Sub

#End Region


    ''' <summary>
    ''' Builds out27.csv from nad27.csv and projop_wparm.csv in the projections folder. For each
    ''' zone row, it finds the parameter row whose first field equals the zone's eighth field, and
    ''' that row's third field picks the proj4 builder. Each output line holds the name, the code in
    ''' parentheses and the quoted proj4 string.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim argPath As String = Application.StartupPath & "\projections\nad27.csv"
        Dim argPath9807 As String = Application.StartupPath & "\projections\projop_wparm.csv"
        Dim argFile As String = Application.StartupPath & "\projections\out27.csv"

        Dim strList() As String = File.ReadAllLines(argPath)
        Dim strlist9807() As String = File.ReadAllLines(argPath9807)
        Dim line As String
        Dim strOutput As String = ""

        ' Starts at 1 to skip the header row of nad27.csv.
        For i As Integer = 1 To strList.Length - 1

            line = strList(i)
            Dim a() = line.Split(",")

            Dim srid As String = a(0)
            Dim Name As String = a(1)
            Dim proj4 As String
            ' Example: "Zone A (ft)" becomes "Zone A _ft", so the only parentheses left in the
            ' output line are the ones around srid.
            Name = Name.Replace("(", "_")
            Name = Name.Replace(")", "")

            Dim OpCode As String = a(7)
            ' Names containing "utm" in any letter case are skipped entirely.
            If Not Name.ToLower.Contains("utm") Then
                ' The whole parameter file is scanned for each zone, and every matching row
                ' appends its own line, so two matches give two output lines.
                For Each li As String In strlist9807
                    Dim a2() = li.Split(",")
                    If a2(0) = OpCode Then

                        ' Method codes other than these three add nothing to the output.
                        Select Case a2(2)
                            Case "9807"
                                proj4 = Get9807Proj4String(li, "NAD27")
                                strOutput = strOutput & Name & " (" & srid & ")," & """" & proj4 & """" & vbCrLf
                            Case "9802"
                                proj4 = Get9802Proj4String(li, "NAD27")
                                strOutput = strOutput & Name & " (" & srid & ")," & """" & proj4 & """" & vbCrLf
                            Case "9801"
                                proj4 = Get9801Proj4String(li, "NAD27")
                                strOutput = strOutput & Name & " (" & srid & ")," & """" & proj4 & """" & vbCrLf

                        End Select
                    End If
                Next
            End If

        Next

        'SAVE STRING
        File.WriteAllText(argFile, strOutput)

    End Sub

    ''' <summary>
    ''' Fills a tmerc template from one parameter row. Latitude of origin comes from field 4,
    ''' central meridian from field 7, scale factor from field 10 as text, false easting and
    ''' northing from fields 13 and 16, and the unit code from field 17. With datum NAD27, the GRS80
    ''' and towgs84 terms are swapped for +datum=NAD27.
    ''' </summary>
    Private Function Get9807Proj4String(ByVal argS As String, Optional ByVal datum As String = "NAD83") As String

        Dim line As String = argS
        Dim a() = line.Split(",")
        Dim neg As Boolean
        Dim US As Boolean
        Dim k As String

        Dim proj4Tmerc As String = "+proj=tmerc +lat_0=<LAT_0> +lon_0=<LON_0> +k=<K> +x_0=<X_0> +y_0=<Y_0> +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=<UNITS> +no_defs"

        If datum = "NAD27" Then
            proj4Tmerc = "+proj=tmerc +lat_0=<LAT_0> +lon_0=<LON_0> +k=<K> +x_0=<X_0> +y_0=<Y_0> +datum=NAD27 +units=<UNITS> +no_defs"
        End If

        Dim Units As String = "us-ft"
        neg = False
        ' 9001 maps to m, 9002 to ft, and any other code, an empty field included, to us-ft.
        Select Case a(17)
            Case "9001"
                US = True
                Units = "m"
            Case "9002"
                Units = "ft"
            Case Else
                Units = "us-ft"
        End Select

        ' A whole-number field gets ".0000" appended before DMStoDeg, so "37" becomes "37.0000".
        If a(4).Contains(".") = False Then a(4) = a(4) & ".0000"
        Dim LAT0 As Double = Val(a(4))
        ' The sign is read from the raw field with Val before conversion, and the converted value
        ' is negated when that raw value was below zero.
        If LAT0 < 0 Then neg = True Else neg = False

        LAT0 = DMStoDeg(a(4))

        If neg = True Then LAT0 = -1 * LAT0

        Dim LON0 As Double = Val(a(7))
        If LON0 < 0 Then neg = True Else neg = False

        LON0 = DMStoDeg(a(7))

        If neg = True Then LON0 = -1 * LON0

        ' k goes into the string as the text read, with no parsing or rounding.
        k = a(10)

        Dim X0 As Double = Val(a(13))
        Dim Y0 As Double = Val(a(16))

        ' Easting and northing are turned into metres rounded to 4 places. For example, 2,000,000
        ' us-ft becomes 2000000*12/39.37 = 609601.2192, and 1,000,000 ft becomes 304800. Metre
        ' values are left as read.
        Select Case Units
            Case "us-ft"
                X0 = Math.Round((X0 * 12 / 39.37), 4)
                Y0 = Math.Round((Y0 * 12 / 39.37), 4)
            Case "ft"
                X0 = Math.Round((X0 * 0.3048), 4)
                Y0 = Math.Round((Y0 * 0.3048), 4)
        End Select

        ' Double.ToString drops trailing zeros, so a latitude of 37.5 is written as 37.5.
        proj4Tmerc = proj4Tmerc.Replace("<LAT_0>", LAT0.ToString)
        proj4Tmerc = proj4Tmerc.Replace("<LON_0>", LON0.ToString)
        proj4Tmerc = proj4Tmerc.Replace("<K>", k)
        proj4Tmerc = proj4Tmerc.Replace("<X_0>", X0.ToString)
        proj4Tmerc = proj4Tmerc.Replace("<Y_0>", Y0.ToString)
        proj4Tmerc = proj4Tmerc.Replace("<UNITS>", Units)

        Return proj4Tmerc
    End Function

    ''' <summary>
    ''' Uses the same row layout and unit handling as Get9807Proj4String but fills an lcc template
    ''' with one standard parallel. Both lat_1 and lat_0 carry the &lt;LAT_0&gt; placeholder, so
    ''' Replace writes the same latitude into both.
    ''' </summary>
    Private Function Get9801Proj4String(ByVal argS As String, Optional ByVal datum As String = "NAD83") As String

        Dim line As String = argS
        Dim a() = line.Split(",")
        Dim neg As Boolean
        Dim US As Boolean
        Dim k As String

        Dim proj4Lcc As String = "+proj=lcc +lat_1=<LAT_0> +lat_0=<LAT_0> +lon_0=<LON_0> +k=<K> +x_0=<X_0> +y_0=<Y_0> +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=<UNITS> +no_defs"

        If datum = "NAD27" Then
            proj4Lcc = "+proj=lcc +lat_1=<LAT_0> +lat_0=<LAT_0> +lon_0=<LON_0> +k=<K> +x_0=<X_0> +y_0=<Y_0> +datum=NAD27 +units=<UNITS> +no_defs"
        End If

        Dim Units As String = "us-ft"
        neg = False
        Select Case a(17)
            Case "9001"
                US = True
                Units = "m"
            Case "9002"
                Units = "ft"
            Case Else
                Units = "us-ft"
        End Select

        ' Only the latitude field gets ".0000" appended here; the longitude in field 7 goes to
        ' DMStoDeg as read.
        If a(4).Contains(".") = False Then a(4) = a(4) & ".0000"
        Dim LAT0 As Double = Val(a(4))
        If LAT0 < 0 Then neg = True Else neg = False

        LAT0 = DMStoDeg(a(4))

        If neg = True Then LAT0 = -1 * LAT0

        Dim LON0 As Double = Val(a(7))
        If LON0 < 0 Then neg = True Else neg = False

        LON0 = DMStoDeg(a(7))

        If neg = True Then LON0 = -1 * LON0

        k = a(10)

        Dim X0 As Double = Val(a(13))
        Dim Y0 As Double = Val(a(16))

        Select Case Units
            Case "us-ft"
                X0 = Math.Round((X0 * 12 / 39.37), 4)
                Y0 = Math.Round((Y0 * 12 / 39.37), 4)
            Case "ft"
                X0 = Math.Round((X0 * 0.3048), 4)
                Y0 = Math.Round((Y0 * 0.3048), 4)
        End Select

        proj4Lcc = proj4Lcc.Replace("<LAT_0>", LAT0.ToString)
        proj4Lcc = proj4Lcc.Replace("<LON_0>", LON0.ToString)
        proj4Lcc = proj4Lcc.Replace("<K>", k)
        proj4Lcc = proj4Lcc.Replace("<X_0>", X0.ToString)
        proj4Lcc = proj4Lcc.Replace("<Y_0>", Y0.ToString)
        proj4Lcc = proj4Lcc.Replace("<UNITS>", Units)

        Return proj4Lcc
    End Function

    ''' <summary>
    ''' Fills an lcc template with two standard parallels and no scale factor. Latitude of origin is
    ''' in field 4, central meridian in 7, the first and second parallels in 10 and 13, false
    ''' easting and northing in 16 and 19, and the unit code is still in field 17.
    ''' </summary>
    Private Function Get9802Proj4String(ByVal argS As String, Optional ByVal datum As String = "NAD83") As String

        Dim line As String = argS
        Dim a() = line.Split(",")
        Dim neg As Boolean
        Dim US As Boolean
        Dim LAT0, LAT1, LAT2 As Double
        Dim LON0 As Double

        Dim proj4Lcc As String = "+proj=lcc +lat_1=<LAT_1> +lat_2=<LAT_2> +lat_0=<LAT_0> +lon_0=<LON_0> +x_0=<X_0> +y_0=<Y_0> +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=<UNITS> +no_defs"

        If datum = "NAD27" Then
            proj4Lcc = "+proj=lcc +lat_1=<LAT_1> +lat_2=<LAT_2> +lat_0=<LAT_0> +lon_0=<LON_0> +x_0=<X_0> +y_0=<Y_0> +datum=NAD27 +units=<UNITS> +no_defs"
        End If

        Dim Units As String = "us-ft"
        neg = False
        Select Case a(17)
            Case "9001"
                US = True
                Units = "m"
            Case "9002"
                Units = "ft"
            Case Else
                Units = "us-ft"
        End Select

        If a(4).Contains(".") = False Then a(4) = a(4) & ".0000"
        LAT0 = Val(a(4))
        If LAT0 < 0 Then neg = True Else neg = False

        LAT0 = DMStoDeg(a(4))

        If neg = True Then LAT0 = -1 * LAT0


        ' Here every angle field, not just the latitude, gets ".0000" when it has no decimal
        ' point.
        If a(7).Contains(".") = False Then a(7) = a(7) & ".0000"
        LON0 = Val(a(7))
        ' neg is set again for each angle, so one field's sign never carries into the next.
        If LON0 < 0 Then neg = True Else neg = False

        LON0 = DMStoDeg(a(7))

        If neg = True Then LON0 = -1 * LON0

        If a(10).Contains(".") = False Then a(10) = a(10) & ".0000"
        LAT1 = Val(a(10))
        If LAT1 < 0 Then neg = True Else neg = False

        LAT1 = DMStoDeg(a(10))

        If neg = True Then LAT1 = -1 * LAT1


        If a(13).Contains(".") = False Then a(13) = a(13) & ".0000"
        LAT2 = Val(a(13))
        If LAT2 < 0 Then neg = True Else neg = False

        LAT2 = DMStoDeg(a(13))

        If neg = True Then LAT2 = -1 * LAT2

        ' Easting and northing get the same conversion to metres as in Get9807Proj4String.
        Dim X0 As Double = Val(a(16))
        Dim Y0 As Double = Val(a(19))


        Select Case Units
            Case "us-ft"
                X0 = Math.Round((X0 * 12 / 39.37), 4)
                Y0 = Math.Round((Y0 * 12 / 39.37), 4)
            Case "ft"
                X0 = Math.Round((X0 * 0.3048), 4)
                Y0 = Math.Round((Y0 * 0.3048), 4)
        End Select

        proj4Lcc = proj4Lcc.Replace("<LAT_0>", LAT0.ToString)
        proj4Lcc = proj4Lcc.Replace("<LAT_1>", LAT1.ToString)
        proj4Lcc = proj4Lcc.Replace("<LAT_2>", LAT2.ToString)
        proj4Lcc = proj4Lcc.Replace("<LON_0>", LON0.ToString)
        proj4Lcc = proj4Lcc.Replace("<X_0>", X0.ToString)
        proj4Lcc = proj4Lcc.Replace("<Y_0>", Y0.ToString)
        proj4Lcc = proj4Lcc.Replace("<UNITS>", Units)

        Return proj4Lcc
    End Function

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
    End Sub


#Region "Tools Tab"
    ''' <summary>
    ''' One handler serves all four radio buttons, chosen by control name in lower case.
    ''' CheckedChanged fires both for the button being cleared and for the one being set, so the
    ''' Checked test lets only the newly selected one change txtReadme.
    ''' </summary>
    Private Sub radReadmeUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radReadmeUpdates.CheckedChanged, radReadmeFree.CheckedChanged, radReadmeCredits.CheckedChanged, radEULA.CheckedChanged
        Dim Radio As RadioButton = CType(sender, System.Windows.Forms.RadioButton)
        Select Case Radio.Name.ToLower
            Case "radreadmeupdates"
                If Radio.Checked Then txtReadme.Text = My.Resources.updates
            Case "radreadmefree"
                If Radio.Checked Then txtReadme.Text = My.Resources.freesoftwareoffer
            Case "radreadmecredits"
                If Radio.Checked Then txtReadme.Text = My.Resources.credits
            Case "radeula"
                If Radio.Checked Then txtReadme.Text = My.Resources.ixtavik_eula
        End Select
    End Sub
#End Region

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
    End Sub

    ''' <summary>
    ''' Returns True when the saved registration date is under 30 days old, or when clsZToolsGsGO
    ''' accepts the customer ID, computer name and code either before or after frmRegistration is
    ''' shown. Otherwise it returns g_IsTrial, and any error in these checks returns False.
    ''' </summary>
    Private Function CheckRegistration() As Boolean

        Dim PathReg As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\IxtaVik\Z-Tools\ztools.cfg"

        ' A missing file, a decrypt failure or too few fields all end in the empty Catch, which
        ' leaves the saved settings as they were.
        Try

            '1. See if ztools.cfg exists
            If File.Exists(PathReg) Then
                Dim contents As String = File.ReadAllText(PathReg)
                contents = Decrypt(contents, "CONFIG_KEY_PLACEHOLDER")
                ' The decrypted text is split on pipes into customer ID, code, computer name and
                ' date. The settings are updated only when the third field matches this computer's
                ' name, ignoring case.
                Dim ar() = contents.Split("|")
                If ar(2).ToLower = My.Computer.Name.ToLower Then
                    My.Settings.CustomerID = ar(0)
                    My.Settings.RegCode = ar(1)
                    My.Settings.RegDate = ar(3)
                    My.Settings.Save()
                End If
            End If


        Catch

        End Try
        '2. Read the CustFile 
        '   If the reg key matches the tier reg code registered for this computer, then return true. 

        Try
            Dim CustID As String = My.Settings.CustomerID
            Dim RegCode As String = My.Settings.RegCode
            ' This fallback date makes the 30-day test fail when RegDate cannot be read from the
            ' settings.
            Dim RegDate As Date = "1/1/2000"
            Try
                RegDate = My.Settings.RegDate
            Catch
            End Try

            ' DateDiff counts day boundaries crossed. A date 10 days back gives 10 and passes,
            ' while one 30 or more days back moves on to the clsZToolsGsGO check.
            If DateAndTime.DateDiff(DateInterval.Day, RegDate, Date.Now) < 30 Then
                'Registration is good for 30 days
                Return True
            End If

            Dim IC As New clsZToolsGsGO
            If IC.CheckforComputerName(CustID, My.Computer.Name, RegCode) Then
                ' Saving the current date starts a new 30-day window, so later calls skip the
                ' check until that window runs out.
                My.Settings.RegCode = RegCode
                My.Settings.RegDate = Date.Now
                My.Settings.Save()
                Return True
            End If

            '3. *else* Prompt for the registration form, record that result in the settings
            Dim f As New frmRegistration
            f.ShowDialog()
            f.Dispose()
            f = Nothing

            ' The customer ID is read again after the dialog closes, so a value saved while it was
            ' open is used; the same IC object runs the second check.
            CustID = My.Settings.CustomerID
            If IC.CheckforComputerName(CustID, My.Computer.Name, RegCode) Then
                My.Settings.RegCode = RegCode
                My.Settings.RegDate = Date.Now
                My.Settings.Save()
                Return True
            End If

            'If Registration is still not complete, fall back to the trial status
            Return g_IsTrial


        Catch

            Return False

        End Try

    End Function


End Class
