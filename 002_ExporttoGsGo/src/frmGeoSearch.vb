' Lets the user find a place by address, street intersection or a local quick-search XML file,
' then centres the ArcMap view on it and marks it. Address and intersection searches bind their
' results to DataGridView2, and quick searches fill TreeView1. Selecting a grid row or tree node
' sends coordinates to AddressLocation, which stores the point in m_GeoPnt and refreshes the view.
' The refresh raises the map's AfterDraw event, where m_Map_AfterDraw draws the marker and label
' at m_GeoPnt. The search folders persist in the registry between sessions: the folder buttons
' write them and the constructor reads them back.
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports GSOperations
Imports System.IO
Imports XGGeoCodeLib5
Imports GSOperations.Shared
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Public Class frmGeoSearch
    Private WithEvents m_Map As Map
    ''' <summary>
    ''' Point where the marker is drawn, in map coordinates. Nothing means m_Map_AfterDraw draws no
    ''' marker.
    ''' </summary>
    Dim m_GeoPnt As IPoint = Nothing
    ''' <summary>
    ''' Label drawn beside the marker. It is the first column of the chosen grid row or the text of
    ''' the chosen root tree node.
    ''' </summary>
    Dim m_GeoText As String = ""
    ''' <summary>
    ''' Quick-search DataSet kept between Button3 clicks so the XML file is not parsed on every
    ''' search.
    ''' </summary>
    Dim m_DS As DataSet = Nothing
    ''' <summary>
    ''' Full path that m_DS was read from. Button3 compares it with the current folder and file
    ''' selection.
    ''' </summary>
    Dim m_DSFile As String = ""

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stores the chosen folder under the same registry key that New reads, so the folder is
        ' restored the next time the form opens.
        Dim folderBrowser As New System.Windows.Forms.FolderBrowserDialog
        ' Show the FolderBrowserDialog.
        Dim result As DialogResult = folderBrowser.ShowDialog()
        If Not (result = Windows.Forms.DialogResult.Cancel) Then
            txtGeoSearchFolder.Text = folderBrowser.SelectedPath
            'save the folder path to the registry
            SaveSetting("GalveRio", "ArcExportTool", "GeoSearchFolder", folderBrowser.SelectedPath)
        End If
        folderBrowser.Dispose()
        folderBrowser = Nothing
    End Sub
    ''' <summary>
    ''' Geographic input is recognised by range alone. When |Y| &lt; 100 and |X| &lt; 360 the pair
    ''' is treated as GPS longitude/latitude and converted to the map's spatial reference. For
    ''' example, X=-85.76, Y=38.25 is converted, while state-plane feet such as X=1200000, Y=250000
    ''' are used unchanged. argSym is not read.
    ''' </summary>
    Private Sub AddressLocation(ByVal argX As Double, ByVal argY As Double, ByVal argSym As Integer, ByVal argLoc As String)
        Try
            m_GeoPnt = Nothing
            m_GeoPnt = New Point
            m_GeoText = argLoc

            m_GeoPnt.X = argX
            m_GeoPnt.Y = argY
            Dim env As Envelope
            ' And evaluates both sides, and both limits must hold. A projected coordinate with a
            ' small Y but a large X is left as it is.
            If (Math.Abs(argY) < 100) And (Math.Abs(argX) < 360) Then
                Dim clsTransformer As New clsTransformer
                clsTransformer.SpatialReference = m_Map.SpatialReference
                m_GeoPnt = clsTransformer.ConvertGPSCoordinates(m_GeoPnt)
            End If

            env = My.ArcMap.Document.ActiveView.Extent
            ' Only the centre changes, so the current zoom scale is kept.
            env.CenterAt(m_GeoPnt)
            My.ArcMap.Document.ActiveView.Extent = env
            ' The refresh raises AfterDraw on m_Map, and that handler draws the marker for the new
            ' m_GeoPnt.
            My.ArcMap.Document.ActiveView.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The list is rebuilt each time it opens, so files added to the folder show up without
    ''' reopening the form. If the folder text is empty or does not exist, the list stays empty.
    ''' </summary>
    Private Sub cboGeoSearchFile_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGeoSearchFile.DropDown
        Dim filename As String = Nothing
        Dim FilePath As String = Nothing


        cboGeoSearchFile.Items.Clear()
        If Directory.Exists(txtGeoSearchFolder.Text) Then
            Dim Files As String() = Directory.GetFiles(txtGeoSearchFolder.Text, "*.gse")
            For Each fil As String In Files
                ' The name that GetFileName places in filename is listed. FindAddress later joins
                ' it to the folder with "\" to rebuild the full path.
                GetFileName(fil, filename, FilePath)
                cboGeoSearchFile.Items.Add(filename)
            Next
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim folderBrowser As New System.Windows.Forms.FolderBrowserDialog
        ' Show the FolderBrowserDialog.
        Dim result As DialogResult = folderBrowser.ShowDialog()
        If Not (result = Windows.Forms.DialogResult.Cancel) Then
            txtQuickSearchFolder.Text = folderBrowser.SelectedPath
            'save the folder path to the registry
            SaveSetting("GalveRio", "ArcExportTool", "QuickSearchFolder", folderBrowser.SelectedPath)
        End If
        folderBrowser.Dispose()
        folderBrowser = Nothing
    End Sub

    ''' <summary>
    ''' Same as the geo-search list, but it matches files ending in .search.xml. Button3 reads the
    ''' chosen file with ReadXml.
    ''' </summary>
    Private Sub cboQuickSearchFile_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuickSearchFile.DropDown
        Dim filename As String = Nothing
        Dim FilePath As String = Nothing


        cboQuickSearchFile.Items.Clear()
        If Directory.Exists(txtQuickSearchFolder.Text) Then
            Dim Files As String() = Directory.GetFiles(txtQuickSearchFolder.Text, "*.search.xml")
            For Each fil As String In Files
                GetFileName(fil, filename, FilePath)
                cboQuickSearchFile.Items.Add(filename)
            Next
        End If

    End Sub
    ''' <summary>
    ''' The search object's output projection is set from txtAddressSearch.Tag before
    ''' InitializeSearch is called. The result table is then reshaped so the grid shows a "Result"
    ''' column plus lat, lng and a sequential fid.
    ''' </summary>
    Private Sub FindAddress()
        Try

            Dim xGGs As New clsXGGs
            Dim ds As DataSet
            Dim searchProjection As String
            Dim mapProjection As String

            DataGridView2.DataSource = Nothing
            DataGridView2.Rows.Clear()
            ' If the Tag is Nothing, or is a name not listed below, GoProjection is left unset.
            If txtAddressSearch.Tag IsNot Nothing Then 'save wgs84 state
                If txtAddressSearch.Tag.ToString.ToLower = "gcs_wgs_1984_prj" Then
                    xGGs.IsWGS84 = True
                    xGGs.GoProjection = "wgs84.txt"
                Else
                    Select Case txtAddressSearch.Tag.ToString.ToLower
                        Case "nad_1983_stateplane_kentucky_south_fips_1602_feet_prj"
                            xGGs.GoProjection = "kysz.txt"
                        Case "nad_1983_stateplane_kentucky_north_fips_1601_feet_prj"
                            xGGs.GoProjection = "kynz.txt"
                        Case "nad_1983_stateplane_kentucky_fips_1600_feet_prj"
                            xGGs.GoProjection = "ky1z.txt"
                        Case "nad_1983_stateplane_tennessee_fips_4100_feet_prj"
                            xGGs.GoProjection = "tn1z.txt"

                    End Select
                End If
            End If
            If xGGs.InitializeSearch(txtGeoSearchFolder.Text & "\" & cboGeoSearchFile.Text) Then
                searchProjection = xGGs.GetCurrentProjection()
                mapProjection = My.ArcMap.Document.FocusMap.SpatialReference.Name
                ' A search file in WGS 1984 is accepted whatever the map uses. Any other search
                ' projection must match the map's projection name, ignoring case.
                If searchProjection.ToLower = "gcs_wgs_1984" Then

                ElseIf searchProjection.ToLower <> mapProjection.ToLower Then
                    MsgBox("Projections do not match.  Cannot search.", MsgBoxStyle.Critical, "GeoSync GO")
                    Exit Sub
                End If
                ' Any exception from here on, including a Nothing DataSet reaching
                ' DataGridView2.DataSource, is caught below. The grid then stays empty.
                xGGs.FindAddress(txtAddressSearch.Text, 0)
                ds = xGGs.GetResults()
                If ds IsNot Nothing Then
                    ds.Tables(0).Columns(0).ColumnName = "Result"
                    ds.Tables(0).Columns("ylat").ColumnName = "lat"
                    ds.Tables(0).Columns("xlong").ColumnName = "lng"
                    ' fid is the zero-based row position. Three results get fids 0, 1 and 2 in the
                    ' order they were returned.
                    ds.Tables(0).Columns.Add("fid", GetType(System.Int32))
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ds.Tables(0).Rows(i).Item("fid") = i
                    Next
                End If
                DataGridView2.DataSource = ds.Tables(0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the same projection setup as FindAddress but skips the map-projection check. The
    ''' intersection query's results are labelled "Intersection".
    ''' </summary>
    Private Sub FindIntersection()
        Try

            Dim xGGs As New clsXGGs
            Dim ds As DataSet
            Dim searchText As String


            DataGridView2.DataSource = Nothing
            DataGridView2.Rows.Clear()
            If txtAddressSearch.Tag IsNot Nothing Then 'save wgs84 state
                If txtAddressSearch.Tag.ToString.ToLower = "gcs_wgs_1984_prj" Then
                    xGGs.IsWGS84 = True
                    xGGs.GoProjection = "wgs84.txt"
                Else
                    Select Case txtAddressSearch.Tag.ToString.ToLower
                        Case "nad_1983_stateplane_kentucky_south_fips_1602_feet_prj"
                            xGGs.GoProjection = "kysz.txt"
                        Case "nad_1983_stateplane_kentucky_north_fips_1601_feet_prj"
                            xGGs.GoProjection = "kynz.txt"
                        Case "nad_1983_stateplane_kentucky_fips_1600_feet_prj"
                            xGGs.GoProjection = "ky1z.txt"
                        Case "nad_1983_stateplane_tennessee_fips_4100_feet_prj"
                            xGGs.GoProjection = "tn1z.txt"
                    End Select
                End If
            End If
            searchText = ""
            If xGGs.InitializeSearch(txtGeoSearchFolder.Text & "\" & cboGeoSearchFile.Text) Then
                searchText = txtAddressSearch.Text
                ' The user types streets joined by "&". Each "&" is replaced with a comma before
                ' the search, so "Main St & 1st Ave" is passed as "Main St , 1st Ave".
                searchText = searchText.Replace("&", ",")
                xGGs.FindIntersection(searchText)
                ds = xGGs.GetResults()

                If ds IsNot Nothing Then
                    ds.Tables(0).Columns(0).ColumnName = "Intersection"
                    ds.Tables(0).Columns("ylat").ColumnName = "lat"
                    ds.Tables(0).Columns("xlong").ColumnName = "lng"
                    ds.Tables(0).Columns.Add("fid", GetType(System.Int32))
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ds.Tables(0).Rows(i).Item("fid") = i
                    Next i
                End If
                DataGridView2.DataSource = ds.Tables(0)
                ' Column 0 holds the intersection description and is widened for readability.
                DataGridView2.Columns(0).Width = 200

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The query text picks the search. Text containing "&amp;" runs an intersection search, and
    ''' text with neither "&amp;" nor "," runs an address search.
    ''' </summary>
    Private Sub butAddressSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAddressSearch.Click

        Cursor = Cursors.WaitCursor
        DataGridView2.RowHeadersVisible = False
        With txtAddressSearch.Text
            If .Contains("&") Then
                FindIntersection()
            ' Text with a comma but no "&" runs no search and leaves the grid as it was.
            ElseIf .Contains(",") Then 'started intersection but is not complete
            Else
                FindAddress()
            End If
        End With
        If DataGridView2.Rows.Count > 0 Then

            ' Deselects the first row after binding so no result is shown as chosen. Clicking a
            ' row then raises SelectionChanged, which centres the map on it.
            DataGridView2.Rows(0).Selected = False

        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub butClearSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClearSearch.Click
        ' The marker disappears at the next redraw of the map. No refresh is requested here.
        m_GeoPnt = Nothing
    End Sub

    Private Sub txtAddressSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddressSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the query box runs the same path as clicking the search button.
            butAddressSearch_Click(butAddressSearch, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' m_Map is wired through WithEvents, so assigning the focus map here connects m_Map_AfterDraw.
    ''' An empty string is the default when no folder has been saved yet.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_Map = My.ArcMap.Document.FocusMap
        txtGeoSearchFolder.Text = GetSetting("GalveRio", "ArcExportTool", "GeoSearchFolder", "")
        txtQuickSearchFolder.Text = GetSetting("GalveRio", "ArcExportTool", "QuickSearchFolder", "")

    End Sub

    ''' <summary>
    ''' Draws only in the foreground phase and only while m_GeoPnt is set. It is redrawn on every
    ''' map refresh, so the marker follows panning and zooming.
    ''' </summary>
    Private Sub m_Map_AfterDraw(ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal phase As ESRI.ArcGIS.Carto.esriViewDrawPhase) Handles m_Map.AfterDraw
        Try
            If phase = esriViewDrawPhase.esriViewForeground Then
                If Not m_GeoPnt Is Nothing Then


                    Dim m_Symbol As SimpleMarkerSymbol = New SimpleMarkerSymbol
                    Dim m_CS As CharacterMarkerSymbol = New CharacterMarkerSymbol
                    Dim m_Color As RgbColor = New RgbColor
                    Dim m_Color1 As RgbColor = New RgbColor
                    Dim m_ColorW As RgbColor = New RgbColor
                    m_ColorW.Blue = 255
                    m_ColorW.Green = 255
                    m_ColorW.Red = 255
                    m_Color.Green = 0
                    m_Color.Blue = 255
                    m_Color.Red = 0
                    m_Color1.Green = 0
                    m_Color1.Red = 0
                    m_Color1.Blue = 0

                    ' These assignments replace the earlier ones. m_Color is red and m_Color1 is
                    ' black for all the drawing below.
                    m_Color.Green = 0
                    m_Color.Blue = 0
                    m_Color.Red = 255
                    m_Color1.Green = 0
                    m_Color1.Red = 0
                    m_Color1.Blue = 0
                    '========================== draw a primative marker 
                    Dim m_Font As stdole.IFontDisp = New stdole.StdFont
                    With m_Font
                        .Name = "Wingdings"
                        .Bold = False
                        .Italic = False
                        .Size = 24
                    End With
                    m_CS.Font = m_Font
                    m_CS.Size = 28
                    m_CS.Color = m_Color1
                    m_CS.CharacterIndex = 161
                    ' Four copies of glyph 161 are stacked from the same centre: black at 28,
                    ' black at 16, white at 26 and red at 22. Each later draw covers the middle of
                    ' the one before.
                    Display.SetSymbol(m_CS)
                    Display.DrawPoint(m_GeoPnt)

                    '==============================================================================================
                    m_CS.Font = m_Font
                    m_CS.Size = 16
                    m_CS.Color = m_Color1
                    m_CS.CharacterIndex = 161
                    Display.SetSymbol(m_CS)
                    Display.DrawPoint(m_GeoPnt)

                    'draw a primative marker 
                    '========================== draw a primative marker 
                    m_CS.Font = m_Font
                    m_CS.Size = 26
                    m_CS.Color = m_ColorW
                    m_CS.CharacterIndex = 161
                    Display.SetSymbol(m_CS)
                    Display.DrawPoint(m_GeoPnt)
                    '==============================================================================================
                    m_CS.Font = m_Font
                    m_CS.Size = 22
                    m_CS.Color = m_Color
                    m_CS.CharacterIndex = 161
                    Display.SetSymbol(m_CS)
                    Display.DrawPoint(m_GeoPnt)

                    ' The label is black with a white shadow offset by 1,1, which keeps it
                    ' readable on dark backgrounds.
                    Dim txtSym As TextSymbol = New TextSymbol
                    Dim txt_font As stdole.IFontDisp = New stdole.StdFont

                    txt_font.Name = "Arial"
                    txt_font.Bold = False
                    txt_font.Italic = False
                    txt_font.Size = 8
                    txtSym.Color = m_Color1
                    txtSym.Text = m_GeoText
                    txtSym.Size = 2
                    txtSym.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                    txtSym.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
                    txtSym.Font = txt_font
                    m_Color.Green = 255
                    m_Color.Blue = 0
                    m_Color.Red = 255
                    txtSym.ShadowColor = m_ColorW
                    txtSym.ShadowXOffset = 1
                    txtSym.ShadowYOffset = 1
                    Display.SetSymbol(txtSym)
                    ' Left alignment plus six leading spaces places the text to the right of the
                    ' marker instead of on top of it.
                    Display.DrawText(m_GeoPnt, "      " & m_GeoText)

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A row's map position comes from its x1 and y1 columns, and its label from column 0.
    ''' </summary>
    Private Sub DataGridView2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.SelectionChanged
        Dim CDRNo As String
        Dim X As Double
        Dim Y As Double


        ' Clearing the point first means that when no row is selected, SelectedRows(0) throws, the
        ' exception is caught, and no marker is drawn at the next redraw.
        m_GeoPnt = Nothing
        Try
            With DataGridView2.SelectedRows(0)
                X = .Cells.Item("x1").Value
                Y = .Cells.Item("y1").Value

                CDRNo = .Cells(0).Value

                AddressLocation(X, Y, 0, CDRNo)
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Compares the first column of a quick-search row with the query, ignoring case. With
    ''' RadioButton1 checked, "Main" matches "Maine Rd" as a prefix, while "ain" matches only in
    ''' contains mode.
    ''' </summary>
    Private Function TestSearch(ByVal argVal As String, ByVal argSearch As String)
        'only search the first element of the row
        If RadioButton1.Checked Then
            Return argVal.ToLower.StartsWith(argSearch.ToLower)
        Else
            Return argVal.ToLower.Contains(argSearch.ToLower)
        End If
    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim idx As Integer
        ' The quick search file is read again only when a different file is chosen or the
        ' last read did not complete. Otherwise later clicks reuse this DataSet.
        If m_DS Is Nothing OrElse m_DSFile <> txtQuickSearchFolder.Text & "\" & cboQuickSearchFile.Text Then
            m_DS = New DataSet
            ' m_DSFile is blanked before ReadXml so that if the read throws, the next click reads
            ' the file again.
            m_DSFile = ""
            m_DS.ReadXml(txtQuickSearchFolder.Text & "\" & cboQuickSearchFile.Text, XmlReadMode.ReadSchema)
            m_DSFile = txtQuickSearchFolder.Text & "\" & cboQuickSearchFile.Text
        End If
        Dim itms As IEnumerable(Of Object)
        Dim nde As TreeNode
        Dim childNode As TreeNode
        Dim key As String


        TreeView1.Nodes.Clear()
        ' Rows are filtered on column 0 only. The query is evaluated lazily as the loop runs.
        itms = From rw As Object In m_DS.Tables("search").Rows Where TestSearch(rw(0), TextBox1.Text)
        idx = 0
        For Each itm In itms
            key = itm(0) & "," & itm(1) & "," & itm(2) & "[" & itm("latitude").ToString & "," & itm("longitude").ToString & "]"
            ' Each match becomes a root node. Its Tag keeps "latitude,longitude" for
            ' TreeView1_AfterSelect to parse.
            nde = TreeView1.Nodes.Add(itm(0))
            nde.Tag = itm("latitude").ToString & "," & itm("longitude").ToString
            ' Column 1 holds several entries separated by "|", and each becomes a child node.
            For Each s As String In itm(1).split("|")
                childNode = nde.Nodes.Add(s)
                ' idx alternates per match, so consecutive matches and their children switch
                ' between light blue and light yellow.
                If idx = 0 Then
                    childNode.BackColor = Color.LightBlue
                Else
                    childNode.BackColor = Color.LightYellow
                End If
            Next
            If idx = 0 Then
                nde.BackColor = Color.LightBlue
                idx = 1
            Else
                nde.BackColor = Color.LightYellow
                idx = 0
            End If
            nde.Expand()
        Next

    End Sub
    ''' <summary>
    ''' Root and child nodes both locate the root match, because child nodes have no Tag of their
    ''' own.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim CDRNo As String
        Dim locationItems As String()

        Dim X As Double
        Dim Y As Double
        Dim locationstring As String
        If Not e.Node Is Nothing Then


            m_GeoPnt = Nothing
            If e.Node.Parent Is Nothing Then
                locationstring = CType(e.Node.Tag, String)
                CDRNo = e.Node.Text
            Else
                locationstring = CType(e.Node.Parent.Tag, String)
                CDRNo = e.Node.Parent.Text
            End If
            ' The Tag is "latitude,longitude", so index 1 becomes X and index 0 becomes Y. For
            ' example, "38.25,-85.76" gives X=-85.76, Y=38.25, which AddressLocation treats as GPS
            ' and converts.
            locationItems = locationstring.Split(",")

            X = Val(locationItems(1))
            Y = Val(locationItems(0))

            AddressLocation(X, Y, 0, CDRNo)
        End If
    End Sub
    ''' <summary>
    ''' Setting the WithEvents field to Nothing detaches m_Map_AfterDraw, so the closed search no
    ''' longer draws on the map.
    ''' </summary>
    Friend Sub CloseSearch()
        m_GeoPnt = Nothing
        m_Map = Nothing

    End Sub

    Private Sub frmGeoSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
End Class
