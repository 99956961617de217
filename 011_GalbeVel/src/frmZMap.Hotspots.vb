' Manages hotspot layers for the map form: named datasets of image locations that are stored as
' XML files under the project's hotspot folder. BuildHotSpotDb creates the dataset's locations,
' settings and typelist tables and saves them, and ScanImageFolder then fills the locations table
' from a folder's hotspot.txt or its image files, so it needs m_HotSpotData to be built or loaded
' first. cboHotSpot_TextChanged loads a chosen file into m_HotSpotData, binds it to DataGridView1
' and redraws markers. The grid's double-click editor writes changes back to the same file. The
' form also offers a find-location dialog that places m_PickPnt, and a switch between two base
' maps.
Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.WindowsForms.Markers
Imports System.Data
Imports System.IO
Imports System.Xml


Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

#Region " Map and Control Variable Defintions "

#End Region

    ''' <summary>
    ''' Reads the [HOTSPOT] entry from the project's defaults.ini and loads that file's markers into
    ''' m_GsOverlay; when the lookup throws, the error is swallowed and the existence check below
    ''' decides whether anything is drawn.
    ''' </summary>
    Private Sub AddHotspotLayer()
        'get ini setting
        'see we have a saved a path name

        Dim myHotspotFile As String = ""
        Try
            Dim myHotspotName As String = ReadINI(g_rootProjects & "\" & g_Project & "\defaults.ini", "[HOTSPOT]")
            myHotspotFile = g_rootProjects & "\" & g_Project & "\hotspot\" & myHotspotName
        Catch ex As Exception

        End Try

        If Not IO.File.Exists(myHotspotFile) Then
            ' no location to monitor yet
        Else
            ' clear and rebuild
            m_GsOverlay.Markers.Clear()

            Dim files As String() = OpenFileDialog1.FileNames

            ' Open the file containing the data that you want to deserialize.
            Dim nds As New DataSet
            ' ReadSchema uses the schema stored inline in the file, so the columns come back as
            ' they were written; only the first table is read.
            nds.ReadXml(myHotspotFile, XmlReadMode.ReadSchema)

            For Each myRow As DataRow In nds.Tables(0).Rows
                ' Rows lacking either coordinate get no marker, so an image without a position
                ' still stays in the file but is not drawn.
                If myRow.Item("x").ToString.Trim = "" OrElse myRow.Item("y").ToString.Trim = "" Then Continue For
                ' PointLatLng takes latitude first, so the y column is latitude and x is
                ' longitude.
                Dim myPos As New PointLatLng(myRow.Item("y"), myRow.Item("x"))
                Dim marker As New GMapMarkerGoogleRed(myPos)
                marker.ToolTipText = myRow.Item("location") & ControlChars.NewLine & myRow.Item("image")
                ' Tag keeps the image's full path, e.g. root\proj\hotspot\site1\a.jpg for folder
                ' site1 and image a.jpg.
                marker.Tag = g_rootProjects & "\" & g_Project & "\hotspot\" & myRow.Item("folder") & "\" & myRow.Item("image")
                marker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                m_GsOverlay.Markers.Add(marker)
            Next

            ' Fits the view to all markers just added to m_GsOverlay.
            MainMap.ZoomAndCenterMarkers(m_GsOverlay.Id)
        End If

    End Sub

    ''' <summary>
    ''' Shows the find dialog modally and, unless it was cancelled, moves m_PickPnt to the typed
    ''' position, adds elevation to its tooltip and zooms there. Val turns non-numeric text into 0,
    ''' and the first box is used as latitude.
    ''' </summary>
    Private Sub butFind_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim myFindFrm As New frmFindonMap
        myFindFrm.ShowDialog()

        If myFindFrm.Cancel = False Then
            'get xy
            Dim x As Double = Val(myFindFrm.TextBox1.Text)
            Dim y As Double = Val(myFindFrm.TextBox2.Text)

            'position on map
            m_PickPnt.Position = New PointLatLng(x, y)
            m_PickPnt.IsVisible = True
            m_PickPnt.ToolTipText = "Location"
            m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
            m_PickPnt.ToolTip.Fill = Brushes.LightBlue
            Dim myElev As String = ""

            myElev = GetKYAPEDElevation(m_PickPnt.Position.Lat.ToString, m_PickPnt.Position.Lng.ToString)
            ' The elevation is shown only when it parses to a positive number; an empty, zero or
            ' non-numeric reply leaves the tooltip as "Location".
            If Val(myElev) > 0 Then
                m_PickPnt.ToolTipText = "Location" & ControlChars.NewLine & myElev
            End If


            linkGoogleMaps.Visible = True
            linkNationalMap.Visible = True

            MainMap.ZoomAndCenterMarkers(m_Top.Id)
            ' Setting the zoom after ZoomAndCenterMarkers keeps its centre but replaces its fitted
            ' level with 12.
            MainMap.Zoom = 12

        End If
        myFindFrm.Dispose()
        myFindFrm = Nothing

    End Sub



    Private Sub MainMap_Load(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CustomMapToolStripMenuItem_CheckedChanged(sender As Object, e As EventArgs)
        If CustomMapToolStripMenuItem.Checked = True Then
            MainMap.MapProvider = KYArcGISMapProvider.Instance
            Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            Select Case g_CustomMap
                Case "imagery"
                    MainMap.MapProvider.Copyright = "Esri, DgitalGlobe, GeoEye, Earthstar Geographics, CNES/Airbus DS, USDA, USGS, AeroGRID, IGN, and the GIS User Community"
                Case "kentucky base map"
                    MainMap.MapProvider.Copyright = "Commonwealth of Kentucky"
                Case "tennessee imagery"
                    MainMap.MapProvider.Copyright = "State of Tennessee GIS"
            End Select
        Else
            MainMap.MapProvider = OpenStreetMapProvider.Instance
            Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
        End If
        MainMap.MaxZoom = 21
        MainMap.MinZoom = 4
    End Sub

    Private Sub MainMap_OnMarkerClick(ByVal item As GMapMarker, ByVal e As MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Returns the value of the first settings row whose name matches argSetting, ignoring case. It
    ''' returns Nothing when no row matches, or when m_HotSpotData or its settings table is missing,
    ''' because the exception is swallowed.
    ''' </summary>
    Private Function GetHSSetting(ByVal argSetting As String) As String
        Dim myRet As String
        Try
            For Each dr As DataRow In m_HotSpotData.Tables("settings").Rows
                If dr.Item("setting").ToString.ToLower = argSetting.ToLower Then
                    myRet = dr.Item("value").ToString
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return myRet
    End Function

    ''' <summary>
    ''' Adds location rows for one folder to the locations table of m_HotSpotData, which must
    ''' already hold that table. A blank folder becomes argName plus the current second, e.g. "site"
    ''' at second 7 gives "site7", and that folder is created.
    ''' </summary>
    Private Sub ScanImageFolder(ByVal argFolder As String, ByVal argName As String)

        If argFolder = "" Then
            argFolder = argName & Date.Now.Second.ToString
            CreateFolder(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder)
        End If
    
        Dim myDT As DataTable = m_HotSpotData.Tables("locations")

        Dim lines() As String = Nothing
        ' When hotspot.txt exists, only its lines are used and the folder's images are not
        ' scanned.
        If File.Exists(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder & "\hotspot.txt") Then
            lines = System.IO.File.ReadAllLines(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder & "\hotspot.txt")
            If lines IsNot Nothing Then
                For Each line As String In lines
                    ' Field order is location, x, y, desc, muid_g; lines with fewer than five
                    ' fields are skipped and extra fields are ignored.
                    Dim H() As String = line.Split(","c)
                    If H.Length >= 5 Then
                        Dim dr As DataRow = myDT.Rows.Add
                        Dim sX As String = H(1)
                        Dim sY As String = H(2)
                        Dim sLoc As String = ""
                        Dim sMuid As String = H(4)
                        Dim sDesc As String = H(3)
                        sLoc = H(0)
                        ' A failed assignment is swallowed, leaving the already-added row partly
                        ' filled.
                        Try
                            dr.Item("x") = sX
                            dr.Item("y") = sY
                            dr.Item("desc") = sDesc
                            dr.Item("location") = sLoc
                            dr.Item("muid_g") = sMuid
                            dr.Item("folder") = argFolder
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        Else
            ' Collects the distinct image names already in the table, so files that are already
            ' registered are not added again on a rescan; List.IndexOf compares names
            ' case-sensitively.
            Dim h As New List(Of String)

            For Each o In myDT.Rows
                Dim s As String = o("image").ToString
                If s.Trim = "" Then Continue For
                If h.IndexOf(s) < 0 Then h.Add(s)
            Next
            If System.IO.Directory.Exists(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder) Then
                Dim files As String() = System.IO.Directory.GetFiles(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder)

                For Each myF As String In files
                    If Not myF.ToLower.EndsWith(".txt") Then
                        Dim sName As String
                        Dim sPath As String
                        GetFileName(myF, sName, sPath)
                        ' sName is the name compared with the stored image names and saved as
                        ' the image.
                        Dim c As Integer = h.IndexOf(sName)
                        If h.IndexOf(sName) < 0 Then
                            ' Each new .jpg gets its own row with a fresh GUID in muid_g.
                            If myF.ToLower.EndsWith(".jpg") Then
                                Dim dr As DataRow = myDT.Rows.Add
                                dr.Item("muid_g") = Guid.NewGuid.ToString
                                dr.Item("folder") = argFolder
                                ' Photo coordinates are kept only when X lies strictly between
                                ' -360 and 360 and Y strictly between -90 and 90; otherwise x and
                                ' y stay empty.
                                If chkUseGeoLocation.Checked = True Then
                                    Dim xy As PNT2D = GetPhotoLatLng(myF)
                                    If xy.X > -360 And xy.X < 360 Then
                                        If xy.Y > -90 And xy.Y < 90 Then
                                            dr.Item("x") = Val(xy.X)
                                            dr.Item("y") = Val(xy.Y)
                                        End If
                                    End If
                                Else

                                End If
                                Dim FullsizeImage As Image = System.Drawing.Image.FromFile(myF.Replace("\", IO.Path.DirectorySeparatorChar))
                                ' Width over height between 1.9 and 2.5 (exclusive) marks a
                                ' panorama. For example, 4000x2000 gives 2.0 and "Pano.JPG"
                                ' becomes "pano.360.jpg", because the whole name is lowercased. A
                                ' 3000x2000 photo gives 1.5 and keeps its name.
                                Dim ratio As Double = FullsizeImage.Width / FullsizeImage.Height
                                Dim newImage As String = sName

                                If sName.ToLower.Contains(".360.jpg") = False Then
                                    If ratio > 1.9 And ratio < 2.5 Then
                                        newImage = sName.ToLower.Replace(".jpg", ".360.jpg")
                                    End If
                                End If

                                dr.Item("image") = newImage
                                ' A renamed panorama is saved under its new name and the original
                                ' file is removed. Image.FromFile keeps the source file locked
                                ' until the image is disposed, which is why it is disposed before
                                ' DeleteFile2.
                                If newImage.ToLower <> sName.ToLower Then
                                    Try
                                        FullsizeImage.Save((g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder & "\" & newImage).Replace("\", IO.Path.DirectorySeparatorChar))
                                        FullsizeImage.Dispose()
                                        FullsizeImage = Nothing
                                        GC.Collect()
                                        DeleteFile2(myF)
                                    Catch ex As Exception

                                    End Try

                                End If

                                ' Releases the image when no rename happened, or when the save
                                ' failed before it was disposed.
                                If Not FullsizeImage Is Nothing Then
                                    FullsizeImage.Dispose()
                                    FullsizeImage = Nothing
                                    GC.Collect()
                                End If

                            Else
                                ' Files that are neither .txt nor .jpg are registered by name
                                ' only, with no coordinates.
                                Dim dr As DataRow = myDT.Rows.Add
                                dr.Item("muid_g") = Guid.NewGuid.ToString
                                dr.Item("image") = sName
                                dr.Item("folder") = argFolder
                            End If
                        End If
                    End If

                Next

            End If

            ' Writes the whole dataset, with schema, to argName.hotspot.xml, replacing any file of
            ' that name.
            m_HotSpotData.WriteXml(g_rootProjects & "\" & g_Project & "\hotspot\" & argName & ".hotspot.xml", XmlWriteMode.WriteSchema)
        End If

        
    End Sub

    ''' <summary>
    ''' Replaces m_HotSpotData with a new, empty hotspot dataset and saves it at once, overwriting
    ''' an existing file of the same name. A blank folder is named and created the same way as in
    ''' ScanImageFolder, and the folder name is stored in the settings.
    ''' </summary>
    Private Sub BuildHotSpotDb(ByVal argName As String, ByVal argFolder As String, ByVal isMap As Boolean)
        m_HotSpotData = New DataSet

       

        If argFolder = "" Then
            argFolder = argName & Date.Now.Second.ToString
            CreateFolder(g_rootProjects & "\" & g_Project & "\hotspot\" & argFolder)
        End If

        Dim myDT As DataTable
        ' All columns are strings, since Columns.Add with a name only defaults to String; x and y
        ' therefore hold coordinate text.
        myDT = m_HotSpotData.Tables.Add("locations")
        myDT.Columns.Add("image")
        myDT.Columns.Add("location")
        myDT.Columns.Add("desc")
        myDT.Columns.Add("typelist")
        myDT.Columns.Add("refdate", GetType(String))
        myDT.Columns.Add("folder")
        myDT.Columns.Add("url")
        myDT.Columns.Add("muid_g")
        myDT.Columns.Add("x")
        myDT.Columns.Add("y")

        myDT = m_HotSpotData.Tables.Add("settings")
        myDT.Columns.Add("setting")
        myDT.Columns.Add("value")
        Dim myDR As DataRow = myDT.Rows.Add
        myDR.Item("setting") = "name"
        myDR.Item("value") = argName

        myDR = myDT.Rows.Add
        myDR.Item("setting") = "type"
        ' The type setting is "map" or "scan", and cboHotSpot_TextChanged reads it back through
        ' GetHSSetting.
        If isMap = True Then
            myDR.Item("value") = "map"
        Else
            myDR.Item("value") = "scan"

        End If
        myDR = myDT.Rows.Add
        myDR.Item("setting") = "folder"
        myDR.Item("value") = argFolder

        myDT = m_HotSpotData.Tables.Add("typelist")
        myDT.Columns.Add("items")

        m_HotSpotData.WriteXml(g_rootProjects & "\" & g_Project & "\hotspot\" & argName & ".hotspot.xml", XmlWriteMode.WriteSchema)

    End Sub




    ''' <summary>
    ''' Converts a longitude x and latitude y into a tile index at the given zoom. It projects the
    ''' point to pixel coordinates with the current provider's projection, then maps the pixel to
    ''' its tile.
    ''' </summary>
    Private Function GetGoogleTile(ByVal x As Double, ByVal y As Double, ByVal zoom As Integer) As GPoint

        Dim px As GPoint
        With MainMap
            Dim p As GPoint = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(y, x), zoom)
            px = .MapProvider.Projection.FromPixelToTileXY(p)
        End With
        Return px
    End Function
    
    ''' <summary>
    ''' Collects a name (TextBox1), a folder (ComboBox1) and the map/scan choice (RadioButton1) and
    ''' creates the hotspot file. The new file is only written here, not loaded into the form.
    ''' </summary>
    Private Sub linkNewHotspot_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim myFrm As New frmAddHotspotLayer
        myFrm.ShowDialog()
        If myFrm.Cancel = False Then
            ' build it

            'open db
            'make sure folders are created with tables

            BuildHotSpotDb(myFrm.TextBox1.Text, myFrm.ComboBox1.Text, myFrm.RadioButton1.Checked)

        End If
        myFrm.Dispose()
        myFrm = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the list on each drop-down from the *.hotspot.xml files, with "None" always first.
    ''' If the directory cannot be read, only "None" remains.
    ''' </summary>
    Private Sub cboHotSpot_DropDown(sender As Object, e As System.EventArgs)

        cboHotSpot.Items.Clear()
        cboHotSpot.Items.Add("None")

        Dim dirPath As String = g_rootProjects & "\" & g_Project & "\hotspot"

        Try
            Dim files As String() = IO.Directory.GetFiles(dirPath, "*.hotspot.xml")
            For Each File As String In files
                Dim fName As String
                Dim fPath As String
                ' The fName returned here is what cboHotSpot_TextChanged later joins to the
                ' hotspot directory to open the file.
                GetFileName(File, fName, fPath)
                cboHotSpot.Items.Add(fName)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboHotSpot_SelectedIndexChanged(sender As Object, e As System.EventArgs)


    End Sub

    Private Sub cboHotSpot_TextChanged(sender As Object, e As System.EventArgs)
        
        If cboHotSpot.Text = "" Then
            Exit Sub
        End If
        ' "None" unloads the dataset, the grid, the picture and all three marker overlays.
        If cboHotSpot.Text = "None" Then
            ' clear buffer
            m_HotSpotData = Nothing
            DataGridView1.DataSource = Nothing
            PictureBox1.Image = Nothing
            m_Ref1Overlay.Markers.Clear()
            m_GsOverlay.Markers.Clear()
            m_SelOverlay.Markers.Clear()
            Exit Sub
        End If
        
        Dim dirPath As String = g_rootProjects & "\" & g_Project & "\hotspot"
        m_HotSpotData = New DataSet
        m_HotSpotData.ReadXml(dirPath & "\" & cboHotSpot.Text, XmlReadMode.ReadSchema)
        Dim dt As DataTable = m_HotSpotData.Tables("locations")
        ' The grid is bound straight to the DataTable, so edits made through the grid change
        ' m_HotSpotData itself.
        DataGridView1.DataSource = dt


        If GetHSSetting("type").ToLower <> "map" Then


        End If

        ' Markers are cleared before the layer is rebuilt so the previously selected file's
        ' markers do not remain.
        m_GsOverlay.Markers.Clear()

        BuildHotSpotLayer()


    End Sub










    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)


    End Sub
    
    ''' <summary>
    ''' Opens the editor for the grid's current row. Any failure, such as having no current row, is
    ''' swallowed and no editor appears.
    ''' </summary>
    Private Sub DataGridView1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim myHotSpotPath As String = g_rootProjects & "\" & g_Project & "\hotspot\" & cboHotSpot.Text
        Try
            ' get row and column of the cell the item was double clicked.
            Dim DGR As DataGridViewRow
            DGR = DataGridView1.CurrentRow
            Dim myEd As New frmHotSpotEditor
            ' A visible pick point preloads the editor with its longitude then latitude, i.e. x
            ' then y.
            If m_PickPnt.IsVisible = True Then
                myEd.SetXY(m_PickPnt.Position.Lng, m_PickPnt.Position.Lat)
            End If
            With myEd
                .txtDesc.Text = DGR.Cells("desc").Value.ToString
                .txtFolder.Text = DGR.Cells("folder").Value.ToString
                .txtImage.Text = DGR.Cells("image").Value.ToString
                .txtLocation.Text = DGR.Cells("location").Value.ToString
                .cboTypeCode.Text = DGR.Cells("typelist").Value.ToString
                .txtMediaLink.Text = DGR.Cells("muid_g").Value.ToString
                .txtURL.Text = DGR.Cells("url").Value.ToString
                .txtX.Text = DGR.Cells("x").Value.ToString
                .txtY.Text = DGR.Cells("y").Value.ToString
                .txtRefdate.Text = DGR.Cells("refdate").Value.ToString
                ' Type choices are added after the row's type text has been set.
                For Each myTC As String In GetTypeList()
                    .cboTypeCode.Items.Add(myTC)
                Next
                .ShowDialog()
                If .Cancel = False Then
                    If .Delete = False Then
                        DGR.Cells("desc").Value = .txtDesc.Text
                        DGR.Cells("folder").Value = .txtFolder.Text
                        DGR.Cells("image").Value = .txtImage.Text
                        DGR.Cells("location").Value = .txtLocation.Text
                        DGR.Cells("muid_g").Value = .txtMediaLink.Text
                        DGR.Cells("refdate").Value = .txtRefdate.Text
                        DGR.Cells("url").Value = .txtURL.Text
                        DGR.Cells("x").Value = .txtX.Text
                        DGR.Cells("y").Value = .txtY.Text
                        DGR.Cells("typelist").Value = .cboTypeCode.Text
                    Else
                        ' user wants to delete this record from this table
                        Me.DataGridView1.Rows.RemoveAt(DGR.Index)
                    End If
                    ' After an edit or a delete, the whole dataset is written back to the selected
                    ' file and the markers are rebuilt from it.
                    m_HotSpotData.WriteXml(myHotSpotPath, XmlWriteMode.WriteSchema)
                    BuildHotSpotLayer()
                End If
            End With
            myEd.Dispose()
            myEd = Nothing

        Catch ex As Exception

        End Try
        

    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As System.Object, e As System.EventArgs)
        Dim dirPath As String = g_rootProjects & "\" & g_Project & "\hotspot\"
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        ' The image is loaded only while the third tab is showing.
        If TabControl2.SelectedIndex = 2 Then 'show image
            Try
                dirPath = dirPath & DataGridView1.CurrentRow.Cells("folder").Value.ToString
                PictureBox1.Image = ShowImage(dirPath & "\" & DataGridView1.CurrentRow.Cells("image").Value)
                ' Tag stores the full image path, which PictureBox1_DoubleClick passes to the
                ' viewer.
                PictureBox1.Tag = dirPath & "\" & DataGridView1.CurrentRow.Cells("image").Value
            Catch ex As Exception

            End Try
          
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub PictureBox1_DoubleClick(sender As Object, e As System.EventArgs)
        Try
            ' Tag is empty until a row has been shown while the image tab was open.
            OpenGSViewer(PictureBox1.Tag)
        Catch ex As Exception

        End Try

    End Sub
End Class
