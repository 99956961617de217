Imports System.IO

Partial Public Class frmPublisher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The settings columns of a publish XML (table 0, one row) and their defaults, in the names MakeHTMLLocal
    ''' reads for added point clouds (fov, edl, pointcloud, colortype, pointsize, sizetype, opacity, htmin, htmax).
    ''' </summary>
    Private Shared ReadOnly m_SettingColumns As String() = {"pointcloud", "doc_name", "descriptions", "background", "length_unit", "point_budget", "fov", "edl", "edlradius", "edlstrength",
        "colortype", "sizetype", "pointsize", "opacity", "matgradient", "htmin", "htmax", "gamma", "brightness", "contrast", "intgamma", "intbrightness", "intcontrast", "intmin", "intmax",
        "punits", "camera_position", "camera_target", "addlist"}

    Private Sub frmPublisher_SetPublisher(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g_frmPub = Me
    End Sub

    ''' <summary>Lists the publish XML files of the 3dviewer folder in lsvPointClouds, checking those named in txtPointCloudList.</summary>
    Private Sub FillPointCloudList()
        ' The list text is saved before anything else runs and written back at the end, so the box
        ' ends with the value it had on entry even if checking items below changes it.
        Dim lGroup As String = txtPointCloudList.Text
        lsvPointClouds.Items.Clear()
        If Not Directory.Exists(txtFolder.Text) Then Exit Sub
        ' Names are matched exactly and case-sensitively after a plain split on commas, with no
        ' trimming. In "a.publish.xml, b.publish.xml" the second name keeps its leading space and
        ' checks nothing. An empty box gives one empty entry, which matches no file.
        Dim checkedList As New List(Of String)(lGroup.Split(","c))
        For Each f As String In Directory.GetFiles(txtFolder.Text, "*.publish.xml")
            Dim nm As String = Path.GetFileName(f)
            ' The file held in m_XML is left off the list. The test is an exact string comparison
            ' of folder, backslash and name, so m_XML must be built the same way for the match to
            ' hold.
            If txtFolder.Text & "\" & nm = m_XML Then Continue For
            Dim itm As ListViewItem = lsvPointClouds.Items.Add(nm)
            itm.Checked = checkedList.Contains(nm)
        Next
        ' Restores the list text captured at the start.
        txtPointCloudList.Text = lGroup
    End Sub

    ''' <summary>Writes a new publish XML at argXMLPath with default settings for the point cloud folder argFolder.</summary>
    Private Sub Create3dXML(ByVal argFolder As String, ByVal argXMLPath As String, ByVal argMinZ As String, ByVal argMaxZ As String, ByVal argDesc As String)
        ' The defaults array is matched to m_SettingColumns by position, so both must keep the
        ' same order and length (29 entries each). A new column needs its default at the same
        ' index, or row(i) = defaults(i) runs past the array and throws.
        Dim ds As New DataSet
        Dim tbl As DataTable = ds.Tables.Add("settings")
        For Each c As String In m_SettingColumns
            tbl.Columns.Add(c)
        Next
        Dim row As DataRow = tbl.Rows.Add()
        ' Worked through by index: pointcloud and doc_name both get argFolder, htmin and htmax get
        ' argMinZ and argMaxZ, and point_budget is stored as the literal text "1*1000*1000", not
        ' as a computed number.
        Dim defaults As String() = {argFolder, argFolder, argDesc, "gradient", "ft", "1*1000*1000", "60", "true", "1.4", "1.4",
            "RGB", "ADAPTIVE", "1", "100", "SPECTRAL", argMinZ, argMaxZ, "1", "0", "0", "1", "0", "0", "0", "65000",
            "ft", "", "", ""}
        For i As Integer = 0 To m_SettingColumns.Length - 1
            row(i) = defaults(i)
        Next
        ' The annotations table is added after settings, so settings stays Tables(0), the index
        ' that FillHTMLSettings and SaveHTMLSettings read.
        NewAnnotationTable(ds)
        Dim xmlFile As String = argXMLPath
        ' The suffix test ignores case: "site" becomes "site.publish.xml", while
        ' "Site.PUBLISH.XML" is kept as given.
        If Not xmlFile.ToLower.EndsWith(".publish.xml") Then xmlFile &= ".publish.xml"
        ds.WriteXml(xmlFile, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>Adds the empty "annotations" table (one row per annotation of the page) to a publish XML dataset.</summary>
    Private Shared Sub NewAnnotationTable(ByVal argDS As DataSet)
        ' DataTableCollection.Add throws if a table with this name is already present, which is
        ' why FillHTMLSettings calls this only when the table is missing.
        Dim anno As DataTable = argDS.Tables.Add("annotations")
        For Each c As String In New String() {"title", "xyz", "description", "cameraposition", "cameratarget", "hyperlink"}
            anno.Columns.Add(c)
        Next
    End Sub

    ''' <summary>The "metadata" table of a publish XML (Metadata tab; read by the cloud manager and the USB deploy): column, control.</summary>
    Private Function MetadataControls() As Dictionary(Of String, Control)
        ' A new dictionary is built on each call. FillHTMLSettings and SaveHTMLSettings both loop
        ' over it, so a pair added here is loaded and saved with no other change, and this order
        ' becomes the column order of the saved metadata table.
        Return New Dictionary(Of String, Control) From {{"count", txtPoints}, {"metadate", metaDateTime}, {"metasource", cboSource},
            {"metadescription", txtDescription}, {"metaprojection", txtProjection}, {"metalatitude", txtLatitude},
            {"metalongitude", txtLongitude}, {"metavert", txtVert}, {"metahor", txtHor}, {"metadetails", txtDetails},
            {"metamethod", cboMetaMethod}, {"metaby", cboMetaBy}}
    End Function

    ''' <summary>The publish settings control of a column, or Nothing.</summary>
    Private Function SettingControl(ByVal argColumn As String) As Control
        ' Columns with no case here, such as pointcloud, return Nothing and are skipped on both
        ' load and save. The pointcloud value reaches the form only through cboPointCloud and is
        ' never written back from a control.
        Select Case argColumn
            Case "doc_name" : Return txtDocName
            Case "descriptions" : Return txtDocDesc
            Case "background" : Return cboBackground
            Case "length_unit" : Return cboLengthUnit
            Case "point_budget" : Return cboPointBudget
            ' fov and opacity are the two NumericUpDown controls, so load and save handle them by
            ' Value. Every other column goes through Text or, for edl, Checked.
            Case "fov" : Return NumericUpDown1
            Case "edl" : Return chkEDL
            Case "edlradius" : Return txtEDLRadius
            Case "edlstrength" : Return txtEDLStrength
            Case "colortype" : Return cboColorType
            Case "sizetype" : Return cboSizeType
            Case "pointsize" : Return txtPointSize
            Case "opacity" : Return NumericUpDown3
            Case "matgradient" : Return cboMatGradient
            Case "htmin" : Return txtHtMin
            Case "htmax" : Return txtHtMax
            Case "gamma" : Return txtGamma
            Case "brightness" : Return txtBrightness
            Case "contrast" : Return txtContrast
            Case "intgamma" : Return txtIntGamma
            Case "intbrightness" : Return txtIntBrightness
            Case "intcontrast" : Return txtintContrast
            Case "intmin" : Return txtIntMin
            Case "intmax" : Return txtIntMax
            Case "punits" : Return cboPointUnits
            Case "camera_position" : Return txtCamPosition
            Case "camera_target" : Return txtCamTarget
            ' addlist holds the comma-separated names that FillPointCloudList checks.
            Case "addlist" : Return txtPointCloudList
        End Select
        Return Nothing
    End Function

    ''' <summary>Fills the settings controls from the publish XML argXML of the point cloud folder argFolder.</summary>
    Private Sub FillHTMLSettings(ByVal argFolder As String, ByVal argXML As String)
        Dim ds As New DataSet
        ' The file must hold a settings table with at least one row. Rows(0) on an empty table
        ' throws IndexOutOfRangeException.
        ds.ReadXml(argXML, XmlReadMode.ReadSchema)
        Dim row As DataRow = ds.Tables(0).Rows(0)
        ' The combo is reduced to the single folder of this publish XML.
        cboPointCloud.Items.Clear()
        cboPointCloud.Items.Add(argFolder)
        cboPointCloud.SelectedIndex = 0
        For Each c As String In m_SettingColumns
            ' A column missing from an older file leaves its control at its current value rather
            ' than clearing it.
            If Not DataTableColumnExists(ds.Tables(0), c) Then Continue For
            Dim ctl As Control = SettingControl(c)
            If ctl Is Nothing OrElse IsDBNull(row(c)) Then Continue For
            Dim v As String = row(c).ToString
            If TypeOf ctl Is CheckBox Then
                ' Only "true", in any letter case, checks the box. For example, "True" checks it,
                ' while "1" or "yes" leaves it unchecked.
                CType(ctl, CheckBox).Checked = (v.ToLower = "true")
            ElseIf TypeOf ctl Is NumericUpDown Then
                Dim nud As NumericUpDown = CType(ctl, NumericUpDown)
                ' The value is clamped to the control's Minimum and Maximum so the assignment
                ' cannot throw. For example, a stored 200 with a Maximum of 180 sets 180. Val
                ' reads a period as the decimal point, so "1.4" gives 1.4 in any locale, and
                ' non-numeric text leaves the control unchanged.
                If IsNumeric(v) Then nud.Value = Math.Max(nud.Minimum, Math.Min(nud.Maximum, CDec(Val(v))))
            Else
                ctl.Text = v
            End If
        Next
        ' Without a metadata table holding a row, the Metadata tab keeps whatever it showed
        ' before.
        If ds.Tables("metadata") IsNot Nothing AndAlso ds.Tables("metadata").Rows.Count > 0 Then
            For Each kv In MetadataControls()
                ' A DBNull cell turns into an empty string through ToString.
                If DataTableColumnExists(ds.Tables("metadata"), kv.Key) Then kv.Value.Text = ds.Tables("metadata").Rows(0)(kv.Key).ToString
            Next
        End If
        ' A file without annotations gets an empty table, so the grid always has a DataTable
        ' source for SaveHTMLSettings to copy back.
        If ds.Tables("annotations") Is Nothing Then NewAnnotationTable(ds)
        DataGridView1.DataSource = ds.Tables("annotations")
        ' This runs last because it reads txtPointCloudList, which the loop above has just filled
        ' from addlist.
        FillPointCloudList()
    End Sub

    ''' <summary>Writes the settings controls and the annotation grid back into the publish XML argXML.</summary>
    Private Sub SaveHTMLSettings(ByVal argXML As String)
        ' Saving only updates an existing file. A path that is missing or empty writes nothing.
        If argXML = "" OrElse Not File.Exists(argXML) Then Exit Sub
        Dim ds As New DataSet
        ds.ReadXml(argXML, XmlReadMode.ReadSchema)
        Dim row As DataRow = ds.Tables(0).Rows(0)
        For Each c As String In m_SettingColumns
            Dim ctl As Control = SettingControl(c)
            If ctl Is Nothing Then Continue For
            ' Columns the file lacks are added on save, so an older file gains every current
            ' setting.
            If Not DataTableColumnExists(ds.Tables(0), c) Then ds.Tables(0).Columns.Add(c)
            If TypeOf ctl Is CheckBox Then
                ' Stored as lowercase "true" or "false", the form the loader compares against.
                row(c) = CType(ctl, CheckBox).Checked.ToString.ToLower
            ElseIf TypeOf ctl Is NumericUpDown Then
                ' Invariant culture writes a period as the decimal point, which Val in the loader
                ' reads back. Under a comma-decimal locale, 1.5 is still saved as "1.5".
                row(c) = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)
            Else
                row(c) = ctl.Text
            End If
        Next
        ' If the grid's source is not a DataTable, the annotations already in the file are kept
        ' unchanged.
        Dim anno As DataTable = TryCast(DataGridView1.DataSource, DataTable)
        If anno IsNot Nothing Then
            ' The old table is removed first because a DataSet cannot hold two tables with the
            ' same name. A copy is added because the grid's table already belongs to the DataSet
            ' it was loaded with, and a DataTable can belong to only one DataSet.
            If ds.Tables("annotations") IsNot Nothing Then ds.Tables.Remove("annotations")
            Dim copy As DataTable = anno.Copy
            copy.TableName = "annotations"
            ds.Tables.Add(copy)
        End If
        ' The metadata table is rebuilt from scratch on every save, so any column in the file that
        ' is not in MetadataControls is dropped.
        If ds.Tables("metadata") IsNot Nothing Then ds.Tables.Remove("metadata")
        Dim meta As DataTable = ds.Tables.Add("metadata")
        Dim metaRow As DataRow = meta.NewRow
        For Each kv In MetadataControls()
            meta.Columns.Add(kv.Key)
            metaRow(kv.Key) = kv.Value.Text
        Next
        meta.Rows.Add(metaRow)
        ds.WriteXml(argXML, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Publish: the point cloud of the chosen publish XML (3dviewer\&lt;pointcloud&gt;) is written as a potree
    ''' cloud into server\pointclouds\&lt;pointcloud&gt; by the potree converter (potree\PotreeConverter.exe, -o server\pointclouds -p &lt;pointcloud&gt;),
    ''' then the settings are saved and the local page is built.
    ''' </summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        ' Both a loaded publish XML and its point cloud folder name are needed, otherwise the
        ' click does nothing.
        If m_XML = "" OrElse m_Folder = "" Then Exit Sub
        Dim l_Name As String = ""
        Dim l_Path As String = ""
        GetFileName(g_rootProjects, l_Name, l_Path)
        ' The output path is l_Path, as GetFileName returns it for g_rootProjects, followed
        ' directly by server\pointclouds with no separator added.
        Dim outFolder As String = l_Path & "server\pointclouds"
        Dim srcFolder As String = txtFolder.Text & "\" & m_Folder
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' DoEvents lets the red label repaint before the converter blocks the UI thread.
        Application.DoEvents()
        Try
            CreateFolder(outFolder)
            Dim p As New Process
            p.StartInfo.FileName = Application.StartupPath & "\potree\PotreeConverter.exe"
            ' Worked example: with txtFolder "C:\p\3dviewer" and m_Folder "scan1", the arguments
            ' are "C:\p\3dviewer\scan1" -o "<l_Path>server\pointclouds" -p scan1.
            p.StartInfo.Arguments = """" & srcFolder & """ -o """ & outFolder & """ -p " & m_Folder
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
            p.Dispose()
        Catch ex As Exception
            labRunning.Text = ex.Message
        End Try
        ' The settings are written to the file before the local page is built from m_Folder.
        SaveHTMLSettings(m_XML)
        MakeHTMLLocal(m_Folder)
        ' Preview becomes available only after a publish run.
        butPreview.Enabled = True
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>Lists the publish XML files of the 3dviewer folder.</summary>
    Private Sub cboInFile_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInFile.DropDown
        ' The list is rebuilt on each drop-down and, unlike FillPointCloudList, includes the file
        ' held in m_XML.
        cboInFile.Items.Clear()
        If Not Directory.Exists(txtFolder.Text) Then Exit Sub
        For Each f As String In Directory.GetFiles(txtFolder.Text, "*.publish.xml")
            cboInFile.Items.Add(Path.GetFileName(f))
        Next
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    ''' <summary>Mono raises no TextChanged when the selection of a drop-down list changes: the selection loads the file the same way.</summary>
    Private Sub cboInFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInFile.SelectedIndexChanged
        cboInFile_TextChanged(sender, e)
    End Sub
End Class
