''' <summary>TXT Processing tool, hosted in frmMain through its Panel1.</summary>
Public Class frmTXTtoGIS

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The input and output default to the project's text and xml folders, and the file list is
        ' filled at once.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\text"
        txtOut.Text = g_rootProjects & "\" & g_Project & "\xml"
        ListFiles()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As FolderBrowserDialog = New FolderBrowserDialog With {.SelectedPath = txtFolder.Text}
        ' Any dialog result other than Cancel is taken as a new folder.
        If frm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txtFolder.Text = frm.SelectedPath
            ListFiles()
        End If
        frm.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListFiles()
    End Sub

    Private Sub ListFiles()
        ListView1.Items.Clear()
        If Not IO.Directory.Exists(txtFolder.Text) Then Exit Sub
        Dim fname As String = ""
        Dim path As String = ""
        For Each file As String In IO.Directory.GetFiles(txtFolder.Text)
            GetFileName(file, fname, path)
            ' The extension test ignores case and uses the name as GetFileName returns it, so only
            ' .txt, .xyz and .csv files are listed.
            If fname.ToLower.EndsWith(".txt") Or fname.ToLower.EndsWith(".xyz") Or fname.ToLower.EndsWith(".csv") Then ListView1.Items.Add(fname)
        Next
    End Sub

    Private Sub RunStart()
        butGetFeatures.Enabled = False
        Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' The output folder is created before any file is written. DoEvents repaints the label and
        ' cursor before the loop below holds the UI thread.
        CreateFolder(txtOut.Text)
        Application.DoEvents()
    End Sub

    Private Sub RunEnd()
        butGetFeatures.Enabled = True
        Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Each checked text file of points (x y z or x,y,z per line; lines that do not start with a number are
    ''' skipped) becomes &lt;name&gt;.geojson in lat/long and the GSE XML layer &lt;output&gt;\&lt;name&gt;.shp.gse.xml.
    ''' The points are in the projection chosen in cboProj4.
    ''' </summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        RunStart()
        ' Each entry is split on "|" and its last part, trimmed, is the proj4 string. "UTM 17N |
        ' +proj=utm +zone=17" gives "+proj=utm +zone=17", and text with no "|" is used whole.
        Dim proj4() As String = cboProj4.Text.Split("|"c)
        Dim sProj4 As String = proj4(proj4.Length - 1).Trim
        For Each item As ListViewItem In ListView1.CheckedItems
            Dim nm As String = IO.Path.GetFileNameWithoutExtension(item.Text)
            Dim csv As String = txtOut.Text & "\" & nm & "_pnts.csv"
            Dim sb As New System.Text.StringBuilder("id,z,WKT" & vbCrLf)
            Dim id As Integer = 0
            For Each line As String In IO.File.ReadAllLines(txtFolder.Text & "\" & item.Text)
                ' Comma, space, tab and semicolon all separate values, and empty parts are
                ' dropped, so "  1.5,  2.5 ;3" gives 1.5, 2.5 and 3.
                Dim p() As String = line.Split(New Char() {","c, " "c, Chr(9), ";"c}, StringSplitOptions.RemoveEmptyEntries)
                ' Header lines and lines with fewer than two numbers are skipped, and only
                ' accepted lines advance id.
                If p.Length < 2 OrElse Not IsNumeric(p(0)) OrElse Not IsNumeric(p(1)) Then Continue For
                ' A missing or non-numeric third value gives z "0".
                Dim z As String = If(p.Length > 2 AndAlso IsNumeric(p(2)), p(2), "0")
                id += 1
                ' "100 200 5" as the first point writes 1,5,"POINT (100 200)". The quotes keep the
                ' WKT's comma-free text in one field, and the coordinates are copied as text,
                ' unchanged.
                sb.AppendLine(id & "," & z & ",""POINT (" & p(0) & " " & p(1) & ")""")
            Next
            ' The intermediate CSV is written per file and deleted once it has been converted.
            IO.File.WriteAllText(csv, sb.ToString)
            Dim geojson As String = txtOut.Text & "\" & nm & ".geojson"
            ProcessCSVtoGeoJSON2(csv, geojson, sProj4, "", "")
            DeleteFile2(csv)
            ' The GSE XML is written only when the GeoJSON exists and ProcessJSON returns a
            ' DataSet. Otherwise the file is passed over silently.
            If IO.File.Exists(geojson) Then
                Dim q As New clsQGISXML
                Dim ds As DataSet = q.ProcessJSON(geojson)
                If ds IsNot Nothing Then ds.WriteXml(txtOut.Text & "\" & nm & ".shp.gse.xml", XmlWriteMode.WriteSchema)
            End If
        Next
        RunEnd()
    End Sub

    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        cboProj4.Items.Clear()
        ' The options come from one line per entry in this preferences file, with blank lines
        ' skipped. Without the file the list is empty, and the combo's own text is still used.
        Dim f As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        If IO.File.Exists(f) Then
            For Each l As String In IO.File.ReadAllLines(f)
                If l.Trim <> "" Then cboProj4.Items.Add(l)
            Next
        End If
    End Sub
End Class
