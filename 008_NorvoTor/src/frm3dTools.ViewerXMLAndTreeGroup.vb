' Builds the XML files and tree views behind a 3D point-cloud viewer. Each file-writing routine
' fills an in-memory DataSet (a single default-valued row, or only columns) and saves it with an
' inline schema. The data file goes to a caller-given folder, while the annotation and settings
' files go to m_XMLFolder. The two tree fillers read m_Data.Tables(0), pass each row through
' CheckGroupFilter and the web checkbox, and add nodes to treeGroup: a flat list by name, or a
' group, reference and folder hierarchy.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath
Imports System.Collections.Generic
Imports System.IO

Imports NorvoTor.modGsGOAM

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    '========================================================================

    Private Sub Create3d_DataXML(ByVal argFolder As String, Optional ByVal argName As String = "")
        Dim tbl3D As DataTable
        Dim rowCur As DataRow

        ' The table is added without a name, so the DataSet gives it a default name; the column
        ' names below become the XML element names for each row.
        Dim ds As New DataSet
        ds.Tables.Add()
        tbl3D = ds.Tables(0)
        With tbl3D.Columns
            .Add("folder")
            .Add("group")
            .Add("reference")
            .Add("name")
            .Add("description")
            .Add("source")
            .Add("count")
            .Add("projection")
            .Add("user1")
            .Add("user2")
            .Add("created")
            .Add("createdby")
            .Add("latitude")
            .Add("longitude")
            .Add("minx")
            .Add("miny")
            .Add("maxx")
            .Add("maxy")
            .Add("maxz")
            .Add("minz")
            ' These four columns are typed Boolean, and the meta_ columns below are typed, so the
            ' embedded schema records those types; every other column defaults to String.
            .Add("pub3dviewer", GetType(Boolean))
            .Add("pub3dmedia", GetType(Boolean))
            .Add("scenemap", GetType(Boolean))
            .Add("hasmap", GetType(Boolean))


            ' NEW METADATA ADDITIONS

            .Add("meta_date", GetType(DateTime))
            .Add("meta_by", GetType(String))
            .Add("meta_method", GetType(String))
            .Add("meta_details", GetType(String))
            .Add("meta_name", GetType(String))
            .Add("meta_id", GetType(String))
            .Add("meta_client", GetType(String))
            .Add("meta_hor", GetType(String))
            .Add("meta_vert", GetType(String))
            .Add("meta_notes", GetType(String))

        End With

        Dim strName As String
        rowCur = tbl3D.Rows.Add()
        strName = argName
        ' An empty argName falls back to m_FolderName, and the same value fills both folder and
        ' name; for example, argName "" with m_FolderName "site1" sets both to "site1".
        If argName = "" Then strName = m_FolderName
        rowCur.Item("folder") = strName
        rowCur.Item("group") = m_Group
        rowCur.Item("reference") = m_Reference
        rowCur.Item("name") = strName
        rowCur.Item("description") = ""
        rowCur.Item("source") = "other"
        rowCur.Item("count") = "0"
        rowCur.Item("projection") = ""
        rowCur.Item("user1") = ""
        rowCur.Item("user2") = ""
        ' created holds the current time as text in the current culture's format, whereas
        ' meta_date below keeps a DateTime value.
        rowCur.Item("created") = Date.Now().ToString
        rowCur.Item("createdby") = My.Computer.Name()
        ' The coordinate columns are String-typed, so -9999 is stored as the text "-9999"; maxz
        ' and minz get no value and stay empty in the written row.
        rowCur.Item("latitude") = -9999
        rowCur.Item("longitude") = -9999
        rowCur.Item("minx") = -9999
        rowCur.Item("miny") = -9999
        rowCur.Item("maxx") = -9999
        rowCur.Item("maxy") = -9999
        rowCur.Item("pub3dviewer") = False
        rowCur.Item("pub3dmedia") = False
        rowCur.Item("scenemap") = False
        rowCur.Item("hasmap") = False

        ' metadata
        rowCur.Item("meta_date") = System.DateTime.Now
        rowCur.Item("meta_by") = ""
        rowCur.Item("meta_method") = ""
        rowCur.Item("meta_details") = ""
        rowCur.Item("meta_name") = ""
        rowCur.Item("meta_id") = ""
        rowCur.Item("meta_client") = ""
        rowCur.Item("meta_hor") = ""
        rowCur.Item("meta_vert") = ""
        rowCur.Item("meta_notes") = ""




        ' WriteXml cannot create missing directories, so the folder is created first to keep the
        ' save from throwing.
        If Not Directory.Exists(argFolder) Then
            Call modFeaturestoPointCloud.CreateFolder(argFolder)
        End If
        ' WriteSchema embeds the schema ahead of the data, so a later ReadXml restores the Boolean
        ' and DateTime column types instead of treating every value as text.
        ds.WriteXml(argFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
        ds.Dispose()
        ds = Nothing

    End Sub

    ''' <summary>
    ''' Writes an annotations file that holds only the column schema and no rows; any existing file
    ''' at that path is replaced.
    ''' </summary>
    Private Sub Create3d_Anno_XML()
        Dim tbl3D As DataTable

        Dim ds As New DataSet
        ds.Tables.Add()
        tbl3D = ds.Tables(0)
        With tbl3D.Columns
            .Add("Name")
            .Add("xyz")
            .Add("title")
            .Add("description")
            .Add("cameraposition")
            .Add("cameratarget")
            .Add("hyperlink")
        End With
        ds.WriteXml(m_XMLFolder & "\3d_annotations.xml", XmlWriteMode.WriteSchema)
        ds.Dispose()
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Returns the DataSet without saving it. Table 0 describes the map and table 1 its layers, and
    ''' both tables start empty. Since neither table is given a name, callers must reach them by
    ''' index or by default name.
    ''' </summary>
    Private Function CreateSceneMapXML() As DataSet
        Dim tbl3dmaps As DataTable
        Dim tbl3dlayers As DataTable

        Dim ds As New DataSet

        ds.Tables.Add()
        tbl3dmaps = ds.Tables(0)
        With tbl3dmaps.Columns
            .Add("folder")
            .Add("base")
            .Add("maxzoom")
            .Add("minzoom")
            .Add("startzoom")
            .Add("hastiles")
            .Add("haspointcloud")
        End With
        ds.Tables.Add()
        tbl3dlayers = ds.Tables(1)
        With tbl3dlayers.Columns
            .Add("name")
            .Add("group")
            .Add("maxzoom")
            .Add("minzoom")
            .Add("searchzoom")
            .Add("label")
            .Add("nextid")
            .Add("color")
            .Add("type")
        End With

        Return ds

    End Function

    ' 3DSettings.XML
    Private Sub Create3dXML()
        Dim tbl As DataTable
        Dim rowCur As DataRow
        Dim ds As New DataSet
        ds.Tables.Add()
        tbl = ds.Tables(0)
        With tbl.Columns
            .Add("doc_name")
            .Add("descriptions")
            .Add("background")
            .Add("length_unit")
            .Add("point_budget")
            .Add("fov")
            .Add("edl")
            .Add("colortype")
            .Add("sizetype")
            .Add("pointsize")
            .Add("camera_position")
            .Add("camera_target")
            .Add("opacity")
            .Add("clip_volume")
            .Add("volume_scale")
            .Add("volume_position")
            .Add("volume_rotation")
            .Add("volume_visible")
            .Add("pointcloud")
            .Add("addlist")
            .Add("htmin")
            .Add("htmax")
            .Add("zposition")
            .Add("punits")
            .Add("gamma")
            .Add("brightness")
            .Add("contrast")
            .Add("clipmode")
            .Add("edlradius")
            .Add("edlstrength")
            .Add("matgradient")
            .Add("intgamma")
            .Add("intbrightness")
            .Add("intcontrast")
            .Add("intmin")
            .Add("intmax")
        End With

        ' Values are assigned by ordinal, so each index must match the order of the Add calls
        ' above (0 is doc_name, 35 is intmax); inserting or reordering a column shifts every later
        ' assignment.
        rowCur = tbl.Rows.Add()
        ' For example, m_FolderName "site1" gives doc_name "site1.html".
        rowCur.Item(0) = m_FolderName & ".html"
        rowCur.Item(1) = "Point Cloud"
        rowCur.Item(2) = "gradient"
        rowCur.Item(3) = "ft"
        ' This is stored as literal text, not a computed number.
        rowCur.Item(4) = "1*1000*1000"
        rowCur.Item(5) = "60"
        rowCur.Item(6) = "false"
        rowCur.Item(7) = "HEIGHT"
        rowCur.Item(8) = "FIXED"
        rowCur.Item(9) = "1"
        rowCur.Item(10) = ""
        rowCur.Item(11) = ""
        rowCur.Item(12) = "100"
        rowCur.Item(13) = "false"
        rowCur.Item(14) = ""
        rowCur.Item(15) = ""
        rowCur.Item(16) = ""
        rowCur.Item(17) = "false"
        ' ADD LIST - LOCAL CLOUDS
        rowCur.Item(18) = m_FolderName
        rowCur.Item(19) = ""
        rowCur.Item(20) = 0 ' HEIGHT MIN
        rowCur.Item(21) = 10000 ' HEIGHT MAX
        rowCur.Item(22) = 2000  ' Z POSITION
        rowCur.Item(23) = "feet"    ' Project units
        rowCur.Item(24) = 1     ' gamma
        rowCur.Item(25) = 0     ' brightness
        rowCur.Item(26) = 0     ' contrast
        rowCur.Item(27) = "HIGHLIGHT_INSIDE"    ' clipmode
        rowCur.Item(28) = 1.4   '  edl radius
        rowCur.Item(29) = 1.4   '  edl strength
        rowCur.Item(30) = "GRAYSCALE"   '  mat gradient
        rowCur.Item(31) = 1     ' intensity gamma
        rowCur.Item(32) = 0     ' intensity brightness
        rowCur.Item(33) = 0     ' intensity contrast
        rowCur.Item(34) = 0     ' intensity clip min
        rowCur.Item(35) = 64000     ' intensity clip max

        ' layers for annotations
        ' annotations
        ds.Tables.Add()
        ' tbl is reused to refer to the second table, which gets columns but no rows.
        tbl = ds.Tables(1)
        With tbl.Columns
            .Add("source_name")
            .Add("source_path")
            .Add("comments")

        End With

        ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        ds.Dispose()
        ds = Nothing

    End Sub

    ''' <summary>
    ''' Clears ListView1 and then queries the blob store for folders under 3dviewer/pointclouds; a
    ''' Nothing result ends the routine early.
    ''' </summary>
    Private Sub RefreshCloud()
        Dim strList As List(Of String)

        ListView1.Items.Clear()
        strList = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds")
        If strList Is Nothing Then
            Exit Sub
        End If
    End Sub

    ' TreeGroupList
    Private Sub FillTreeGroupList()
        Dim listFile As New List(Of String)
        Dim dv As DataView
        Dim tableClass As DataTable
        Dim rowCur As DataRow
        Dim strFull As String
        Dim rowNode As TreeNode

        ' ToTable copies the rows in name order, so the loop adds nodes alphabetically by display
        ' name.
        dv = New DataView(m_Data.Tables(0))
        dv.Sort = "name asc"
        tableClass = dv.ToTable()
        For Each rowCur In tableClass.Rows
            If CheckGroupFilter(rowCur.Item("group").ToString()) Then
                Dim bolValid As Boolean

                bolValid = True

                ' The lower-cased folder is both the node key and the base of the local file names
                ' checked below.
                strFull = rowCur.Item("folder").ToString.ToLower

                ' add node for WEB
                If chkFilterWeb.Checked Then

                    If IsDBNull(rowCur.Item("count")) Then
                        bolValid = False
                    Else

                        If rowCur.Item("count") = "" Then
                            bolValid = False
                        End If
                    End If

                End If

                ' GROUP
                If bolValid Then

                    rowNode = treeGroup.Nodes.Add(strFull, rowCur.Item("name").ToString)
                    ' DBNull.ToString gives "", so rows with a null count keep the default image
                    ' and only rows with a count get image 1.
                    If rowCur.Item("count").ToString <> "" Then
                        rowNode.ImageIndex = 1
                    End If

                    ' BOLD FOR LOCAL FILES
                    If File.Exists(txtLocalWebPath.Text & "\" & strFull & "-local.html") Then
                        If File.Exists(txtLocalWebPath.Text & "\pointclouds\" & strFull & "\cloud.js") Then
                            rowNode.BackColor = Color.LightBlue
                        End If
                    End If
                    rowNode.Tag = Nothing

                End If 'bolvalid

            End If 'checkgroudp

        Next

    End Sub

    ''' <summary>
    ''' Compares case-insensitively against g_GroupFilter. An empty filter or "no filter" (in any
    ''' case) accepts every group; any other filter needs an exact match, so "Survey" accepts
    ''' "SURVEY" but not "Survey2".
    ''' </summary>
    Private Function CheckGroupFilter(argGroup As String) As Boolean
        Dim strComp As String
        strComp = g_GroupFilter.ToLower

        If strComp = "no filter" Then
            strComp = ""
        End If

        If strComp = "" Then
            Return True
        Else

            If argGroup.ToLower = strComp Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds a three-level tree (group, then reference, then folder), reusing parent nodes that
    ''' already exist.
    ''' </summary>
    Private Sub FillTreeGroup()
        Dim listFile As New List(Of String)
        Dim dv As DataView
        Dim tableClass As DataTable
        Dim rowCur As DataRow
        Dim rowNode, rowSub, rowSub2 As TreeNode
        Dim strFull As String

        dv = New DataView(m_Data.Tables(0))
        dv.Sort = "folder asc"
        tableClass = dv.ToTable()
        For Each rowCur In tableClass.Rows
            Dim bolValid As Boolean

            bolValid = True
            If CheckGroupFilter(rowCur.Item("group").ToString()) Then
                ' The composite key joins lower-cased group, reference and folder with "|", for
                ' example "north|r1|site1", and identifies one folder node.
                strFull = rowCur.Item("group").ToString.ToLower & "|" & rowCur.Item("reference").ToString.ToLower & "|" & rowCur.Item("folder").ToString.ToLower

                ' add node for WEB
                If chkFilterWeb.Checked Then

                    If IsDBNull(rowCur.Item("count")) Then
                        bolValid = False
                    Else

                        If rowCur.Item("count") = "" Then
                            bolValid = False
                        End If
                    End If

                End If
                Dim lstCount As Integer
                ' listFile holds the keys already added, so a repeated group, reference and folder
                ' combination is added only once.
                lstCount = listFile.IndexOf(strFull)
                If lstCount < 0 And bolValid Then
                    listFile.Add(strFull)

                    ' GROUP
                    rowNode = treeGroup.Nodes(rowCur.Item("group").ToString.ToLower)
                    If rowNode Is Nothing Then
                        rowNode = treeGroup.Nodes.Add(rowCur.Item("group").ToString.ToLower, rowCur.Item("group"))
                    End If

                    ' REFERENCE
                    rowSub = rowNode.Nodes(rowCur.Item("group").ToString.ToLower & "|" & rowCur.Item("reference").ToString.ToLower)
                    If rowSub Is Nothing Then
                        rowSub = rowNode.Nodes.Add(rowCur.Item("group").ToString.ToLower & "|" & rowCur.Item("reference").ToString.ToLower, rowCur.Item("reference").ToString)
                    End If

                    ' FOLDER
                    rowSub2 = rowSub.Nodes(strFull)
                    If rowSub2 Is Nothing Then
                        rowSub2 = rowSub.Nodes.Add(strFull, rowCur.Item("name").ToString)
                        ' As in the flat list, a non-empty count marks the folder node with image
                        ' 1.
                        If rowCur.Item("count").ToString <> "" Then
                            rowSub2.ImageIndex = 1
                        End If
                    End If

                    rowSub2.Tag = Nothing
                End If


            End If 'check groupfilter

        Next

    End Sub

End Class
