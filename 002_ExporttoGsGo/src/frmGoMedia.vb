' Shows and tracks the media files linked to a feature ID (MUID_G) inside ArcMap, using the focus
' map of My.ArcMap.Document. Each ID gets its own folder under a media root taken from TextBox1.
' The caller passes a point to SetPoint and then calls GetMediaFiles, which lists that ID's
' folder, writes the location to MediaXY.del and upserts a row in GsGoMediaFeatures inside
' MediaFeatures.mdb. Adding files copies them into the same folder and refreshes the list;
' selecting an image previews it, and double-clicking opens any file. Two batch menu commands
' share the folders: one writes MediaXY.del for every feature of the chosen layer that has a
' folder, and the other reads those files back to build table rows.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.IO

Public Class frmGoMedia
    ''' <summary>
    ''' The ID whose folder is shown; it is set by GetMediaFiles and reused by butAddMedia_Click to
    ''' pick the copy target and to refresh the list.
    ''' </summary>
    Dim m_MUIDG As String = ""   ' Current MUID_G loaded
    ''' <summary>
    ''' Media root folder, copied from TextBox1 at the start of GetMediaFiles and of both batch
    ''' commands. ExtractMDBResource and every ID folder are resolved under it, so it must be set
    ''' before they run.
    ''' </summary>
    Friend m_MediaPth As String = ""
    ''' <summary>
    ''' Kept so butAddMedia_Click can call GetMediaFiles again with the same label text.
    ''' </summary>
    Dim m_Desc As String = ""    'Name of MUID_G Record 
    ''' <summary>
    ''' GetMediaFiles reads X and Y from this point whenever the ID is not empty. If SetPoint was
    ''' not called first, that step throws, the outer catch swallows it, and neither MediaXY.del nor
    ''' the table row is written.
    ''' </summary>
    Dim m_Pt As ESRI.ArcGIS.Geometry.Point = Nothing     'Point object
    Const MODULE_NAME As String = "frmGoMedia."

    ''' <summary>
    ''' Must be called before GetMediaFiles for the location to be saved.
    ''' </summary>
    Friend Sub SetPoint(ByVal argPt As ESRI.ArcGIS.Geometry.Point)
        m_Pt = argPt
    End Sub


    ''' <summary>
    ''' Returns the text before the first "&lt;", so "Hydrants&lt;12&gt;" gives "Hydrants". Text
    ''' with no "&lt;" comes back whole, and if splitting throws the catch returns the input
    ''' unchanged.
    ''' </summary>
    Private Function GetLayerfromText(ByVal argTxt As String) As String
        Dim ATexts() As String
        Dim strVal As String = ""
        Try

            ATexts = argTxt.Split("<"c)   ' search on ID value
            strVal = ATexts(0)

        Catch ex As Exception
            strVal = argTxt
        End Try
        Return strVal
    End Function

    ''' <summary>
    ''' Scans every feature layer in the focus map and keeps the last one whose name matches
    ''' argName, ignoring case. When nothing matches, lyr stays Nothing and reading FeatureClass
    ''' throws. The catch turns that into a Nothing result, which callers test for.
    ''' </summary>
    Private Function GetFeatureClassbyName(ByVal argName As String) As IFeatureClass
        Dim lyr As IFeatureLayer = Nothing
        Dim lyr2 As IFeatureLayer = Nothing

        Try
            Dim pUID As New ESRI.ArcGIS.esriSystem.UID
            Dim pLayer As ESRI.ArcGIS.Carto.ILayer
            pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}" ' Find feature layers only
            ' The True argument makes Layers recurse into group layers as well.
            Dim pLayers As ESRI.ArcGIS.Carto.IEnumLayer = My.ArcMap.Document.FocusMap.Layers(pUID, True)
            pLayers.Reset()
            pLayer = pLayers.Next()
            Do Until pLayer Is Nothing
                If pLayer.Name.ToUpper = argName.ToUpper Then
                    lyr = pLayer
                End If
                pLayer = pLayers.Next()
            Loop

            Dim ifc As IFeatureClass
            ifc = lyr.FeatureClass
            Return ifc

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ' N:fkjeisdfk3.jpg 
    Private Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)

        Try
            Dim intLen As Integer

            intLen = Len(fName)
            Do While intLen >= 1
                ' Scans backwards for the last backslash or slash. For "C:\a\b.jpg" ReturnName is "b.jpg"
                ' and ReturnPath is "C:\a\" with the trailing separator kept. If there is no
                ' separator, both ByRef outputs are left untouched, so a caller reusing them in a
                ' loop keeps the previous values.
                If Mid(fName, intLen, 1) = "\" OrElse Mid(fName, intLen, 1) = "/" Then
                    ReturnName = Mid(fName, intLen + 1)
                    ReturnPath = fName.Substring(0, intLen)
                    Exit Do
                Else
                    intLen = intLen - 1
                End If
            Loop

        Catch ex As Exception
            Debug.WriteLine(ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the form for one ID. It clears the list and the preview, makes sure the ID folder
    ''' exists, and lists every file in it except .del files. For a non-empty ID it then writes
    ''' MediaXY.del and upserts the tracking row. Every failure is swallowed, so a bad path leaves
    ''' an empty list and shows no message.
    ''' </summary>
    Friend Sub GetMediaFiles(ByVal argMUIDG As String, ByVal argDesc As String)
        'Get all files linked to this feature (argMUIDG) and add to listview

        Dim aFiles() As String
        Dim strTmp As String
        Dim itmx As ListViewItem
        Dim HasMedia As Boolean = False
        Dim strPath As String
        'First look for the physical directory of the media files
        'if does not exist create it
        'Then look of the MUIDG directory
        m_MediaPth = TextBox1.Text
        m_Desc = argDesc     'Save Description for later use is updating record
        TextBox2.Text = argMUIDG & " (" & argDesc & ")"
        ListView2.Items.Clear()  ' clear out links from last point
        PictureBox1.Image = Nothing
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom

        Try
            HasMedia = False
            Dim strName As String = ""
            Dim strPath2 As String = ""
            m_MUIDG = argMUIDG
            ' For example, root "D:\Media" and ID "A17" give "D:\Media\A17". CreateDirectory does
            ' nothing if the folder already exists. Its errors are ignored, so a bad root only
            ' shows up at GetFiles, where the outer catch ends the method.
            strPath = m_MediaPth & "\" & argMUIDG
            Try
                IO.Directory.CreateDirectory(strPath)
            Catch oErr As Exception
            End Try
            Try
                IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\Pending"))    ' make sure code common place for live editing
            Catch oErr As Exception
            End Try

            aFiles = System.IO.Directory.GetFiles(strPath)
            For Each aFile As String In aFiles
                ' Every path from GetFiles contains a separator, so strName and strPath2 are
                ' overwritten on each pass.
                GetFileName(aFile, strName, strPath2)
                strTmp = ""
                ' The extension is the text after the last dot, so "Site.Plan.PDF" gives "pdf". A
                ' name with no dot yields the whole name, which falls to Case Else.
                Dim acol = strName.Split("."c)
                strTmp = acol(acol.Length - 1).ToLower
                itmx = Nothing
                Select Case strTmp.ToUpper
                    Case "JPG", "GIF", "BMP", "PNG"
                        ' Each item is keyed by its full file path, which the double-click and
                        ' preview handlers read back through Name. The third argument is an image
                        ' index into the list view's image list.
                        itmx = ListView2.Items.Add(aFile, strName, 10)  'use icon for jpg type
                    Case "PDF"
                        itmx = ListView2.Items.Add(aFile, strName, 11)
                    Case "DOC"
                        itmx = ListView2.Items.Add(aFile, strName, 12)
                    Case "XLS"
                        itmx = ListView2.Items.Add(aFile, strName, 13)
                    Case "DWG"
                        itmx = ListView2.Items.Add(aFile, strName, 14)
                    ' .del files such as MediaXY.del and synclist.del are bookkeeping: they are
                    ' neither listed nor counted toward HasMedia.
                    Case "DEL"
                        Continue For
                    Case Else
                        itmx = ListView2.Items.Add(aFile, strName, 8)
                End Select
                If Not itmx Is Nothing Then
                    ' Sub item 1 holds the lower-case extension that
                    ' ListView2_SelectedIndexChanged switches on, so the order of the sub items
                    ' matters.
                    itmx.SubItems.Add(strTmp.ToLower)
                    HasMedia = True


                    Dim fi As New FileInfo(aFile)
                    ' Bytes are divided by 1000, so 2048 bytes shows as "2.0 KB" and 1500 bytes as
                    ' "1.5 KB".
                    itmx.SubItems.Add(Format((fi.Length / 1000), "0.0 KB"))
                    itmx.SubItems.Add(argMUIDG)

                End If
            Next

            ' save the selected XY location if a real location...   May be in tempate and no point coords

            If argMUIDG <> "" Then
                ' The text written is "layer text|X|Y", for example "Hydrants|512.5|300.25".
                ' UpdateFromFoldersToolStripMenuItem_Click splits it on "|" and needs all three
                ' parts.
                Dim strXY As String = ""
                strXY = Me.ToolStripComboBox1.ComboBox.Text & "|" & m_Pt.X.ToString & "|" & m_Pt.Y.ToString

                Try
                    ' Save location of point
                    File.WriteAllText(strPath & "\MediaXY.del", strXY)   ' Location of point used to create record for linkid Create INI file

                    '------   Add Records to feature and GOMediaFeatures MS Access file for tracking
                    '         featurelayer and muidg
                    Dim strfc As String
                    ' One database at the media root holds one row per ID. If the file is missing,
                    ' it is first restored from the embedded resource.
                    strfc = m_MediaPth & "\MediaFeatures.mdb"
                    If Not File.Exists(strfc) Then
                        ExtractMDBResource()
                    End If


                    If IO.File.Exists(strfc) Then

                        Dim strName1 As String = "", strPath1 As String = ""
                        GetFileName(strfc, strName1, strPath1)
                        ' GetFileName supplies the folder, with its trailing separator, as
                        ' DEFAULTDIR and the bare file name as DBQ for the Access ODBC driver.
                        strfc = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & strPath1 & ";DBQ=" & strName1 & ";"
                        ' To access a Microsoft Access database

                        Dim data As New Data.Odbc.OdbcDataAdapter("select * from GsGoMediaFeatures where MUID_G = ?", New Data.Odbc.OdbcConnection(strfc))
                        ' The ODBC provider binds "?" markers by position, so the parameter name
                        ' is only a label.
                        data.SelectCommand.Parameters.AddWithValue("@MUID_G", argMUIDG)

                        'Fill the DataSet
                        Dim ds As New Data.DataSet
                        ' Fill opens and closes the connection itself. The "media" table is the
                        ' only table in ds, which the Tables(0) lookups below rely on.
                        data.Fill(ds, "media")

                        'Create an OdbcCommandBuilder for the update statement
                        Dim bldr As New Data.Odbc.OdbcCommandBuilder(data)
                        ' without these the insert statement fails to work with reserved key words.
                        bldr.QuotePrefix = "["
                        bldr.QuoteSuffix = "]"

                        'loop thru dataset and update fields
                        Dim dr As Data.DataRow
                        ' This is an upsert. With no row for the ID, a new row is added and Update
                        ' issues an INSERT; otherwise the first row is changed and Update issues
                        ' the UPDATE that bldr generates.
                        If ds.Tables(0).Rows.Count = 0 Then '1 row added if not exist
                            dr = ds.Tables(0).Rows.Add()
                        Else
                            dr = ds.Tables(0).Rows(0)
                        End If

                        ' The full combo text is stored, not the layer name cut down by
                        ' GetLayerfromText.
                        dr("featurelayer") = Me.ToolStripComboBox1.ComboBox.Text
                        dr("muid_g") = argMUIDG

                        ' hasmedia counts only non-.del files found above, so a folder holding
                        ' just MediaXY.del stores 0.
                        If HasMedia = True Then
                            dr("hasmedia") = 1
                        Else
                            dr("hasmedia") = 0
                        End If

                        dr("lastupdated") = Date.Now

                        dr("xlong") = m_Pt.X
                        dr("ylat") = m_Pt.Y

                        ' The command builder created above supplies the INSERT and UPDATE
                        ' commands that this call needs.
                        data.Update(ds, "media")

                        data.Dispose()
                        data = Nothing
                        ds.Dispose()
                        ds = Nothing
                        bldr.Dispose()
                        bldr = Nothing
                    End If


                Catch oErr As System.Exception
                End Try

            End If


        Catch oErr As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Loads the file and copies it onto a new bitmap of the same size using nearest-neighbour
    ''' drawing, then disposes the loaded image. Image.FromFile keeps its file locked until
    ''' disposed, so returning the copy leaves the media file free to be replaced or deleted. Any
    ''' failure returns Nothing, which leaves the preview blank.
    ''' </summary>
    Friend Function ShowImage(ByVal argFile As String) As Drawing.Bitmap

        Try
            Dim p1 As Drawing.Image = Drawing.Image.FromFile(argFile)
            Dim b As New Drawing.Bitmap(p1.Width, p1.Height)
            Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(b)
            g.SmoothingMode = Drawing2D.SmoothingMode.None
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            g.DrawImage(p1, 0, 0, p1.Width, p1.Height)
            b.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, 0)
            g.Dispose()
            p1.Dispose()

            Return b

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Opens the clicked file with the program the shell associates with it; Name holds the full
    ''' path set in GetMediaFiles. A click on empty space finds no item and does nothing.
    ''' </summary>
    Private Sub ListView2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick
        ' open file selected in default application
        Try
            Dim ps As New ProcessStartInfo
            Dim anItem As ListViewItem = sender.GetItemAt(e.X, e.Y)
            If Not anItem Is Nothing Then
                ps.UseShellExecute = True
                ps.FileName = anItem.Name
                Process.Start(ps)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Previews the first selected item when sub item 1 is an image extension; any other type
    ''' collapses the preview panel.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        ' preview image if JPG
        Try
            PictureBox1.Image = Nothing
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            If ListView2.SelectedItems.Count > 0 Then
                ' Lets the cleared picture repaint before a possibly large image is loaded.
                Application.DoEvents()
                Dim anItem As ListViewItem = ListView2.SelectedItems.Item(0)
                Dim strType As String = anItem.SubItems.Item(1).Text.ToLower
                Select Case strType
                    Case "jpg", "png", "bmp", "gif"
                        WebBrowser1.Visible = False
                        PictureBox1.Image = ShowImage(anItem.Name)
                        SplitContainer1.Panel2Collapsed = False
                        PictureBox1.Visible = True

                    Case Else
                        SplitContainer1.Panel2Collapsed = True
                        PictureBox1.Visible = False
                        WebBrowser1.Visible = False
                End Select

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen files into the current ID folder, overwriting files of the same name, and
    ''' records their names in synclist.del.
    ''' </summary>
    Private Sub butAddMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddMedia.Click
        Dim strName As String = "", strPath As String = ""
        Try
            Dim aFiles() As String
            Dim aFile As String
            Dim strPath1 As String = ""
            Dim strPath2 As String = ""
            Dim strSyncList As String = ""
            Dim aDialog As New OpenFileDialog
            aDialog.Multiselect = True
            aDialog.Title = "Copy Files to Target Folder..."
            ' The start folder comes from the per-user VB settings store and falls back to C:\
            ' when that folder does not exist.
            strPath2 = GetSetting("GalveRio", "Linked Media", "FileSource", "")
            If IO.Directory.Exists(strPath2) Then
                aDialog.InitialDirectory = strPath2
            Else
                aDialog.InitialDirectory = "C:\"
            End If
            ' Uses m_MUIDG from the last GetMediaFiles call, so that call must come first; with an
            ' empty ID the files land in the media root itself.
            strPath1 = m_MediaPth & "\" & m_MUIDG
            strSyncList = ""
            If IO.File.Exists(strPath1 & "\synclist.del") Then
                strSyncList = IO.File.ReadAllText(strPath1 & "\synclist.del")
            End If
            If aDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                Cursor = Cursors.WaitCursor
                aFiles = aDialog.FileNames
                For Each aFile In aFiles
                    GetFileName(aFile, strName, strPath)
                    Try
                        System.IO.File.Copy(aFile, strPath1 & "\" & strName, True)
                        ' Each name is appended after a comma, so an empty list plus "b.pdf"
                        ' becomes ",b.pdf", and adding "c.jpg" later gives ",b.pdf,c.jpg". A file
                        ' copied twice is listed twice, and failed copies are not listed.
                        strSyncList = strSyncList & "," & strName    ' Used by synch routine to know which directory to scan
                    Catch exCopy As Exception
                        Debug.WriteLine(exCopy.Message)
                    End Try
                Next
            End If
            ' strSyncList already holds the existing contents, so skipping the write when it is
            ' empty loses nothing.
            If strSyncList <> "" Then
                IO.File.WriteAllText(strPath1 & "\synclist.del", strSyncList)
            End If

        Catch ex As Exception
        End Try
        ' Runs even after a failure, so the cursor is always restored and the list shows what was
        ' actually copied.
        Cursor = Cursors.Default
        ' GetMediaFiles also rewrites MediaXY.del and the table row, so hasmedia reflects the
        ' newly added files.
        GetMediaFiles(m_MUIDG, m_Desc)   ' Repopulate the listview for the current point
        Return
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim aPath As String = ""
        aPath = GetSetting("GalveRio", "ArcExportTool", "MediaFolder", "")
        ' Trailing backslashes are trimmed because every path is built as root & "\" & name; for
        ' example, "D:\Media\" becomes "D:\Media".
        TextBox1.Text = aPath.TrimEnd("\"c)   ' Store Folder for media at toplevel so editor can lookup the muid and find the same media files


    End Sub

    ''' <summary>
    ''' Saves the chosen folder as the media root for later sessions. It takes effect at the next
    ''' GetMediaFiles call or batch run, since those read TextBox1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim oDialog As New FolderBrowserDialog
        If oDialog.ShowDialog <> DialogResult.Cancel Then
            Me.TextBox1.Text = oDialog.SelectedPath
            SaveSetting("GalveRio", "ArcExportTool", "MediaFolder", oDialog.SelectedPath)
        End If
        oDialog.Dispose()
        oDialog = Nothing

    End Sub

    Private Sub butMediaManagerSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMediaManagerSetup.Click

    End Sub

    ''' <summary>
    ''' Batch pass over the features of the layer named in the combo box that pass its definition
    ''' query. For each feature whose muid_g folder exists, it writes MediaXY.del with a location
    ''' projected to the reference that obj.GetWGS84SpatialReference returns. It writes no table
    ''' rows; UpdateFromFoldersToolStripMenuItem_Click reads these files afterwards.
    ''' </summary>
    Private Sub UpdateGsGOMediaFeaturesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateGsGOMediaFeaturesToolStripMenuItem.Click
        Dim ifc1 As IFeatureClass
        Dim feature As IFeature
        Dim featureLayer As IFeatureLayer
        Dim iFeatureLayerDefn As IFeatureLayerDefinition
        Dim strName As String = "", strPath As String = ""
        m_MediaPth = Me.TextBox1.Text
        If Not IO.File.Exists(m_MediaPth & "\MediaFeatures.mdb") Then
            Me.ExtractMDBResource()
        End If

        Try

            ' Returns before the running label is shown when no feature layer in the map matches
            ' the combo text.
            ifc1 = Me.GetFeatureClassbyName(Me.GetLayerfromText(Me.ToolStripComboBox1.ComboBox.Text))
            If ifc1 Is Nothing Then
                Return
            End If
            Me.LabelRunning.Visible = True
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            '-----Begin Transform----
            Dim obj As New clsTransformer
            '-------------------------
            Dim pLayer As ESRI.ArcGIS.Carto.ILayer = Nothing
            Dim pUID As New ESRI.ArcGIS.esriSystem.UID

            pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}" ' Find feature layers only

            Dim pLayers As ESRI.ArcGIS.Carto.IEnumLayer = My.ArcMap.Document.FocusMap.Layers(pUID, True)
            pLayers.Reset()
            pLayer = pLayers.Next()
            ' Stops at the first layer whose name matches; pLayer then supplies the definition
            ' query and the shape type used below.
            Do Until pLayer Is Nothing
                If pLayer.Name.ToUpper = Me.GetLayerfromText(Me.ToolStripComboBox1.ComboBox.Text).ToUpper Then
                    Exit Do
                End If
                pLayer = pLayers.Next()
            Loop
            iFeatureLayerDefn = pLayer
            featureLayer = pLayer
            Dim featureSelection As IFeatureSelection = featureLayer
            If Not ifc1 Is Nothing Then
                Dim featureCursor As IFeatureCursor = Nothing
                Dim featureQueryFilter As QueryFilter = Nothing

                ' The layer's definition query becomes the where clause, so only features it lets
                ' through are visited; an empty expression searches everything. The False argument
                ' requests a non-recycling cursor.
                If iFeatureLayerDefn.DefinitionExpression = "" Then
                    featureCursor = ifc1.Search(Nothing, False)   ' No where Clause
                    featureQueryFilter = Nothing
                Else
                    featureQueryFilter = New QueryFilter
                    featureQueryFilter.WhereClause = iFeatureLayerDefn.DefinitionExpression
                    featureCursor = ifc1.Search(featureQueryFilter, False)
                End If

                'Start looping through the features.
                feature = featureCursor.NextFeature
                Dim strMUIDG As String = ""
                Dim HasMedia As Boolean = False

                Do Until feature Is Nothing
                    ' process media feature to see if has media

                    ' Gather Media and create pictures to show in form
                    If Not feature Is Nothing Then
                        ' Fields belong to the feature class, so when it has no muid_g field
                        ' strMUIDG is never set and stays empty, and no feature is processed.
                        If feature.Fields.FindField("muid_g") >= 0 Then   ' Value coming back as System.DbNull so need this other check also
                            If IsDBNull(feature.Value(feature.Fields.FindField("muid_g"))) = False Then
                                strMUIDG = CType(feature.Value(feature.Fields.FindField("muid_g")), String)
                            Else
                                strMUIDG = ""
                            End If
                        End If

                        ' set pictures is found for this feature
                        Dim strPath1 As String = m_MediaPth & "\" & strMUIDG
                        ' Only a feature with a non-empty ID and an existing folder is handled; no
                        ' folders are created here.
                        HasMedia = False
                        If strMUIDG <> "" Then      ' there is a muidg
                            If IO.Directory.Exists(strPath1) Then
                                Dim aFiles() As String
                                aFiles = System.IO.Directory.GetFiles(strPath1)
                                ' Applies the same rule as GetMediaFiles: the first non-.del file
                                ' marks the folder as having media.
                                For Each aFile As String In aFiles
                                    GetFileName(aFile, strName, strPath)
                                    Dim strTmp As String = ""
                                    Dim acol = strName.Split("."c)
                                    strTmp = acol(acol.Length - 1).ToLower
                                    Select Case strTmp.ToUpper
                                        Case "DEL"
                                        Case Else
                                            HasMedia = True
                                            Exit For
                                    End Select
                                Next

                                ' Save the selected XY location for each record if not blank
                                If strMUIDG <> "" Then
                                    Dim xPt As ESRI.ArcGIS.Geometry.Point
                                    Dim strXY As String = ""
                                    Dim oPt As New ESRI.ArcGIS.Geometry.Point
                                    ' The point starts at 0,0. Shape types other than point,
                                    ' polyline and polygon leave it there with no spatial
                                    ' reference and write "layer|0|0".
                                    oPt.X = 0
                                    oPt.Y = 0
                                    Select Case featureLayer.FeatureClass.ShapeType

                                        Case esriGeometryType.esriGeometryPoint
                                            ' Point features use their own coordinates, tagged
                                            ' with the feature's spatial reference so Project can
                                            ' convert them.
                                            xPt = feature.Shape
                                            oPt.SpatialReference = feature.Shape.SpatialReference
                                            oPt.X = xPt.X
                                            oPt.Y = xPt.Y
                                            ' convert lat/long
                                            oPt.Project(obj.GetWGS84SpatialReference)

                                        Case esriGeometryType.esriGeometryPolyline
                                            Dim oGeom As ESRI.ArcGIS.Geometry.Polyline
                                            oGeom = feature.Shape
                                            oPt.SpatialReference = feature.Shape.SpatialReference

                                            ' Polylines use their first vertex.
                                            xPt = CType(oGeom, IPointCollection).Point(0)
                                            oPt.X = xPt.X
                                            oPt.Y = xPt.Y
                                            ' convert lat/long
                                            oPt.Project(obj.GetWGS84SpatialReference)

                                        Case esriGeometryType.esriGeometryPolygon
                                            Dim oGeom As ESRI.ArcGIS.Geometry.Polygon
                                            oGeom = feature.Shape

                                            oPt.SpatialReference = feature.Shape.SpatialReference
                                            Dim oArea As ESRI.ArcGIS.Geometry.IArea

                                            oArea = oGeom
                                            If Not oArea Is Nothing Then
                                                ' Polygons use their centroid. A zero-area polygon
                                                ' keeps oPt's 0,0 instead, which is then projected
                                                ' from the feature's spatial reference.
                                                If oArea.Area = 0 Then
                                                    xPt = oPt
                                                Else
                                                    xPt = oArea.Centroid
                                                End If
                                            Else
                                                xPt = CType(oGeom, IPointCollection).Point(0)
                                            End If
                                            oPt.X = xPt.X
                                            oPt.Y = xPt.Y
                                            ' convert lat/long
                                            oPt.Project(obj.GetWGS84SpatialReference)
                                    End Select
                                    ' Same "layer text|X|Y" format as GetMediaFiles, but here X
                                    ' and Y are the projected values.
                                    strXY = Me.ToolStripComboBox1.ComboBox.Text & "|" & oPt.X.ToString & "|" & oPt.Y.ToString

                                    Try
                                        System.IO.File.WriteAllText(strPath1 & "\MediaXY.del", strXY)   ' Location of point used to create record for linkid Create INI file
                                    Catch oErr As System.Exception
                                    End Try
                                End If  ' strmuid
                            End If
                        End If    ' muidg not found
                    End If

                    feature = featureCursor.NextFeature
                Loop

                feature = Nothing
                ' Releases the COM cursor at once rather than waiting for garbage collection,
                ' freeing the geodatabase resources it holds.
                If System.Runtime.InteropServices.Marshal.IsComObject(featureCursor) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(featureCursor)
                featureCursor = Nothing
                pLayers = Nothing
                pLayer = Nothing
                featureLayer = Nothing
                featureSelection = Nothing
            End If      ' count of features
        Catch oErr As System.Exception
        End Try
        ' Reached on both success and failure, because the catch above swallows errors.
        Me.LabelRunning.Visible = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Walks every direct subfolder of the media root and treats its name as an ID. For each folder
    ''' whose MediaXY.del splits into at least three "|" parts, it upserts the tracking row using
    ''' the layer text, X and Y from that file. Folders without the file are skipped, so the
    ''' features pass or GetMediaFiles must have written it first.
    ''' </summary>
    Private Sub UpdateFromFoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateFromFoldersToolStripMenuItem.Click
        ' iterate thru the media folders and create record for the muid_g if does not exist
        Dim strName As String = "", strPath As String = ""
        m_MediaPth = Me.TextBox1.Text


        Me.LabelRunning.Visible = True
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Try

            Dim HasMedia As Boolean = False
            If Not IO.File.Exists(m_MediaPth & "\MediaFeatures.mdb") Then
                ExtractMDBResource()
            End If


            If IO.File.Exists(m_MediaPth & "\MediaFeatures.mdb") Then
                ' loop thru folder and insert row if does not exist
                Dim aFolders As String()
                Dim strFolder As String
                Dim strFileMDB As String
                aFolders = System.IO.Directory.GetDirectories(m_MediaPth)
                For Each strFolder In aFolders

                    ' Reset on every pass because the connection-string step further down
                    ' overwrites this variable.
                    strFileMDB = m_MediaPth & "\MediaFeatures.mdb"

                    ' create record

                    GetFileName(strFolder, strName, strPath)
                    ' GetFileName on a folder path returns its last segment, so "D:\Media\A17"
                    ' gives the ID "A17".
                    Dim strMUID_G As String = strName

                    ' get the x.y values, if file is there
                    Dim oPath1 = strFolder & "\MediaXY.del"
                    If IO.File.Exists(oPath1) Then
                        Dim strLine As String
                        strLine = IO.File.ReadAllText(oPath1)

                        Dim aParts As String()

                        aParts = strLine.Split("|"c)
                        ' "Hydrants|512.5|300.25" splits into three parts. Fewer parts skip the
                        ' folder, and any extra parts are ignored.
                        If aParts.Length >= 3 Then

                            Try
                                Dim aFiles() As String
                                aFiles = System.IO.Directory.GetFiles(strFolder)
                                ' Reset for each folder so one folder's files never mark another.
                                HasMedia = False
                                For Each aFile As String In aFiles
                                    GetFileName(aFile, strName, strPath)
                                    Dim strTmp As String = ""
                                    Dim acol = strName.Split("."c)
                                    strTmp = acol(acol.Length - 1).ToLower
                                    Select Case strTmp.ToUpper
                                        Case "DEL"
                                        Case Else
                                            HasMedia = True
                                            Exit For
                                    End Select
                                Next

                                If IO.File.Exists(strFileMDB) Then

                                    Dim strName1 As String = "", strPath1 As String = ""
                                    GetFileName(strFileMDB, strName1, strPath1)
                                    strFileMDB = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & strPath1 & ";DBQ=" & strName1 & ";"
                                    ' To access a Microsoft Access database

                                    Dim data As New Data.Odbc.OdbcDataAdapter("select * from GsGoMediaFeatures where MUID_G = ?", New Data.Odbc.OdbcConnection(strFileMDB))
                                    data.SelectCommand.Parameters.AddWithValue("@MUID_G", strMUID_G)

                                    'Fill the DataSet
                                    Dim ds As New Data.DataSet
                                    data.Fill(ds, "media")

                                    'Create an OdbcCommandBuilder for the update statement
                                    Dim bldr As New Data.Odbc.OdbcCommandBuilder(data)
                                    ' without these the insert statement fails to work with reserved key words.
                                    bldr.QuotePrefix = "["
                                    bldr.QuoteSuffix = "]"

                                    'loop thru dataset and update fields
                                    Dim dr As Data.DataRow
                                    If ds.Tables(0).Rows.Count = 0 Then '1 row added if not exist
                                        dr = ds.Tables(0).Rows.Add()
                                    Else
                                        dr = ds.Tables(0).Rows(0)
                                    End If

                                    ' The layer text, X and Y are stored as read from MediaXY.del,
                                    ' not recomputed from the map.
                                    dr("featurelayer") = aParts(0)
                                    dr("muid_g") = strMUID_G

                                    If HasMedia = True Then
                                        dr("hasmedia") = 1
                                    Else
                                        dr("hasmedia") = 0
                                    End If

                                    dr("lastupdated") = Date.Now

                                    dr("xlong") = aParts(1)
                                    dr("ylat") = aParts(2)

                                    ' Each folder gets its own adapter and connection, opened by
                                    ' Fill and Update and disposed just after.
                                    data.Update(ds, "media")

                                    data.Dispose()
                                    data = Nothing
                                    ds.Dispose()
                                    ds = Nothing
                                    bldr.Dispose()
                                    bldr = Nothing
                                End If


                            Catch oErr As System.Exception

                            End Try

                        End If
                    End If

                Next
            End If
        Catch oErr As System.Exception
        End Try
        Me.LabelRunning.Visible = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the MediaFeatures.mdb resource embedded in the assembly into the media root. Any
    ''' existing file is first copied to MediaFeatures.mdb.bak, replacing an older backup, and then
    ''' deleted. Callers set m_MediaPth beforehand. The function returns 0 on every path, since no
    ''' value is ever assigned to it.
    ''' </summary>
    Private Function ExtractMDBResource() As Integer
        'extracts MediaFeatures.mdb from the assembly manifest,
        '   and writes it to disk
        '
        'For Geodatabase compatibility, MediaFeatures.mdb file must be written this way
        '   instead of using File.WriteAllBytes and byte array written directly to file (for some reason)
        'Existing MediaFeatures.mdb is backed-up before the new MDB is written to disk
        If Not gvarErr.Design Then
            ' The handler is installed only when gvarErr.Design is False; otherwise an error here
            ' is raised to the caller.
            On Error GoTo Err_Handler
        End If
        gvarErr.Clear()
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
        Dim stm As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("ExporttoGsGo.MediaFeatures.mdb")
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
        Dim strDestinationFile As String = m_MediaPth & "\MediaFeatures.mdb"
        If System.IO.File.Exists(strDestinationFile) Then
            'backup existing file before deleting (overwriting)
            If System.IO.File.Exists(strDestinationFile & ".bak") Then
                System.IO.File.Delete(strDestinationFile & ".bak")
            End If
            System.IO.File.Copy(strDestinationFile, strDestinationFile & ".bak")
            System.IO.File.Delete(strDestinationFile)
        End If
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
        'write the byte array to the File Stream
        Dim intCnt As Integer = CInt(stm.Length)
        Dim iBytes As Integer
        Dim intCurPos As Integer = 0
        Dim data(CInt(stm.Length) - 1) As Byte
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
        Do While intCnt + 1 > 0
            iBytes = stm.Read(data, intCurPos, intCnt)
            If iBytes = 0 Then
                'EOF
                Exit Do
            Else
                intCurPos += 1
            End If
            intCnt -= 1
        Loop
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
        Dim fstr As New FileStream(strDestinationFile, FileMode.Create)
        ' FileMode.Create above makes a new file or truncates an existing one, and the whole
        ' buffer is written in one call.
        fstr.Write(data, 0, data.Length)
        fstr.Close()
        fstr = Nothing
        stm.Close()
        stm = Nothing
        Exit Function
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
Err_Handler:
        ' Closes the resource stream if it was opened, then logs the error number under this
        ' method's name and records it as the last error.
        If Not stm Is Nothing Then stm.Close()
        With gvarErr
            .LogErr(.Number, "frmGoMedia.Error_in_ExtractMDBResource", 0)
            .SetLastError(.Number)
        End With
        '------------------------------------------1---------2---------3---------4---------5---------6---------7---------8
    End Function

End Class
