' Publishes the selected scene's 2D map to cloud storage: it fills text templates from
' My.Resources with scene values and writes map.json, tiles.json, scene3d.geojson and, when a base
' map is named, base.json, plus one small .txt search file per layer. Data comes from m_SelRow
' (coordinates, projection, metadata) and from lsvSceneLayers, whose item Text is the layer file
' name and whose Tag holds "group,zoom". The layer list is walked once per geometry kind, so in
' the map template fills come first, then progress fills, lines, points, labels and finally tile
' sets. After the uploads, the row's hasmap flag is set and PublishtoCloud runs; if that throws,
' the old flag is put back.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Web
Imports Newtonsoft
Imports Newtonsoft.Json.Linq
Imports System.Collections.Generic

Imports Microsoft
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Data.OleDb

Imports GMap
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders

Imports ProjNet.Converters
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Imports filters
Imports GsGOAddinModule

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The whole publish runs on the UI thread in this handler. Most steps swallow their own
    ''' errors, so one bad layer or upload does not stop the rest; only the final cloud publish
    ''' reports a failure to the user.
    ''' </summary>
    Private Sub butPublishSceneMap_Click(sender As System.Object, e As System.EventArgs) Handles butPublishSceneMap.Click


        ' Two map templates exist, and the second is used whenever a base XYZ name is given. That
        ' matches the base.json source written near the end of this handler under the same
        ' condition.
        Dim m_BaseMap As String = My.Resources.map_base_json1
        If txtBaseXYZ.Text <> "" Then
            m_BaseMap = My.Resources.map_base2_json1
        End If
        ' pt3 and pt4 hold the projected bounds converted to lat/long and are only used to build
        ' the optional bounds polygon.
        Dim pt3 As PNT2D
        Dim pt4 As PNT2D

        Dim m_LayerField As String
        Dim m_LayerName As String
        Dim m_Fields() As String

        '-----------------------------------------------------
        'Ok, read the scene3d.geojson file
        'and the scene3d.json layers defined in it
        'To make the map view file

        Cursor = Cursors.WaitCursor

        ' Latitude and longitude stay as raw strings because they are pasted straight into the
        ' JSON templates.
        Dim m_Lat As String = m_SelRow("latitude").ToString
        Dim m_Long As String = m_SelRow("longitude").ToString
        ' Val returns 0 for empty or non-numeric text and stops at the first character it cannot
        ' parse, so a missing bound becomes 0 here instead of throwing.
        Dim m_1minx As Double = Val(m_SelRow("minx").ToString)
        Dim m_1maxx As Double = Val(m_SelRow("maxx").ToString)
        Dim m_1miny As Double = Val(m_SelRow("miny").ToString)
        Dim m_1maxy As Double = Val(m_SelRow("maxy").ToString)
        Dim m_TempFolder As String = g_RootData & "\_temp"
        ' The projection column may hold "label|definition". With one part the whole value is
        ' used; with two or more, only the part after the first "|" is passed to PROJ4toNAD83.
        Dim m_Projection() As String = m_SelRow("projection").split("|")

        Dim m_Proj As String
        If m_Projection.Length = 1 Then
            m_Proj = m_Projection(0)
        Else
            m_Proj = m_Projection(1)

        End If


        '----------------------------------------------------
        'Make the bounds layer
        'Create the bounds.csv = GeoJSON of the map bounds
        Dim m_BaseLayers As String = ""
        ' The CSV header gives ProcessCSVtoGeoJSON one name column and one WKT geometry column.
        Dim m_CSV = "name,wkt" & vbCrLf
        ' An empty layer list is seeded with three default layers (points, lines and fills). Each
        ' gets a blank GeoJSON uploaded so the map has sources to edit, which matches the later
        ' "<ALLOWCREATE>" setting of true.
        If lsvSceneLayers.Items.Count = 0 Then
            Dim m_Item As ListViewItem = lsvSceneLayers.Items.Add("points.geojson")
            ' Name stores the layer's remote location under this folder's sources path. Only Text
            ' and Tag are read later in this handler.
            m_Item.Name = "https://mapstore.example/" & m_FolderName & "/3dviewer/xml/" & m_FolderName & "/sources/points.geojson"
            m_Item.Tag = ""
            ' The Tag ends up as ",18". Splitting on the comma gives an empty search group and
            ' search zoom 18, which are the same values the loops use for a tag without a comma.
            If m_Item.Tag = "" Then
                m_Item.Tag = ",18"
            End If
            ' An empty local file is written, but the uploaded content comes from blank.geojson
            ' under the application's potree\html folder. The target name is passed as the last
            ' argument, which the other uploads leave empty.
            System.IO.File.WriteAllText(m_TempFolder & "\points.geojson", "")
            g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", Application.StartupPath + "\potree\html\blank.geojson", "", "", "points.geojson")

            m_Item = lsvSceneLayers.Items.Add("lines.geojson")
            m_Item.Name = "https://mapstore.example/" & m_FolderName & "/3dviewer/xml/" & m_FolderName & "/sources/lines.geojson"
            m_Item.Tag = ""
            If m_Item.Tag = "" Then
                m_Item.Tag = ",18"
            End If
            System.IO.File.WriteAllText(m_TempFolder & "\lines.geojson", "")
            g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", Application.StartupPath + "\potree\html\blank.geojson", "", "", "lines.geojson")

            m_Item = lsvSceneLayers.Items.Add("fills.geojson")
            m_Item.Name = "https://mapstore.example/" & m_FolderName & "/3dviewer/xml/" & m_FolderName & "/sources/fills.geojson"
            m_Item.Tag = ""
            If m_Item.Tag = "" Then
                m_Item.Tag = ",18"
            End If
            System.IO.File.WriteAllText(m_TempFolder & "\fills.geojson", "")
            g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", Application.StartupPath + "\potree\html\blank.geojson", "", "", "fills.geojson")

        End If
        ' The bounds layer is rebuilt on every publish, so any earlier item of the same name is
        ' removed first. Exit For is needed because removing from the collection being enumerated
        ' would break the For Each on its next step.
        If chk3DBounds.Checked = True Then
            'First, remove any old bounds
            Dim m_Item As Object
            For Each m_Item In lsvSceneLayers.Items
                If m_Item.text.ToString = "bounds3d(name)_fp.geojson" Then
                    lsvSceneLayers.Items.Remove(m_Item)
                    Exit For
                End If
            Next
            ' Any failure in projecting, converting or uploading skips the bounds layer without a
            ' message and leaves the rest of the publish untouched.
            Try
                pt3 = PROJ4toNAD83(m_1minx, m_1miny, m_Proj)
                pt4 = PROJ4toNAD83(m_1maxx, m_1maxy, m_Proj)
                ' {0},{1} is the min corner and {2},{3} the max corner, so the ring runs minx
                ' miny, minx maxy, maxx maxy, maxx miny and back to the start to close it. For
                ' example, (-85.1,37.2) and (-85,37.3) give POLYGON ((-85.1 37.2,-85.1 37.3,-85
                ' 37.3,-85 37.2,-85.1 37.2)). InvariantCulture keeps the decimal point from
                ' becoming a comma that would clash with the WKT separators.
                m_BaseLayers = String.Format(System.Globalization.CultureInfo.InvariantCulture, "POLYGON (({0} {1},{0} {3},{2} {3},{2} {1},{0} {1}))", pt3.x, pt3.y, pt4.x, pt4.y)
                ' The WKT is wrapped in double quotes because its commas would otherwise split the
                ' CSV row into extra columns.
                m_CSV &= "3d Bound,""" & m_BaseLayers & """" & vbCrLf
                Dim m_TempFolder1 As String = g_RootData & "\_temp"
                System.IO.File.WriteAllText(m_TempFolder1 & "\bounds.csv", m_CSV)

                ' The output name ends in "_fp.geojson", so the progress-fill loop below renders
                ' it. The parenthesised "name" becomes its label field, and the part after ")" is
                ' empty, so no color code matches and GetColorbyCnt picks the color.
                ProcessCSVtoGeoJSON(m_TempFolder1 & "\bounds.csv", m_TempFolder1 & "\bounds3d(name)_fp.geojson", "-select name")

                If File.Exists(m_TempFolder1 & "\bounds3d(name)_fp.geojson") Then
                    'Upload it to blob storage
                    g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TempFolder1 & "\bounds3d(name)_fp.geojson", "", "", "")
                    ' The item is added with no Tag; each loop later turns Nothing into "", which
                    ' gives the default search group and zoom.
                    lsvSceneLayers.Items.Add("bounds3d(name)_fp.geojson")

                End If
            Catch ex As Exception

            End Try

        End If

        Dim m_MapName As String = m_SelRow("name").ToString
        ' Only latitude is tested. When it is empty, both coordinates become "0" (the integer is
        ' converted to text), so the map template still gets numbers.
        If m_Lat = "" Then
            m_Lat = 0
            m_Long = 0
        End If
        ' These Replace calls change every occurrence of the placeholder in the template, not just
        ' the first.
        m_BaseMap = m_BaseMap.Replace("<LAT>", m_Lat)
        m_BaseMap = m_BaseMap.Replace("<LNG>", m_Long)
        m_BaseMap = m_BaseMap.Replace("<ZOOM>", Me.mapZoom.Value.ToString)


        Dim m_Layers As String = ""
        Dim m_BaseTiles As String = ""
        ' When scene tiles exist, the default tile template leads the tile list. Its trailing
        ' comma lets further tile entries be appended in the same way.
        If chkSceneTilesFound.Checked = True Then
            m_BaseTiles = My.Resources.map_tiles
            m_BaseTiles &= ","
        End If

        ' Each geometry kind has its own counter with a different start, so GetColorbyCnt gets a
        ' separate range of arguments per kind. For example, the first uncoded line gets 101, the
        ' first fill 201 and the first progress fill 301.
        Dim m_LineCnt As Integer = 100
        Dim m_FillCnt As Integer = 200
        Dim m_PointCnt As Integer = 300
        ' m_SymbolCnt starts at 0 and is shared by points and labels, so label numbering carries
        ' on from the point count.
        Dim m_SymbolCnt As Integer

        Dim m_SearchGroup As String = ""
        Dim m_SearchZoom As String = "18"

        Dim m_Text As String
        ' Fills with a "_f" suffix are handled first, plus a default layer named fills.geojson.
        ' Every loop repeats the same tag parsing and field extraction, because only the suffix
        ' test at the end differs.
        For Each groupItem As Object In lsvSceneLayers.Items

            If groupItem.tag Is Nothing Then
                groupItem.tag = ""
            End If
            Dim m_Data() As String
            ' The Tag is "group,zoom". For example, "Utilities,16" gives group Utilities and zoom
            ' 16, while "" gives one part and falls back to an empty group and zoom 18. Any parts
            ' after the second are ignored.
            m_Data = groupItem.tag.ToString.Split(",")
            If m_Data.Length = 1 Then
                m_SearchGroup = ""
                m_SearchZoom = "18"
            Else
                m_SearchGroup = m_Data(0)
                m_SearchZoom = m_Data(1)
            End If

            Try
                ' Each layer gets a sidecar "<layer file name>.txt" holding "group,zoom". Every
                ' loop writes and uploads it again for every item with the same content, whatever
                ' the item's kind.
                Dim m_TextFileName As String = m_TempFolder & "\" & groupItem.text & ".txt"
                Dim m_SearchText As String = m_SearchGroup & "," & m_SearchZoom
                System.IO.File.WriteAllText(m_TextFileName, m_SearchText)
                'Upload it to blob storage
                g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TextFileName, "", "", "")

            Catch ex As Exception
            End Try

            m_LayerField = ""
            ' The layer name is the file name without ".geojson". For example,
            ' "parcels(owner)r_f.geojson" becomes "parcels(owner)r_f".
            m_LayerName = groupItem.text.ToString.Replace(".geojson", "")
            Try
                ' The label field is the text inside the first pair of parentheses, so
                ' "parcels(owner)r_f" gives "owner". A name without "(" makes m_Fields(1) throw,
                ' and the catch leaves the field empty.
                m_Fields = m_LayerName.Split("(")
                m_Fields = m_Fields(1).Split(")")
                m_LayerField = m_Fields(0)
            Catch ex As Exception
            End Try

            '----------------------------------------------------
            If groupItem.text.ToString.EndsWith("_f.geojson") Then
                ' Names ending in "_fp.geojson" do not match here, because the character before
                ' "p.geojson" is "f", not "_". This keeps plain fills and progress fills in
                ' separate loops.
                m_FillCnt += 1
                m_Text = My.Resources.map_base_fill
                m_Text = m_Text.Replace("<LAYERNAME>", m_LayerName)
                ' The color code is the text after the last ")" and up to the first "_", compared
                ' in lower case. For example, "parcels(owner)r_f.geojson" gives "r", which is red.
                ' "roads_f.geojson" has no ")", so the code is "roads" and falls to Case Else.
                Dim m_Layer As String() = (groupItem.text.Split(")"))
                Dim m_Layer_Color As String = m_Layer(m_Layer.Length - 1).Split("_")(0).ToLower
                Select Case m_Layer_Color
                    Case "b"
                        m_Text = m_Text.Replace("<COLOR>", "blue")
                    Case "r"
                        m_Text = m_Text.Replace("<COLOR>", "red")
                    Case "o"
                        m_Text = m_Text.Replace("<COLOR>", "orange")
                    Case "y"
                        m_Text = m_Text.Replace("<COLOR>", "yellow")
                    Case "lb"
                        m_Text = m_Text.Replace("<COLOR>", "lightblue")
                    Case "c"
                        m_Text = m_Text.Replace("<COLOR>", "cyan")
                    Case "br"
                        m_Text = m_Text.Replace("<COLOR>", "brown")
                    Case "m"
                        m_Text = m_Text.Replace("<COLOR>", "magenta")
                    Case "v"
                        m_Text = m_Text.Replace("<COLOR>", "violet")
                    Case "p"
                        m_Text = m_Text.Replace("<COLOR>", "purple")
                    Case Else
                        ' Unknown or missing codes take a color from the fill counter, so uncoded
                        ' fill layers get distinct arguments in list order.
                        m_Text = m_Text.Replace("<COLOR>", GetColorbyCnt(m_FillCnt))
                End Select
                ' Every layer template is followed by a comma, so m_Layers always ends with one
                ' when it is not empty; the map template receives it as is.
                m_Text = m_Text.Replace("<FIELD>", m_LayerField)

                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                m_Layers &= m_Text & ","

            ElseIf groupItem.text.ToString.EndsWith("fills.geojson") Then
                ' Any name ending in "fills.geojson" is treated as a default editable fill layer,
                ' with black color, a fixed "name" label field and a fixed layer name.
                m_Text = My.Resources.map_base_fill
                m_Text = m_Text.Replace("<LAYERNAME>", "fills")
                m_Text = m_Text.Replace("<COLOR>", "black")
                m_Text = m_Text.Replace("<FIELD>", "name")
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                m_Layers &= m_Text & ","

            End If
        Next
        '---------------------------------------------------------------
        'Now the progress layers _fp.geojson
        For Each groupItem As Object In lsvSceneLayers.Items

            ' The second pass picks out progress fills ("_fp"), including the generated bounds
            ' layer. They use the separate map_base_fill2 template and count on m_PointCnt.
            If groupItem.tag Is Nothing Then
                groupItem.tag = ""
            End If
            Dim m_Data() As String
            m_Data = groupItem.tag.ToString.Split(",")
            If m_Data.Length = 1 Then
                m_SearchGroup = ""
                m_SearchZoom = "18"
            Else
                m_SearchGroup = m_Data(0)
                m_SearchZoom = m_Data(1)
            End If

            Try
                Dim m_TextFileName As String = m_TempFolder & "\" & groupItem.text & ".txt"
                Dim m_SearchText As String = m_SearchGroup & "," & m_SearchZoom
                System.IO.File.WriteAllText(m_TextFileName, m_SearchText)
                'Upload it to blob storage
                g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TextFileName, "", "", "")

            Catch ex As Exception
            End Try

            m_LayerField = ""
            m_LayerName = groupItem.text.ToString.Replace(".geojson", "")
            Try
                m_Fields = m_LayerName.Split("(")
                m_Fields = m_Fields(1).Split(")")
                m_LayerField = m_Fields(0)
            Catch ex As Exception
            End Try

            '----------------------------------------------------
            'This is a fill
            If groupItem.text.ToString.EndsWith("_fp.geojson") Then
                m_PointCnt += 1
                ' Here the name, field, group and zoom are filled in before the color, unlike the
                ' plain fill loop. The result is the same, because each placeholder is replaced on
                ' its own.
                m_Text = My.Resources.map_base_fill2
                m_Text = m_Text.Replace("<LAYERNAME>", m_LayerName)
                m_Text = m_Text.Replace("<FIELD>", m_LayerField)
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                Dim m_Layer As String() = (groupItem.text.Split(")"))
                Dim m_Layer_Color As String = m_Layer(m_Layer.Length - 1).Split("_")(0).ToLower
                Select Case m_Layer_Color
                    Case "b"
                        m_Text = m_Text.Replace("<COLOR>", "blue")
                    Case "r"
                        m_Text = m_Text.Replace("<COLOR>", "red")
                    Case "o"
                        m_Text = m_Text.Replace("<COLOR>", "orange")
                    Case "y"
                        m_Text = m_Text.Replace("<COLOR>", "yellow")
                    Case "lb"
                        m_Text = m_Text.Replace("<COLOR>", "lightblue")
                    Case "c"
                        m_Text = m_Text.Replace("<COLOR>", "cyan")
                    Case "br"
                        m_Text = m_Text.Replace("<COLOR>", "brown")
                    Case "m"
                        m_Text = m_Text.Replace("<COLOR>", "magenta")
                    Case "v"
                        m_Text = m_Text.Replace("<COLOR>", "violet")
                    Case "p"
                        m_Text = m_Text.Replace("<COLOR>", "purple")
                    Case Else
                        m_Text = m_Text.Replace("<COLOR>", GetColorbyCnt(m_PointCnt))
                End Select
                m_Layers &= m_Text & ","

            End If
        Next
        '-----------------------------------------------------
        'Lines now
        For Each groupItem As Object In lsvSceneLayers.Items
            ' The third pass handles lines: "_l" layers with coded or counted colors, and any name
            ' ending in "lines.geojson" as a black default layer.
            If groupItem.tag Is Nothing Then
                groupItem.tag = ""
            End If
            Dim m_Data() As String
            m_Data = groupItem.tag.ToString.Split(",")
            If m_Data.Length = 1 Then
                m_SearchGroup = ""
                m_SearchZoom = "18"
            Else
                m_SearchGroup = m_Data(0)
                m_SearchZoom = m_Data(1)
            End If

            Try
                Dim m_TextFileName As String = m_TempFolder & "\" & groupItem.text & ".txt"
                Dim m_SearchText As String = m_SearchGroup & "," & m_SearchZoom
                System.IO.File.WriteAllText(m_TextFileName, m_SearchText)
                'Upload it to blob storage
                g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TextFileName, "", "", "")

            Catch ex As Exception
            End Try

            m_LayerField = ""
            m_LayerName = groupItem.text.ToString.Replace(".geojson", "")
            Try
                m_Fields = m_LayerName.Split("(")
                m_Fields = m_Fields(1).Split(")")
                m_LayerField = m_Fields(0)
            Catch ex As Exception
            End Try
            '----------------------------------------------------
            If groupItem.text.ToString.EndsWith("_l.geojson") Then
                ' m_LineCnt starts at 100, so the first uncoded line layer asks GetColorbyCnt for
                ' 101.
                m_LineCnt += 1

                m_Text = My.Resources.map_base_line
                m_Text = m_Text.Replace("<LAYERNAME>", m_LayerName)
                m_Text = m_Text.Replace("<FIELD>", m_LayerField)
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                Dim m_Layer As String() = (groupItem.text.Split(")"))
                Dim m_Layer_Color As String = m_Layer(m_Layer.Length - 1).Split("_")(0).ToLower
                Select Case m_Layer_Color
                    Case "b"
                        m_Text = m_Text.Replace("<COLOR>", "blue")
                    Case "r"
                        m_Text = m_Text.Replace("<COLOR>", "red")
                    Case "o"
                        m_Text = m_Text.Replace("<COLOR>", "orange")
                    Case "y"
                        m_Text = m_Text.Replace("<COLOR>", "yellow")
                    Case "lb"
                        m_Text = m_Text.Replace("<COLOR>", "lightblue")
                    Case "c"
                        m_Text = m_Text.Replace("<COLOR>", "cyan")
                    Case "br"
                        m_Text = m_Text.Replace("<COLOR>", "brown")
                    Case "m"
                        m_Text = m_Text.Replace("<COLOR>", "magenta")
                    Case "v"
                        m_Text = m_Text.Replace("<COLOR>", "violet")
                    Case "p"
                        m_Text = m_Text.Replace("<COLOR>", "purple")
                    Case Else
                        m_Text = m_Text.Replace("<COLOR>", GetColorbyCnt(m_LineCnt))
                End Select

                m_Layers &= m_Text & ","

            ElseIf groupItem.text.ToString.EndsWith("lines.geojson") Then
                ' The default line layer uses a fixed name "lines" and label field "name",
                ' whatever its group tag says. Only the search group and zoom come from the tag.
                m_Text = My.Resources.map_base_line
                m_Text = m_Text.Replace("<LAYERNAME>", "lines")
                m_Text = m_Text.Replace("<COLOR>", "black")
                m_Text = m_Text.Replace("<FIELD>", "name")
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                m_Layers &= m_Text & ","

            End If


        Next
        '-----------------------------------------------------
        'Points
        For Each groupItem As Object In lsvSceneLayers.Items
            ' The fourth pass handles points: "_p" layers and any name ending in "points.geojson"
            ' as the default layer.
            If groupItem.tag Is Nothing Then
                groupItem.tag = ""
            End If
            Dim m_Data() As String
            m_Data = groupItem.tag.ToString.Split(",")
            If m_Data.Length = 1 Then
                m_SearchGroup = ""
                m_SearchZoom = "18"
            Else
                m_SearchGroup = m_Data(0)
                m_SearchZoom = m_Data(1)
            End If

            Try
                Dim m_TextFileName As String = m_TempFolder & "\" & groupItem.text & ".txt"
                Dim m_SearchText As String = m_SearchGroup & "," & m_SearchZoom
                System.IO.File.WriteAllText(m_TextFileName, m_SearchText)
                'Upload it to blob storage
                g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TextFileName, "", "", "")

            Catch ex As Exception
            End Try

            m_LayerField = ""
            m_LayerName = groupItem.text.ToString.Replace(".geojson", "")
            Try
                m_Fields = m_LayerName.Split("(")
                m_Fields = m_Fields(1).Split(")")
                m_LayerField = m_Fields(0)
            Catch ex As Exception
            End Try

            '----------------------------------------------------
            If groupItem.text.ToString.EndsWith("_p.geojson") Then
                ' Point layers advance the shared m_SymbolCnt, so the first uncoded point gets 1
                ' and later labels continue from that value.
                m_SymbolCnt += 1
                m_Text = My.Resources.map_base_point
                m_Text = m_Text.Replace("<LAYERNAME>", m_LayerName)
                m_Text = m_Text.Replace("<FIELD>", m_LayerField)
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                Dim m_Layer As String() = (groupItem.text.Split(")"))
                Dim m_Layer_Color As String = m_Layer(m_Layer.Length - 1).Split("_")(0).ToLower
                Select Case m_Layer_Color
                    Case "b"
                        m_Text = m_Text.Replace("<COLOR>", "blue")
                    Case "r"
                        m_Text = m_Text.Replace("<COLOR>", "red")
                    Case "o"
                        m_Text = m_Text.Replace("<COLOR>", "orange")
                    Case "y"
                        m_Text = m_Text.Replace("<COLOR>", "yellow")
                    Case "lb"
                        m_Text = m_Text.Replace("<COLOR>", "lightblue")
                    Case "c"
                        m_Text = m_Text.Replace("<COLOR>", "cyan")
                    Case "br"
                        m_Text = m_Text.Replace("<COLOR>", "brown")
                    Case "m"
                        m_Text = m_Text.Replace("<COLOR>", "magenta")
                    Case "v"
                        m_Text = m_Text.Replace("<COLOR>", "violet")
                    Case "p"
                        m_Text = m_Text.Replace("<COLOR>", "purple")
                    Case Else
                        m_Text = m_Text.Replace("<COLOR>", GetColorbyCnt(m_SymbolCnt))
                End Select

                m_Layers &= m_Text & ","

            ElseIf groupItem.text.ToString.EndsWith("points.geojson") Then
                ' The default point layer is black with label field "name", like the default lines
                ' and fills.
                m_Text = My.Resources.map_base_point
                m_Text = m_Text.Replace("<LAYERNAME>", "points")
                m_Text = m_Text.Replace("<COLOR>", "black")
                m_Text = m_Text.Replace("<FIELD>", "name")
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                m_Layers &= m_Text & ","

            End If
        Next
        '----------------------------------------------------
        'Labels
        For Each groupItem As Object In lsvSceneLayers.Items
            ' The fifth pass renders label layers ending in "_t" with map_base_labels. There is no
            ' default label layer, unlike the other kinds.
            If groupItem.tag Is Nothing Then
                groupItem.tag = ""
            End If
            Dim m_Data() As String
            m_Data = groupItem.tag.ToString.Split(",")
            If m_Data.Length = 1 Then
                m_SearchGroup = ""
                m_SearchZoom = "18"
            Else
                m_SearchGroup = m_Data(0)
                m_SearchZoom = m_Data(1)
            End If

            Try
                Dim m_TextFileName As String = m_TempFolder & "\" & groupItem.text & ".txt"
                Dim m_SearchText As String = m_SearchGroup & "," & m_SearchZoom
                System.IO.File.WriteAllText(m_TextFileName, m_SearchText)
                'Upload it to blob storage
                g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TextFileName, "", "", "")

            Catch ex As Exception
            End Try

            m_LayerField = ""
            m_LayerName = groupItem.text.ToString.Replace(".geojson", "")
            Try
                m_Fields = m_LayerName.Split("(")
                m_Fields = m_Fields(1).Split(")")
                m_LayerField = m_Fields(0)
            Catch ex As Exception
            End Try


            '----------------------------------------------------
            If groupItem.text.ToString.EndsWith("_t.geojson") Then
                ' The shared counter means that after, say, two point layers, the first uncoded
                ' label layer gets 3.
                m_SymbolCnt += 1
                m_Text = My.Resources.map_base_labels
                m_Text = m_Text.Replace("<LAYERNAME>", m_LayerName)
                m_Text = m_Text.Replace("<FIELD>", m_LayerField)
                m_Text = m_Text.Replace("<GROUP>", m_SearchGroup)
                m_Text = m_Text.Replace("<SEARCHZOOM>", m_SearchZoom)
                Dim m_Layer As String() = (groupItem.text.Split(")"))
                Dim m_Layer_Color As String = m_Layer(m_Layer.Length - 1).Split("_")(0).ToLower
                Select Case m_Layer_Color
                    Case "b"
                        m_Text = m_Text.Replace("<COLOR>", "blue")
                    Case "r"
                        m_Text = m_Text.Replace("<COLOR>", "red")
                    Case "o"
                        m_Text = m_Text.Replace("<COLOR>", "orange")
                    Case "y"
                        m_Text = m_Text.Replace("<COLOR>", "yellow")
                    Case "lb"
                        m_Text = m_Text.Replace("<COLOR>", "lightblue")
                    Case "c"
                        m_Text = m_Text.Replace("<COLOR>", "cyan")
                    Case "br"
                        m_Text = m_Text.Replace("<COLOR>", "brown")
                    Case "m"
                        m_Text = m_Text.Replace("<COLOR>", "magenta")
                    Case "v"
                        m_Text = m_Text.Replace("<COLOR>", "violet")
                    Case "p"
                        m_Text = m_Text.Replace("<COLOR>", "purple")
                    Case Else
                        m_Text = m_Text.Replace("<COLOR>", GetColorbyCnt(m_SymbolCnt))
                End Select


                m_Layers &= m_Text & ","


            End If
        Next
        ' Items ending in ".json" are tile sets, not vector layers. Each adds a copy of the tile
        ' template with its own name.
        For Each groupItem As Object In lsvSceneLayers.Items
            If groupItem.text.ToString.EndsWith(".json") Then
                Dim m_Tiles As String = My.Resources.map_tiles
                m_LayerName = groupItem.text.ToString.Replace(".json", "")
                ' Every "tiles" substring in the template is replaced, so "ortho.json" yields a
                ' tile entry in which each "tiles" reads "ortho".
                m_Tiles = m_Tiles.Replace("tiles", m_LayerName)
                m_BaseTiles &= m_Tiles & ","

            End If

        Next

        ' Both branches replace the placeholder, so an empty layer list leaves no "<LAYERS>" text
        ' in the map.
        If m_Layers <> "" Then
            m_BaseMap = m_BaseMap.Replace("<LAYERS>", m_Layers)
        Else
            m_BaseMap = m_BaseMap.Replace("<LAYERS>", "")
        End If
        ' m_BaseTiles may be empty or end with a comma, depending on the tile checkbox and any
        ' ".json" items.
        m_BaseMap = m_BaseMap.Replace("<TILES>", m_BaseTiles)
        m_BaseMap = m_BaseMap.Replace("<ALLOWCREATE>", "true")
        '-----------------------------------------------------------------------
        Dim m_TempFolder2 As String = g_RootData & "\_temp"

        ' Deleting the old map.json before writing makes sure a stale local copy is not left
        ' behind if the write fails.
        DeleteFile2(m_TempFolder2 & "\map.json")
        File.WriteAllText(m_TempFolder2 & "\map.json", m_BaseMap)

        ' map.json goes to the folder root, while all layer sources, tile definitions and scene
        ' metadata go to its sources subfolder.
        g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName, m_TempFolder2 & "\map.json", "", "", "")

        ' The tile definition is fixed to zooms 14 to 21. Its URL is the user's tile root plus the
        ' {z}/{x}/{y}.png pattern.
        Dim m_TileJSON As String = My.Resources.tile_json

        m_TileJSON = m_TileJSON.Replace("<MIN>", "14")
        m_TileJSON = m_TileJSON.Replace("<MAX>", "21")
        ' The URL is pasted as typed, so a trailing slash in txtXYZTilesURL gives a double slash.
        m_TileJSON = m_TileJSON.Replace("<URL>", txtXYZTilesURL.Text & "/{z}/{x}/{y}.png")
        m_TileJSON = m_TileJSON.Replace("<NAME>", m_MapName)

        DeleteFile2(m_TempFolder2 & "\tiles.json")
        File.WriteAllText(m_TempFolder2 & "\tiles.json", m_TileJSON)

        g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TempFolder2 & "\tiles.json", "", "", "")


        '-------------------------------------------------
        'Now to the scene3d.json
        Dim m_Projection1 As String = m_SelRow("projection")
        ' This repeats the projection split from the start: with "label|definition" only the
        ' definition is used, and a single value is used whole.
        Dim m_Projection2() As String = m_Projection1.Split("|")
        If m_Projection2.Length > 1 Then
            m_Projection1 = m_Projection2(1)
        End If
        'Convert the bounds to nad83 lat long
        Dim pt1 As PNT2D
        Dim pt2 As PNT2D
        Try
            ' CDbl throws on empty or non-numeric bounds where Val above returned 0. The catch
            ' then leaves pt1 and pt2 at their default values for the template.
            pt1 = PROJ4toNAD83(CDbl(m_SelRow("minx")), CDbl(m_SelRow("miny")), m_Projection1)
            pt2 = PROJ4toNAD83(CDbl(m_SelRow("maxx")), CDbl(m_SelRow("maxy")), m_Projection1)
        Catch ex As Exception

        End Try

        ' m_TileJSON is reused here to hold the scene metadata template rather than a tile
        ' definition.
        m_TileJSON = My.Resources.map_scene3d_json

        m_TileJSON = m_TileJSON.Replace("<latitude>", m_Lat)
        m_TileJSON = m_TileJSON.Replace("<longitude>", m_Long)
        m_TileJSON = m_TileJSON.Replace("<folder>", m_FolderName)
        m_TileJSON = m_TileJSON.Replace("<projection>", m_Projection1)
        m_TileJSON = m_TileJSON.Replace("<name>", m_SelRow("name"))
        m_TileJSON = m_TileJSON.Replace("<description>", m_SelRow("description"))
        m_TileJSON = m_TileJSON.Replace("<group>", m_SelRow("group"))
        m_TileJSON = m_TileJSON.Replace("<reference>", m_SelRow("reference"))
        m_TileJSON = m_TileJSON.Replace("<source>", m_SelRow("source"))
        m_TileJSON = m_TileJSON.Replace("<createdby>", m_SelRow("createdby"))
        m_TileJSON = m_TileJSON.Replace("<created>", m_SelRow("created"))
        m_TileJSON = m_TileJSON.Replace("<count>", m_SelRow("count"))
        m_TileJSON = m_TileJSON.Replace("<3durl>", txtBaseURL.Text)
        ' The bounds written here are the lat/long results of PROJ4toNAD83, but minz and maxz are
        ' copied unconverted from the row.
        m_TileJSON = m_TileJSON.Replace("<minx>", pt1.x.ToString)
        m_TileJSON = m_TileJSON.Replace("<miny>", pt1.y.ToString)
        m_TileJSON = m_TileJSON.Replace("<minz>", m_SelRow("minz").ToString)
        m_TileJSON = m_TileJSON.Replace("<maxx>", pt2.x.ToString)
        m_TileJSON = m_TileJSON.Replace("<maxy>", pt2.y.ToString)
        m_TileJSON = m_TileJSON.Replace("<maxz>", m_SelRow("maxz").ToString)
        '------------------------------------------------------

        DeleteFile2(m_TempFolder2 & "\scene3d.json")
        ' The scene metadata is written and uploaded under the name scene3d.geojson.
        File.WriteAllText(m_TempFolder2 & "\scene3d.geojson", m_TileJSON)

        g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TempFolder2 & "\scene3d.geojson", "", "", "")

        '-------------------------------------------------
        'Base XYX
        If txtBaseXYZ.Text <> "" Then
            ' A named base map gets its own tile definition with the same 14–21 zoom range,
            ' written as base.json.
            m_TileJSON = My.Resources.tile_json

            m_TileJSON = m_TileJSON.Replace("<MIN>", "14")
            m_TileJSON = m_TileJSON.Replace("<MAX>", "21")

            Dim url As String = ""

            ' Three base map names, checked without regard to case, map to fixed tile services
            ' whose paths order the indices {z}/{y}/{x}. Any other name leaves the URL empty.
            Select Case txtBaseXYZ.Text.ToLower()
                Case "usgs basemap"
                    url = "https://basemap.nationalmap.gov/arcgis/rest/services/USGSImageryOnly/MapServer/tile/{z}/{y}/{x}"
                Case "ky basemap"
                    url = "https://kygisserver.ky.gov/arcgis/rest/services/WGS84WM_Services/Ky_TCM_Base_WGS84WM/MapServer/tile/{z}/{y}/{x}"

                Case "tn basemap"
                    url = "https://tnmap.tn.gov/arcgis/rest/services/BASEMAPS/IMAGERY_WEB_MERCATOR/MapServer/tile/{z}/{y}/{x}"
            End Select

            ' An unrecognised base name still produces base.json, with an empty URL and the typed
            ' name.
            m_TileJSON = m_TileJSON.Replace("<URL>", url)
            m_TileJSON = m_TileJSON.Replace("<NAME>", txtBaseXYZ.Text)


            DeleteFile2(m_TempFolder2 & "\base.json")
            File.WriteAllText(m_TempFolder2 & "\base.json", m_TileJSON)

            g_Blob.UploadTo3d("3dviewer/xml/" + m_FolderName + "/sources", m_TempFolder2 & "\base.json", "", "", "")


        End If

        ' A local copy of the scene map link is saved under a fixed folder in My Documents.
        ' Failures here are ignored and do not affect the cloud publish.
        Try
            'Save a local copy of the scene map link
            Dim m_Folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\gsgo3d\mapexport"
            CreateFolder(m_Folder)
            m_Folder &= "\scenes"
            CreateFolder(m_Folder)
            Dim m_Link As String = txtSceneMapLink.Text
            Dim m_File As String = m_SelRow("name").ToString
            ' The file name is "<scene name>(<folder name>).scenemap" and its content is the link
            ' text. A scene name with characters not allowed in paths makes this write throw into
            ' the empty catch.
            File.WriteAllText(m_Folder & "\" & m_File & "(" & m_FolderName & ").scenemap", m_Link)

        Catch ex As Exception

        End Try

        ' m_HadMap stays Nothing unless reading the column succeeds. The restore in the catch only
        ' runs when there is an old value to put back.
        Dim m_HadMap As Object = Nothing
        Try

            ' The flag is set and accepted before the cloud publish, so PublishtoCloud sees the
            ' scene as having a map. AcceptChanges marks the row unchanged so it is not treated as
            ' a pending edit.
            m_HadMap = m_SelRow("hasmap")
            m_SelRow("hasmap") = True
            m_SelRow.AcceptChanges()

            Dim m_Data As New DataSet
            ' ReadSchema lets the file's own schema define the columns. An empty table or a
            ' missing hasmap column throws here and takes the restore path.
            m_Data.ReadXml(m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
            m_Data.Tables(0).Rows(0)("hasmap") = True
            ' Any exception from the cloud publish is reported with its message, after the row's
            ' previous hasmap value has been restored.
            PublishtoCloud(False, False, False, False)


        Catch ex As Exception
            If m_HadMap IsNot Nothing Then
                m_SelRow("hasmap") = m_HadMap
                m_SelRow.AcceptChanges()
            End If
            ShowMessage("Publishing the scene map failed: " & ex.Message)
        End Try

        ' The wait cursor set at the start is cleared only here, after every upload and the
        ' publish attempt have finished.
        Cursor = Cursors.Default


    End Sub


End Class
