' Fills the point-cloud pickers and the HTML viewer settings panel of the form from in-memory data
' and two XML files, and appends entries to the in-memory point-cloud table. FillHTMLSettings
' drives the load: it clears the combo box, calls FillPointCloudList with an empty group to list
' every folder, then reads 3d_settings.xml, adds any missing setting columns with defaults, copies
' the first row into the controls, and binds 3d_annotations.xml to the grid. The shared table
' m_Data feeds FillPointCloudList and is created or extended by Addto3dData. txtPointCloudList
' holds the comma-separated folder names that decide which list items are checked.
' FillPointCloudList adds to cboPointCloud without clearing it, so callers clear the combo first,
' as FillHTMLSettings does.
#Region "Imports"

Imports System.Xml
Imports System.IO
Imports System.ComponentModel
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlClient
Imports System.Data.Services.Client
Imports DotSpatial.Projections
Imports ExifLib
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO.Compression
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob

#End Region

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    REM MODULE LEVEL VARIABLES

    Private Sub FillPointCloudList(ByVal argGroup As String)

        Dim lArray As String()
        ' Captured before the list is rebuilt and written back at the end, so the box finishes
        ' with the same comma-separated list it held on entry.
        Dim lGroup As String = txtPointCloudList.Text 'store elements
        Dim lDT As DataTable
        Dim oItem As Object
        Dim lFilter As Boolean
        Dim x As ListViewItem
        Dim site As String
        ' Only the list view is cleared here; combo entries pile up across calls unless the caller
        ' clears cboPointCloud.
        lsvPointClouds.Items.Clear()
        If m_Data Is Nothing Then Exit Sub

        ' Sorting a copy and turning its view into a new table walks the rows in name order
        ' without reordering m_Data itself; names C, A, B are visited as A, B, C.
        lDT = m_Data.Tables(0).Copy
        lDT.DefaultView.Sort = "name"
        lDT = lDT.DefaultView.ToTable

        lFilter = False

        For Each oItem In lDT.Rows
            lFilter = False
            ' An empty group admits every row; otherwise the match ignores case, so "North"
            ' selects rows whose group is "north". A null group reads as an empty string and never
            ' matches a non-empty filter.
            If argGroup = "" Then lFilter = True Else If argGroup.ToLower = oItem("group").ToString.ToLower Then lFilter = True

            If lFilter = True Then
                ' Rows with a count value go to both the combo and the list view, with the name as
                ' a sub-item; rows without one appear only in the combo, and only when their
                ' folder is the current m_FolderName.
                If oItem("count").ToString <> "" Then
                    cboPointCloud.Items.Add(oItem("folder"))
                    x = lsvPointClouds.Items.Add(oItem("folder"))
                    x.SubItems.Add(oItem("name"))
                Else
                    If oItem("folder") = m_FolderName Then
                        cboPointCloud.Items.Add(oItem("folder"))
                    End If
                End If
            End If
        Next

        ' Names are compared exactly, with no trimming, so the text "a, b" checks "a" but looks
        ' for " b" with its leading space.
        lArray = lGroup.Split(",")

        For Each site In lArray

            For idx As Integer = 0 To lsvPointClouds.Items.Count - 1
                If lsvPointClouds.Items(idx).Text = site Then lsvPointClouds.Items(idx).Checked = True
            Next

        Next

        txtPointCloudList.Text = lGroup
    End Sub
    Private Sub FillHTMLSettings()

        Dim lDS As DataSet
        Dim lDT As DataTable
        Dim lDR As DataRow
        Dim lArray() As String
        'clean up

        cboPointCloud.Items.Clear()
        ' Rebuilds the list for all groups and re-checks items from whatever the list box held
        ' before the settings are read.
        FillPointCloudList("") 'reset for "all"
        chkMeasureFound.Checked = False

        Try
            ' The box is ticked only when a JSON file named after the current folder exists in the
            ' 3d folder; any error leaves it unticked.
            chkMeasureFound.Checked = File.Exists(m_3dFolder & "\" & m_FolderName & ".json")
        Catch ex As Exception

        End Try

        'load and fill settings

        lDS = New DataSet
        Try
            ' If the read fails, Create3dXML is called and the file read once more; a second
            ' failure is not caught and leaves this method.
            lDS.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)
        Catch ex As Exception
            Me.Create3dXML()
            lDS.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)
        End Try

        ' A file holding only the settings table gets an empty second table for sources; it is
        ' saved only if one of the writes below runs.
        If lDS.Tables.Count = 1 Then
            'add sources
            lDS.Tables.Add()
            lDT = lDS.Tables(1)
            lDT.Columns.Add("source_name")
            lDT.Columns.Add("source_path")
            lDT.Columns.Add("comments")
        End If

        ' Fewer than 17 columns is taken as a file without the clip-volume settings: the five
        ' columns are added, row 0 gets the volume off and hidden, and the file is saved.
        If lDS.Tables(0).Columns.Count < 17 Then
            lDS.Tables(0).Columns.Add("clip_volume")
            lDS.Tables(0).Columns.Add("volume_scale")
            lDS.Tables(0).Columns.Add("volume_position")
            lDS.Tables(0).Columns.Add("volume_rotation")
            lDS.Tables(0).Columns.Add("volume_visible")

            lDS.Tables(0).Rows(0)("clip_volume") = "false"
            lDS.Tables(0).Rows(0)("volume_scale") = ""
            lDS.Tables(0).Rows(0)("volume_position") = ""
            lDS.Tables(0).Rows(0)("volume_rotation") = ""
            lDS.Tables(0).Rows(0)("volume_visible") = "false"

            lDS.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If

        ' Only the first row holds settings; a table with no rows throws here or at the volume
        ' step above.
        lDR = lDS.Tables(0).Rows(0)

        ' Each missing column is added with a default on row 0. pointcloud, addlist and
        ' htmin/htmax save the file at once; opacity rides along with any later save, so a file
        ' missing both opacity and addlist gets both written when addlist is saved.
        If DataTableColumnExists(lDS.Tables(0), "opacity") = False Then
            lDS.Tables(0).Columns.Add("opacity")
            lDR("opacity") = "100"
        End If

        If DataTableColumnExists(lDS.Tables(0), "pointcloud") = False Then
            lDS.Tables(0).Columns.Add("pointcloud")
            lDS.Tables(0).Rows(0)("pointcloud") = m_FolderName
            lDS.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If

        If DataTableColumnExists(lDS.Tables(0), "addlist") = False Then
            lDS.Tables(0).Columns.Add("addlist")
            lDS.Tables(0).Rows(0)("addlist") = ""
            lDS.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If

        ' htmax is added only when htmin is missing, so the two are expected to arrive together.
        If DataTableColumnExists(lDS.Tables(0), "htmin") = False Then
            lDS.Tables(0).Columns.Add("htmin")
            lDS.Tables(0).Rows(0)("htmin") = "0"
            lDS.Tables(0).Columns.Add("htmax")
            lDS.Tables(0).Rows(0)("htmax") = "10000"
            lDS.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If

        If DataTableColumnExists(lDS.Tables(0), "zposition") = False Then
            lDS.Tables(0).Columns.Add("zposition")
            lDS.Tables(0).Rows(0)("zposition") = "2000"
        End If
        If DataTableColumnExists(lDS.Tables(0), "punits") = False Then
            lDS.Tables(0).Columns.Add("punits")
            lDS.Tables(0).Rows(0)("punits") = "m"
        End If

        ' Gamma, brightness and contrast are keyed on gamma alone. These, the intensity columns,
        ' zposition, punits and clipmode come after every save, so they live only in memory for
        ' this load.
        If DataTableColumnExists(lDS.Tables(0), "gamma") = False Then
            lDS.Tables(0).Columns.Add("gamma")
            lDR("gamma") = 1
            lDS.Tables(0).Columns.Add("brightness")
            lDR("brightness") = 0
            lDS.Tables(0).Columns.Add("contrast")
            lDR("contrast") = 0

        End If

        If DataTableColumnExists(lDS.Tables(0), "intgamma") = False Then
            lDS.Tables(0).Columns.Add("intgamma")
            lDR("intgamma") = 1
            lDS.Tables(0).Columns.Add("intbrightness")
            lDR("intbrightness") = 0
            lDS.Tables(0).Columns.Add("intcontrast")
            lDR("intcontrast") = 0
            lDS.Tables(0).Columns.Add("intmin")
            lDR("intmin") = 0
            lDS.Tables(0).Columns.Add("intmax")
            lDR("intmax") = 64000

        End If

        If DataTableColumnExists(lDS.Tables(0), "clipmode") = False Then
            lDS.Tables(0).Columns.Add("clipmode")
            lDS.Tables(0).Rows(0)("clipmode") = "HIGHLIGHT_INSIDE"
        End If

        ' These reads have no fallback; stored strings are converted on assignment, so fov must
        ' parse to a number within NumericUpDown1's range, and edl, clip_volume and volume_visible
        ' must read as Boolean text such as "true" or "false".
        txtDocName.Text = lDR("doc_name")
        ' The description comes from the selected row m_SelRow, not from the settings file.
        txtDocDesc.Text = m_SelRow.Item("name").ToString
        cboBackground.Text = lDR("background")
        cboLengthUnit.Text = lDR("length_unit")
        cboPointBudget.Text = lDR("point_budget")
        NumericUpDown1.Value = lDR("fov")
        chkEDL.Checked = lDR("edl")
        cboColorType.Text = lDR("colortype")
        cboSizeType.Text = lDR("sizetype")
        txtPointSize.Text = lDR("pointsize")
        txtCameraPosition.Text = lDR("camera_position")
        txtCameraTarget.Text = lDR("camera_target")
        NumericUpDown3.Value = lDR("opacity")
        chkVolume.Checked = lDR("clip_volume")
        txtVolumePosition.Text = lDR("volume_position").ToString
        txtVolumeRotation.Text = lDR("volume_rotation").ToString
        txtVolumeScale.Text = lDR("volume_scale").ToString
        chkVolumeVisible.Checked = lDR("volume_visible").ToString

        ' Each Try covers columns this method never adds (edlradius, edlstrength, matgradient) or
        ' null values that cannot become text; if any read in a block fails, every control in that
        ' block gets its default, including ones already read.
        Try
            txtEDLRadius.Text = lDR("edlradius")
            txtEDLStrength.Text = lDR("edlstrength")
        Catch ex As Exception
            txtEDLRadius.Text = "1.4"
            txtEDLStrength.Text = "1.4"
        End Try

        Try
            cboMatGradient.Text = lDR("matgradient")
        Catch ex As Exception
            cboMatGradient.Text = "GRAYSCALE"
        End Try

        Try
            txtGamma.Text = lDR("gamma")
            txtBrightness.Text = lDR("brightness")
            txtContrast.Text = lDR("contrast")
        Catch ex As Exception
            txtGamma.Text = "1"
            txtBrightness.Text = "0"
            txtContrast.Text = "0"
        End Try

        Try
            txtIntGamma.Text = lDR("intgamma")
            txtIntBrightness.Text = lDR("intbrightness")
            txtintContrast.Text = lDR("intcontrast")
            txtIntMin.Text = lDR("intmin")
            txtIntMax.Text = lDR("intmax")
        Catch ex As Exception
            txtIntGamma.Text = "1"
            txtIntBrightness.Text = "0"
            txtintContrast.Text = "0"
            txtIntMin.Text = "0"
            txtIntMax.Text = "64000"
        End Try

        Try
            cboClipMode.Text = lDR("clipmode")
        Catch ex As Exception
            cboClipMode.Text = "HIGHLIGHT_INSIDE"
        End Try


        Try
            cboPointCloud.Text = lDR("pointcloud").ToString
        Catch ex As Exception
            cboPointCloud.Text = m_FolderName
        End Try
        Try
            txtPointCloudList.Text = lDR("addlist")
        Catch ex As Exception
            txtPointCloudList.Text = ""
        End Try

        Try
            txtHtMin.Text = lDR("htmin")
            txtHtMax.Text = lDR("htmax")
        Catch ex As Exception
            txtHtMin.Text = "0"
            txtHtMax.Text = "10000"
        End Try

        Try
            txtZDefault.Text = lDR("zposition")
        Catch ex As Exception
            txtZDefault.Text = "2000"
        End Try

        Try
            cboPointUnits.Text = lDR("punits").ToString
        Catch ex As Exception
            cboPointUnits.Text = "feet"
        End Try

        ' Checks are only added here; items checked at the earlier FillPointCloudList call from
        ' the box's previous text stay checked.
        lArray = txtPointCloudList.Text.Split(",")

        For Each site As String In lArray

            For idx As Integer = 0 To lsvPointClouds.Items.Count - 1
                If lsvPointClouds.Items(idx).Text = site Then lsvPointClouds.Items(idx).Checked = True
            Next

        Next

        ' Disposing drops any unsaved columns added above, such as gamma; they are added again on
        ' the next load.
        lDS.Dispose()
        lDS = Nothing

        ' The grid is emptied first so it stays blank when no annotations file exists.
        DataGridView1.DataSource = Nothing

        If File.Exists(m_XMLFolder & "\3d_annotations.xml") Then

            lDS = New DataSet

            ' A file without tables, or one that cannot be read, is made afresh (the grid holds no
            ' table to copy here) and read again.
            Try
                lDS.ReadXml(m_XMLFolder & "\3d_annotations.xml", XmlReadMode.ReadSchema)
                If lDS.Tables.Count = 0 Then 'try it twice
                    Create3d_Anno_XML()
                    lDS.ReadXml(m_XMLFolder & "\3d_annotations.xml", XmlReadMode.ReadSchema)
                End If
            Catch ex As Exception
                Create3d_Anno_XML()
                lDS.ReadXml(m_XMLFolder & "\3d_annotations.xml", XmlReadMode.ReadSchema)
            End Try

            ' cameraposition and cameratarget are added as a pair, keyed on cameraposition. These
            ' column changes and the removal of name below exist only in the bound table; nothing
            ' here writes them back to the file.
            If DataTableColumnExists(lDS.Tables(0), "cameraposition") = False Then
                lDS.Tables(0).Columns.Add("cameraposition")
                lDS.Tables(0).Columns.Add("cameratarget")
            End If

            If DataTableColumnExists(lDS.Tables(0), "hyperlink") = False Then

                lDS.Tables(0).Columns.Add("hyperlink")

            End If
            'cleanup
            If DataTableColumnExists(lDS.Tables(0), "name") = True Then
                lDS.Tables(0).Columns.Remove("name")
            End If

            DataGridView1.DataSource = lDS.Tables(0)

        End If
    End Sub
    ''' <summary>
    ''' Appends one row to m_Data built from the first row of argDS's first table, creating m_Data
    ''' with its full column set when none exists; nothing is written to disk.
    ''' </summary>
    Private Sub Addto3dData(ByVal argDS As DataSet)
        'adds to 3d xml
        Dim lDR As DataRow
        Dim lItm As Object
        Dim lDS As DataSet 'need to create the table
        Dim lDT As DataTable

        ' The new table fixes which columns a row can receive; argDS columns with no match here
        ' are dropped.
        If m_Data Is Nothing Then 'create it
            lDS = New DataSet
            lDS.Tables.Add()
            lDT = lDS.Tables(0)
            lDT.Columns.Add("folder")
            lDT.Columns.Add("group")
            lDT.Columns.Add("reference")
            lDT.Columns.Add("name")
            lDT.Columns.Add("description")
            lDT.Columns.Add("source")
            lDT.Columns.Add("count")
            lDT.Columns.Add("projection")
            lDT.Columns.Add("user1")
            lDT.Columns.Add("user2")
            lDT.Columns.Add("created")
            lDT.Columns.Add("createdby")
            lDT.Columns.Add("latitude")
            lDT.Columns.Add("longitude")
            lDT.Columns.Add("minx")
            lDT.Columns.Add("miny")
            lDT.Columns.Add("maxx")
            lDT.Columns.Add("maxy")
            lDT.Columns.Add("maxz")
            lDT.Columns.Add("minz")
            ' The publish and map flags are Boolean and meta_date is DateTime, so values copied
            ' into them must convert to those types; the other columns hold strings.
            lDT.Columns.Add("pub3dviewer", GetType(Boolean))
            lDT.Columns.Add("pub3dmedia", GetType(Boolean))
            lDT.Columns.Add("scenemap", GetType(Boolean))
            lDT.Columns.Add("hasmap", GetType(Boolean))
            lDT.Columns.Add("meta_date", GetType(DateTime))
            lDT.Columns.Add("meta_by", GetType(String))
            lDT.Columns.Add("meta_method", GetType(String))
            lDT.Columns.Add("meta_details", GetType(String))
            lDT.Columns.Add("meta_name", GetType(String))
            lDT.Columns.Add("meta_id", GetType(String))
            lDT.Columns.Add("meta_client", GetType(String))
            lDT.Columns.Add("meta_hor", GetType(String))
            lDT.Columns.Add("meta_vert", GetType(String))
            lDT.Columns.Add("meta_notes", GetType(String))
            m_Data = lDS
        End If

        ' Rows.Add with no values appends a blank row first, so an exception while copying leaves
        ' a partly filled row in the table.
        lDR = m_Data.Tables(0).Rows.Add()

        For Each lItm In m_Data.Tables(0).Columns

            ' Columns are matched by caption, which is the column name unless set otherwise; only
            ' row 0 of argDS is read, and an argDS table with no rows throws at the first matching
            ' column.
            If DataTableColumnExists(argDS.Tables(0), lItm.caption) = True Then
                lDR.Item(lItm.caption) = argDS.Tables(0).Rows(0).Item(lItm.caption)
            Else
                Select Case lItm.caption.ToString.ToLower
                    ' Bounds columns that argDS lacks get "-9999"; every other missing column
                    ' stays null. An argDS holding only folder and name gives a row with those
                    ' two, six bounds of -9999, and the rest empty.
                    Case "minx", "miny", "maxx", "maxy", "minz", "maxz"
                        lDR.Item(lItm.caption) = "-9999"
                End Select
            End If
            Debug.WriteLine(lDR.Item(lItm.caption))
        Next


    End Sub
End Class
