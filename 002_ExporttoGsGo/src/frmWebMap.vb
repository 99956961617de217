' Shows web map views for an ArcMap session, driven by a list of map sources in ListView2 whose
' items hold name, type, address and projection. The first four list items are bound to the first
' four tab pages through each page's Tag, and tabs 0 to 3 each own a WebBrowser. Switching tabs or
' clicking the map tool calls GetMap, which reads the active view extent through the hook helper
' stored by StartMap. It converts the view center to WGS84 with clsTransformer and opens a Bing,
' Google or ArcIMS address; URL entries open their stored address as is. The list is saved and
' loaded as '|'- and '^'-delimited text, either in a file the user picks or in the common
' application data folder when the form closes.
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Data.OleDb
Imports System.Math
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Diagnostics

Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesFile
''' <summary>
''' Form state lives in the controls themselves: ListView2 holds the source list, each tab page's
''' Tag holds its ListViewItem, and the toolbar buttons' Tags hold the browser last used by GetMap
''' or GetMapPnt.
''' </summary>
Public Class frmWebMap


    ''' <summary>
    ''' Set only by StartMap; GetMap and GetMapPnt return at once while it is Nothing, so StartMap
    ''' must be called before either can navigate.
    ''' </summary>
    Dim m_Hookhelper As ESRI.ArcGIS.Controls.IHookHelper


    ''' <summary>
    ''' Stores the ArcMap hook helper whose ActiveView extent and FocusMap spatial reference the map
    ''' lookups read later.
    ''' </summary>
    Friend Sub StartMap(ByVal argHookHelper As ESRI.ArcGIS.Controls.IHookHelper)
        m_Hookhelper = argHookHelper

    End Sub

    ''' <summary>
    ''' Copies the selected item's four columns into the edit fields (name, type, address,
    ''' projection). The fields start disabled on every selection change and are re-enabled only for
    ''' editable items, so clearing the selection leaves them disabled with their last text.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged

        '***********************************************************
        '*display the properties of the selected webmap in listview

        '*disable the settings fields before filling in the info
        '*based on the select item in the listview
        TextBox11.Enabled = False
        ComboBox23.Enabled = False
        TextBox13.Enabled = False
        combobox24.Enabled = False
        Button1.Enabled = False

        ' With no selection nothing is loaded, so the fields keep the previous item's values.
        If ListView2.SelectedItems.Count > 0 Then
            Dim litem As ListViewItem
            litem = ListView2.SelectedItems.Item(0)
            TextBox11.Text = litem.Text
            ComboBox23.Text = litem.SubItems(1).Text
            TextBox13.Text = litem.SubItems(2).Text
            combobox24.Text = litem.SubItems(3).Text

            'enable the update and delete buttons since we selected an item
            Button26.Enabled = True
            Button27.Enabled = True
            ' Only items at index 2 and above unlock the edit fields; for example, selecting index
            ' 0 or 1 fills the fields but leaves them and Button1 disabled.
            If ListView2.SelectedItems(0).Index > 1 Then
                'we can not delete or change the first items in the list
                'enable the settings fields to allow change for the selected item

                TextBox11.Enabled = True
                ComboBox23.Enabled = True
                TextBox13.Enabled = True
                combobox24.Enabled = True
                Button1.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the whole source list from a user-chosen .lst file and rebinds the first four tab
    ''' pages to the new items.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        'import list button
        Dim cData As String
        Dim lItem As ListViewItem
        Dim oDlg As System.Windows.Forms.OpenFileDialog
        Dim sFile As String
        Dim oReadFile As System.IO.StreamReader
        Dim records() As String
        Try
            oDlg = New System.Windows.Forms.OpenFileDialog
            oDlg.DefaultExt = "lst"
            oDlg.Filter = "Web Map List (*.lst)|*.lst"
            Dim result As DialogResult = oDlg.ShowDialog()
            If result = Windows.Forms.DialogResult.OK Then
                Dim records2() As String
                sFile = oDlg.FileName
                oReadFile = New System.IO.StreamReader(sFile)
                cData = oReadFile.ReadToEnd
                oReadFile.Close()

                ' The list file is one record per "^", with four fields split by "|". For example:
                ' "Bing Maps|Bing|Bing|GCS_WGS_1984^". The trailing "^" leaves an empty last
                ' record, which the empty-name check skips. A record with fewer than four fields
                ' throws before Clear, so the current list is kept and a message is shown.
                records = cData.Split("^")
                ' Items are first collected in a separate list so the visible list is cleared only
                ' after every record parsed without error.
                Dim newItems As New System.Collections.Generic.List(Of ListViewItem)

                For Each rc As String In records
                    records2 = rc.Split("|")
                    If records2(0) <> "" Then
                        lItem = New ListViewItem(records2(0))
                        lItem.SubItems.Add(records2(1))
                        lItem.SubItems.Add(records2(2))
                        lItem.SubItems.Add(records2(3))
                        newItems.Add(lItem)
                    End If
                Next
                ' Clear then AddRange gives the new items indexes 0, 1, 2 and so on in file order,
                ' which the tab binding below relies on.
                ListView2.Items.Clear()
                ListView2.Items.AddRange(newItems.ToArray)
                ' Tabs 0 to 3 are bound to items 0 to 3. For example, with two imported items tabs
                ' 2 and 3 get a Nothing Tag, so GetMap and tab switching do nothing on them, while
                ' their captions keep their old text.
                For i As Integer = 0 To 3
                    If i < ListView2.Items.Count Then
                        TabControl1.TabPages.Item(i).Tag = ListView2.Items(i)
                        TabControl1.TabPages.Item(i).Text = ListView2.Items(i).Text
                    Else
                        TabControl1.TabPages.Item(i).Tag = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox("Could not import the list: " & ex.Message, MsgBoxStyle.Information, "GeoSync XG Tools")
        End Try

    End Sub

    ''' <summary>
    ''' Writes every list item as name|type|address|projection followed by '^' into a user-chosen
    ''' file, the same format the import and auto-load parse. A field that itself contains '|' or
    ''' '^' would be split differently when read back.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        'save list button
        Try
            Dim oDlg As System.Windows.Forms.SaveFileDialog
            Dim cData As String
            Dim litem As ListViewItem
            oDlg = New System.Windows.Forms.SaveFileDialog
            oDlg.DefaultExt = "lst"
            oDlg.Filter = "Web Map List (*.lst)|*.lst"
            Dim result As DialogResult = oDlg.ShowDialog()
            If result = Windows.Forms.DialogResult.OK Then
                'save them as string values in the file
                cData = ""
                ' Each item needs at least three subitems beyond its text, or SubItems(3) throws
                ' and the message below is shown with no file written.
                For Each litem In ListView2.Items
                    cData = cData & litem.Text & "|" & litem.SubItems(1).Text & "|" & litem.SubItems(2).Text & "|" & litem.SubItems(3).Text & "^"

                Next
                Dim sFile As String
                sFile = oDlg.FileName
                Dim oWriteFile As System.IO.StreamWriter
                ' StreamWriter overwrites an existing file of that name rather than appending.
                oWriteFile = New System.IO.StreamWriter(sFile)
                oWriteFile.Write(cData)
                oWriteFile.Close()
            End If
        Catch ex As Exception
            MsgBox("Could not save the list: " & ex.Message, MsgBoxStyle.Information, "GeoSync XG Tools")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the list from the fixed file in the common application data folder that
    ''' AutoSaveSettings writes. Any failure is silently ignored.
    ''' </summary>
    Private Sub AutoLoadSettings()
        'load last settings
        Try
            Dim cData As String
            Dim lItem As ListViewItem
            Dim sFile As String
            sFile = System.Windows.Forms.Application.CommonAppDataPath & "\weblistarcgis.lst"


            Dim oReadFile As System.IO.StreamReader
            ' A missing or unreadable file throws here, before Clear, so the existing list items
            ' stay as they are.
            oReadFile = New System.IO.StreamReader(sFile)
            cData = oReadFile.ReadToEnd
            oReadFile.Close()
            ' Unlike the import button, items are added straight into the cleared list, so a short
            ' record part way through leaves only the items read before it.
            ListView2.Items.Clear()
            Dim records2() As String
            Dim records() As String

            records = cData.Split("^")

            For Each rc As String In records
                records2 = rc.Split("|")
                If records2(0) <> "" Then
                    lItem = ListView2.Items.Add(records2(0))
                    lItem.SubItems.Add(records2(1))
                    lItem.SubItems.Add(records2(2))
                    lItem.SubItems.Add(records2(3))
                End If
            Next

        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Saves the current list to the fixed file in the common application data folder, in the same
    ''' format as the save button, and ignores any error. FormClosing calls it, so the list as it
    ''' stands at close is what AutoSaveSettings leaves on disk.
    ''' </summary>
    Private Sub AutoSaveSettings()
        Try
            Dim oDlg As System.Windows.Forms.SaveFileDialog
            Dim cData As String
            Dim litem As ListViewItem
            oDlg = New System.Windows.Forms.SaveFileDialog

            'save them as string values in the file
            'save in common data area so it will stay
            cData = ""
            For Each litem In ListView2.Items
                cData = cData & litem.Text & "|" & litem.SubItems(1).Text & "|" & litem.SubItems(2).Text & "|" & litem.SubItems(3).Text & "^"
            Next
            Dim sFile As String
            sFile = System.Windows.Forms.Application.CommonAppDataPath & "\weblistarcgis.lst"
            Dim oWriteFile As System.IO.StreamWriter
            oWriteFile = New System.IO.StreamWriter(sFile)
            oWriteFile.Write(cData)
            oWriteFile.Close()

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Writes the four edit fields back into the selected item. For index 0 or 1 the fields are
    ''' disabled, so the values written back are the ones just loaded from that item unless they
    ''' were changed in code.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        'update button
        If ListView2.SelectedItems.Count > 0 Then
            Dim lItem As ListViewItem
            lItem = ListView2.SelectedItems(0)
            lItem.Text = TextBox11.Text
            lItem.SubItems(1).Text = ComboBox23.Text
            lItem.SubItems(2).Text = TextBox13.Text
            lItem.SubItems(3).Text = combobox24.Text
        End If

    End Sub
    'save the html for the bing map
    Private Sub SaveBing(ByVal argText As String)
        Try


            Dim oDlg As System.Windows.Forms.SaveFileDialog
            Dim cFileName As String
            Dim litem As ListViewItem
            oDlg = New System.Windows.Forms.SaveFileDialog

            cFileName = System.Windows.Forms.Application.CommonAppDataPath & "\webbing.html"

            Dim oWriteFile As System.IO.StreamWriter
            oWriteFile = New System.IO.StreamWriter(cFileName)
            oWriteFile.Write(argText)
            oWriteFile.Close()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs on Close and on the Exit menu item, but not on the Hide button, which does not raise
    ''' FormClosing.
    ''' </summary>
    Private Sub frmWebMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AutoSaveSettings()

    End Sub

    ''' <summary>
    ''' Binds the list items present at load time to the tab pages, then opens the current tab's
    ''' address if its type is URL. Map types are not loaded here, since GetMap needs the hook
    ''' helper that StartMap may not have set yet.
    ''' </summary>
    Private Sub frmWebMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim litem As ListViewItem
            For Each litem In ListView2.Items
                'store the listview item as the tag value of the tabpage
                If litem.Index < 4 Then
                    TabControl1.TabPages.Item(litem.Index).Tag = litem
                    TabControl1.TabPages.Item(litem.Index).Text = litem.Text
                End If
            Next
            Dim cURL As String
            Dim [cType] As String
            cURL = ""
            [cType] = ""
            Dim prweb As WebBrowser = Nothing
            litem = TabControl1.SelectedTab.Tag
            If Not litem Is Nothing Then
                [cType] = litem.SubItems(1).Text
                If [cType].ToUpper = "URL" Then

                    ' Tab index and browser do not line up one to one: tab 0 uses WebBrowser4,
                    ' tabs 1 to 3 use WebBrowser1 to WebBrowser3, and tab 4 gets no browser, so
                    ' nothing is opened there.
                    Select Case TabControl1.SelectedIndex
                        Case 1
                            prweb = WebBrowser1
                        Case 2
                            prweb = WebBrowser2
                        Case 3
                            prweb = WebBrowser3
                        Case 0
                            prweb = WebBrowser4

                        Case 4

                    End Select
                    cURL = litem.SubItems(2).Text
                    If Not prweb Is Nothing Then
                        prweb.Navigate(cURL)
                    End If


                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The map tool button re-centers the current tab on the present ArcMap view.
    ''' </summary>
    Private Sub tlStripMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlStripMap.Click
        GetMap()

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close raises FormClosing, which saves the list to the application data file.
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub
    ''' <summary>
    ''' Builds a web map address for the current tab from the ArcMap view extent and opens it in
    ''' that tab's browser. Bing and Google use only the view center; ArcIMS also sends a box around
    ''' it in the entry's projection. URL entries do nothing here, and any error ends the call
    ''' silently.
    ''' </summary>
    Private Sub GetMap()
        Try
            Dim gcsLat As Double
            Dim gcsLong As Double
            Dim pSpatialref As ISpatialReference
            Dim [cType] As String
            Dim cURL As String
            cURL = ""
            [cType] = ""
            Dim prweb As WebBrowser = Nothing
            Dim cAlternative As String
            Dim cProjection As String
            cAlternative = ""
            cProjection = ""
            Dim trans1 As New clsTransformer
            Dim trans2 As New clsTransformer
            If TabControl1.SelectedTab.Tag Is Nothing Then
                Exit Sub
            End If

            If m_Hookhelper Is Nothing Then
                Exit Sub
            End If


            Select Case TabControl1.SelectedIndex
                Case 1
                    prweb = WebBrowser1
                Case 2
                    prweb = WebBrowser2
                Case 3
                    prweb = WebBrowser3
                Case 0
                    prweb = WebBrowser4

                Case 4

            End Select
            'set the tags of the cancel and refresh buttons
            tlStripWebCancel.Tag = prweb
            tlStripWebRefresh.Tag = prweb

            Dim iheight As Integer
            Dim iwidth As Integer
            iheight = prweb.Height - 50
            iwidth = prweb.Width - 50
            'centerat in view is centerpoint of data view
            Dim dXMin As Double
            Dim dXMax As Double
            Dim dYMin As Double
            Dim dYMax As Double
            dXMin = m_Hookhelper.ActiveView.Extent.XMin

            dXMax = m_Hookhelper.ActiveView.Extent.XMax

            dYMin = m_Hookhelper.ActiveView.Extent.YMin

            dYMax = m_Hookhelper.ActiveView.Extent.YMax


            ' The transformer treats view coordinates as being in the focus map's spatial
            ' reference when it converts them to WGS84.
            trans1.SpatialReference = m_Hookhelper.FocusMap.SpatialReference

            Dim litem As ListViewItem
            litem = TabControl1.SelectedTab.Tag
            [cType] = litem.SubItems(1).Text
            Dim ctypeuc As String
            ' Type matching ignores case, so "bing", "Bing" and "BING" all take the same branch;
            ' an unknown type navigates nowhere.
            ctypeuc = [cType].ToUpper

            Dim cBingMap As String
            If ctypeuc = "URL" Then
            ElseIf ctypeuc = "BING" Then

                Dim dMapX As Double
                Dim dMapY As Double
                ' The view center is the midpoint of the extent; for example, XMin 100 and XMax
                ' 300 give 200.
                dMapX = (dXMin + dXMax) / 2
                dMapY = (dYMin + dYMax) / 2

                If Not trans1 Is Nothing Then

                    ' After the transform the result is read from retY as latitude and retX as
                    ' longitude.
                    trans1.TransformtoWGS84(dMapX, dMapY, 1000)
                    gcsLat = trans1.retY
                    gcsLong = trans1.retX

                    cBingMap = "http://www.bing.com/maps/?"
                    ' Bing takes the point twice: cp sets the map center as latitude~longitude at
                    ' level 16 in road style, and rtp drops a position marker at the same
                    ' lat_long.
                    cBingMap = cBingMap & "v=2&cp=" & gcsLat.ToString & "~" & gcsLong.ToString & "&lvl=16&sty=r&rtp=pos." & gcsLat.ToString & "_" & gcsLong.ToString
                    prweb.Navigate(cBingMap)
                End If
            ElseIf ctypeuc = "GOOGLE" Then
                Dim dMapX As Double
                Dim dMapY As Double
                dMapX = (dXMin + dXMax) / 2
                dMapY = (dYMin + dYMax) / 2
                If Not trans1 Is Nothing Then


                    trans1.TransformtoWGS84(dMapX, dMapY, 1000)
                    gcsLat = trans1.retY
                    gcsLong = trans1.retX
                    Dim cGoogleMaps As String

                    cGoogleMaps = "http://maps.google.com/maps?q="
                    ' Google receives the point as a "lat,long" search query, which centers the
                    ' map on it.
                    cGoogleMaps = cGoogleMaps & gcsLat.ToString & "," & gcsLong.ToString
                    'open the web page
                    prweb.Navigate(cGoogleMaps)
                End If

            ElseIf ctypeuc = "ARCIMS" Then
                'get center of map
                Dim dMapX As Double
                Dim dMapY As Double
                dMapX = (dXMin + dXMax) / 2
                dMapY = (dYMin + dYMax) / 2
                Dim cARCIMS As String

                'now set bbox size based on ratio to distance
                Dim dX1 As Double
                Dim dX2 As Double
                Dim dY1 As Double
                Dim dY2 As Double


                ' dX2 and dY2 start as the extent's upper corner but are replaced below by a
                ' corner mirrored through the center, so only the center and the lower-left corner
                ' take part in the box.
                dX1 = dXMin
                dY1 = dYMin
                dX2 = dXMax
                dY2 = dYMax

                If Not trans1 Is Nothing Then
                    trans1.TransformtoWGS84(dMapX, dMapY, 1000)
                    gcsLat = trans1.retY
                    gcsLong = trans1.retX

                    ' Both the center and the lower-left corner go to WGS84 first, so they can be
                    ' projected again into whatever system the ArcIMS entry names.
                    trans1.TransformtoWGS84(dX1, dY1, 1000)
                    dY1 = trans1.retY
                    dX1 = trans1.retX
                    'use lat long from wgs to calculate utm/stateplane neastings northings for bbox
                    'find pSpatialReference from names (alternative and projection)
                    cProjection = litem.SubItems(3).Text
                    ' The projection column must either name an existing file, which
                    ' GetSpatialReferencefromName reads, or be GCS_WGS_1984 in any case, which
                    ' uses the transformer's built-in WGS84 reference; anything else shows a
                    ' message and navigates nowhere.
                    If IO.File.Exists(cProjection) OrElse cProjection.ToUpper = "GCS_WGS_1984" Then

                        If cProjection.ToUpper = "GCS_WGS_1984" Then
                            trans2.SpatialReference = trans1.GetWGS84SpatialReference
                        Else
                            trans2.SpatialReference = trans2.GetSpatialReferencefromName(cProjection)
                        End If
                        If Not trans2.SpatialReference Is Nothing Then

                            ' TransformfromWGS84 takes longitude first, as X, then latitude, as Y,
                            ' matching retX and retY.
                            trans2.TransformfromWGS84(gcsLong, gcsLat, 1000)
                            dMapX = trans2.retX
                            dMapY = trans2.retY


                            trans2.TransformfromWGS84(dX1, dY1, 1000)
                            dX1 = trans2.retX
                            dY1 = trans2.retY
                            Dim dXdiff As Double
                            Dim dYdiff As Double


                            'get diff between two recrangle sides
                            dXdiff = dMapX - dX1
                            dYdiff = dMapY - dY1

                            ' The upper corner is the lower-left corner mirrored through the
                            ' center. For example, center (10, 50) and lower-left (8, 48) give a
                            ' difference of (2, 2) and an upper corner of (12, 52), so the box
                            ' keeps the view's half-size around its center.
                            dX2 = dMapX + dXdiff
                            dY2 = dMapY + dYdiff

                            'create bbox for arcims
                            'measured from lower left as X,Y
                            '84 format bbox=8.0,48.0,10.0,49.0
                            'XML format extent=126.71106,35.42219,129.70963,39.66564 
                            If cProjection.ToUpper = "GCS_WGS_1984" Then
                                ' For WGS84 the box is sent as X1,Y2,X2,Y1 under BBox; with the
                                ' example corners that reads "8,52,12,48".
                                cAlternative = dX1.ToString & "," & dY2.ToString & "," & dX2.ToString & "," & dY1.ToString
                                cARCIMS = litem.SubItems(2).Text & "?BBox=" & cAlternative
                            Else
                                ' Other projections send the same four values in the same order
                                ' but joined by colons and under the Box parameter, for example
                                ' "8:52:12:48".
                                cAlternative = dX1.ToString & ":" & dY2.ToString & ":" & dX2.ToString & ":" & dY1.ToString
                                cARCIMS = litem.SubItems(2).Text & "?Box=" & cAlternative

                            End If

                            prweb.Navigate(cARCIMS)
                        End If
                    Else
                        MsgBox("Could not find " & cProjection, MsgBoxStyle.Information, "GeoSync XG Tools")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Works like GetMap, but centers Bing or Google on the given point instead of the view center.
    ''' The point's X and Y are taken as being in the focus map's spatial reference, since that is
    ''' what the transformer converts from. ArcIMS and URL entries do nothing here.
    ''' </summary>
    Friend Sub GetMapPnt(ByVal argPnt As ESRI.ArcGIS.Geometry.Point)

        Try
            'focuspoint is the argPnt 
            'center map on this point
            Dim gcsLat As Double
            Dim gcsLong As Double
            Dim pSpatialref As ISpatialReference
            Dim [cType] As String
            Dim cURL As String
            cURL = ""
            [cType] = ""
            Dim prweb As WebBrowser = Nothing
            Dim cAlternative As String
            Dim cProjection As String
            cAlternative = ""
            cProjection = ""
            Dim trans1 As New clsTransformer
            Dim trans2 As New clsTransformer
            If TabControl1.SelectedTab.Tag Is Nothing Then
                Exit Sub
            End If

            If m_Hookhelper Is Nothing Then
                Exit Sub
            End If


            Select Case TabControl1.SelectedIndex
                Case 1
                    prweb = WebBrowser1
                Case 2
                    prweb = WebBrowser2
                Case 3
                    prweb = WebBrowser3
                Case 0
                    prweb = WebBrowser4

                Case 4

            End Select
            'set the tags of the cancel and refresh buttons
            tlStripWebCancel.Tag = prweb
            tlStripWebRefresh.Tag = prweb

            Dim iheight As Integer
            Dim iwidth As Integer
            iheight = prweb.Height - 50
            iwidth = prweb.Width - 50
            'centerat in view is centerpoint of data view
            Dim dXMin As Double
            Dim dXMax As Double
            Dim dYMin As Double
            Dim dYMax As Double

            dXMin = m_Hookhelper.ActiveView.Extent.XMin

            dXMax = m_Hookhelper.ActiveView.Extent.XMax

            dYMin = m_Hookhelper.ActiveView.Extent.YMin

            dYMax = m_Hookhelper.ActiveView.Extent.YMax


            trans1.SpatialReference = m_Hookhelper.FocusMap.SpatialReference

            Dim litem As ListViewItem
            litem = TabControl1.SelectedTab.Tag
            [cType] = litem.SubItems(1).Text
            Dim ctypeuc As String
            ctypeuc = [cType].ToUpper

            Dim cBingMap As String
            If ctypeuc = "URL" Then
            ElseIf ctypeuc = "BING" Then

                Dim dMapX As Double
                Dim dMapY As Double
                ' The view extent read above is not used for the center here; the argument point
                ' alone decides where the web map looks.
                dMapX = argPnt.X
                dMapY = argPnt.Y

                If Not trans1 Is Nothing Then

                    trans1.TransformtoWGS84(dMapX, dMapY, 1000)
                    gcsLat = trans1.retY
                    gcsLong = trans1.retX

                    cBingMap = "http://www.bing.com/maps/?"
                    cBingMap = cBingMap & "v=2&cp=" & gcsLat.ToString & "~" & gcsLong.ToString & "&lvl=16&sty=r&rtp=pos." & gcsLat.ToString & "_" & gcsLong.ToString
                    prweb.Navigate(cBingMap)
                End If
            ElseIf ctypeuc = "GOOGLE" Then
                Dim dMapX As Double
                Dim dMapY As Double
                dMapX = argPnt.X
                dMapY = argPnt.Y
                If Not trans1 Is Nothing Then


                    trans1.TransformtoWGS84(dMapX, dMapY, 1000)
                    gcsLat = trans1.retY
                    gcsLong = trans1.retX
                    Dim cGoogleMaps As String

                    cGoogleMaps = "http://maps.google.com/maps?q="
                    cGoogleMaps = cGoogleMaps & gcsLat.ToString & "," & gcsLong.ToString
                    'open the web page
                    prweb.Navigate(cGoogleMaps)
                End If

            ElseIf ctypeuc = "ARCIMS" Then
            End If


        Catch ex As Exception
        End Try
    End Sub


    Private Sub frmWebMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Keeps the form above other windows while the box is checked.
        Me.TopMost = CheckBox1.Checked
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Hiding rather than closing keeps the form, its list and its hook helper alive, and skips
        ' the automatic save that runs on close.
        Me.Hide()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    End Sub

    ''' <summary>
    ''' Returns the full text of a map page template read from a fixed absolute file path. Unlike
    ''' the other file routines it has no Try, so a missing file raises to the caller.
    ''' </summary>
    Private Function GetMapHTML() As String

        Dim cData As String
        Dim cFileName As String
        GetMapHTML = ""
        cData = ""


        cFileName = "c:\program files\ixtavik\geosync xg webmap tool\map2.html.txt"
        Dim oReadFile As System.IO.StreamReader
        oReadFile = New System.IO.StreamReader(cFileName)
        cData = oReadFile.ReadToEnd
        oReadFile.Close()

        GetMapHTML = cData

    End Function

    ''' <summary>
    ''' Opens the newly selected tab's source: URL entries open their stored address in the tab's
    ''' browser, every other type is rebuilt from the current ArcMap view by GetMap. Tabs with a
    ''' Nothing Tag are left as they are.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim [cType] As String
        Dim cURL As String
        cURL = ""
        [cType] = ""
        Dim prweb As WebBrowser = Nothing
        Dim litem As ListViewItem
        litem = TabControl1.SelectedTab.Tag
        If Not litem Is Nothing Then
            [cType] = litem.SubItems(1).Text
            ' This test ignores case, as GetMap does. Any type other than "URL" goes to GetMap,
            ' which reads the map extent again on every tab switch.
            If [cType].ToUpper = "URL" Then

                ' Same tab-to-browser mapping as GetMap: tab 0 uses WebBrowser4, tabs 1 to 3 use
                ' WebBrowser1 to WebBrowser3.
                Select Case TabControl1.SelectedIndex
                    Case 1
                        prweb = WebBrowser1
                    Case 2
                        prweb = WebBrowser2
                    Case 3
                        prweb = WebBrowser3
                    Case 0
                        prweb = WebBrowser4

                    Case 4

                End Select
                cURL = litem.SubItems(2).Text
                If Not prweb Is Nothing Then
                    prweb.Navigate(cURL)
                End If
            Else
                'goto current MAp
                GetMap()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Stops loading in the browser that GetMap or GetMapPnt last stored; before either has run the
    ''' Tag is Nothing and the click does nothing.
    ''' </summary>
    Private Sub tlStripWebCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlStripWebCancel.Click
        Try
            If Not tlStripWebCancel.Tag Is Nothing Then
                Dim clwebb As WebBrowser
                clwebb = tlStripWebCancel.Tag
                clwebb.Stop()

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the cancel button's Tag, which GetMap and GetMapPnt always set to the same browser as
    ''' this button's own Tag, so refresh reloads the browser last navigated by them.
    ''' </summary>
    Private Sub tlStripWebRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlStripWebRefresh.Click
        Try
            If Not tlStripWebCancel.Tag Is Nothing Then
                Dim clwebb As WebBrowser
                clwebb = tlStripWebCancel.Tag
                clwebb.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help page through the shell, so it appears in the system's default browser rather
    ''' than in one of the form's tabs.
    ''' </summary>
    Private Sub LinkLabelWebMapHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWebMapHelp.LinkClicked

        Dim prPro As New ProcessStartInfo
        prPro.UseShellExecute = True
        prPro.FileName = "http://www.ixtavik.com/index.php?option=com_content&view=article&id=115"

        Process.Start(prPro)

    End Sub

    ''' <summary>
    ''' Centers the ArcMap view on a position typed as "latitude,longitude" in decimal degrees. It
    ''' works through My.ArcMap directly, so it does not need StartMap. Invalid text leaves the view
    ''' unchanged.
    ''' </summary>
    Private Sub butZoomTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomTo.Click
        'get x and y from textbox1
        'zoom the centerpoint to that degree lat and long
        Dim cText As String
        cText = TextBox1.Text
        'parses the textbox1 to zoom to endpoint
        Dim latd As Double
        Dim lond As Double
        Dim pSep() As String
        ' Only the first two comma-separated parts are read; for example, "48.5, 9.25" gives
        ' latitude 48.5 and longitude 9.25, and any third part is ignored. Text without a comma
        ' does nothing.
        pSep = cText.Split(",")
        latd = 0
        lond = 0
        If pSep.Length > 1 Then
            ' Both parts are read with "." as the decimal point. Text that is not a number is
            ' rejected.
            Dim validNums As Boolean = Double.TryParse(pSep(1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, lond) And Double.TryParse(pSep(0), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, latd)
            ' The check accepts |lat| <= 90 and |long| <= 180.
            If validNums And Abs(latd) <= 90 And Abs(lond) <= 180 Then
                'latd is yval, long is X value
                'valid numbers in degrees lat and long
                'zoom here
                'point is in gcslatlong  GPS 
                Dim ptrans1 As New clsTransformer
                ' ConvertGPSCoordinates turns the degree point into the focus map's spatial
                ' reference so it can center the view.
                ptrans1.SpatialReference = My.ArcMap.Document.FocusMap.SpatialReference
                Dim pPoint As ESRI.ArcGIS.Geometry.Point
                pPoint = New ESRI.ArcGIS.Geometry.PointClass
                ' The point follows the map convention of X for longitude and Y for latitude, the
                ' reverse of the text order.
                pPoint.X = lond
                pPoint.Y = latd
                pPoint = ptrans1.ConvertGPSCoordinates(pPoint)

                Dim pEnv As ESRI.ArcGIS.Geometry.Envelope
                pEnv = My.ArcMap.Document.ActiveView.Extent
                ' CenterAt moves the extent without changing its width or height, so the zoom
                ' level stays the same and only the center moves.
                pEnv.CenterAt(pPoint)
                My.ArcMap.Document.ActiveView.Extent = pEnv
                ' Setting the extent alone does not redraw the view; Refresh makes the new center
                ' visible.
                My.ArcMap.Document.ActiveView.Refresh()

            End If

        End If
    End Sub
End Class
