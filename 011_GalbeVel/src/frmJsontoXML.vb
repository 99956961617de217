' Converts the JSON and GeoJSON files in a chosen folder into XML data sets. Choosing a folder,
' whether through the browse dialog, the radio buttons or the constructor, also sets the output
' path to that folder's "xml" subfolder. Listing fills the list view with matching file names.
' Converting passes each checked file and an optional proj4 string to clsQGISXML.ProcessJSON and
' writes the returned DataSet with its schema.
Imports DotSpatial.Projections
Imports System.Data
Public Class frmJsontoXML


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As FolderBrowserDialog = New FolderBrowserDialog With {.SelectedPath = "c:\"}
        If frm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txtFolder.Text = frm.SelectedPath
            ' Names listed for the previous folder no longer apply, so the list is emptied.
            ' Cancelling leaves both the folder and the list as they were.
            ListView1.Items.Clear()
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged
        ' Runs on every change to the folder text, so "C:\p\layer" makes the output
        ' "C:\p\layer\xml".
        txtOut.Text = txtFolder.Text & "\xml"
        CreateFolder(txtOut.Text)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListView1.Items.Clear()
        Dim files() As String = System.IO.Directory.GetFiles(txtFolder.Text)
        Dim fname, path As String
        For Each file In files
            GetFileName(file, fname, path)
            ' Lower-casing makes the match case-insensitive, so "Roads.GeoJSON" is listed too.
            If fname.ToLower.EndsWith(".json") Or fname.ToLower.EndsWith(".geojson") Then
                ListView1.Items.Add(fname)
            End If
        Next
    End Sub

    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click

        Dim n, i As Integer
        butGetFeatures.Enabled = False
        Cursor = Cursors.WaitCursor
        Try
            System.IO.Directory.CreateDirectory(txtOut.Text)
        Catch ex As Exception
        End Try


        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        ' Lets the label repaint before the long conversion starts.
        Application.DoEvents()
        Dim q As New clsQGISXML
        ' A single Try wraps the whole loop, so the first failing file skips all remaining files.
        ' The button and cursor are then restored below.
        Try
        For Each item As ListViewItem In ListView1.CheckedItems
            Cursor = Cursors.WaitCursor
            Dim jsonFileName As String = txtFolder.Text & "\" & item.Text
            Dim xmlfile As String = txtOut.Text & "\" & item.Text
            ' An entry such as "UTM 33|+proj=utm" yields its second field, "+proj=utm". Text
            ' without a bar is used whole, and empty text gives "".
            Dim proj4Parts() As String = cboProj4.Text.Split("|")
            Dim proj4 As String = ""
            If proj4Parts.Length > 1 Then
                proj4 = proj4Parts(1)
            Else
                proj4 = proj4Parts(0)
            End If
            Dim Data As DataSet = q.ProcessJSON(jsonFileName, proj4)
            ' "roads.geojson" is written to the output folder as "roads.geojson.shp.gse.xml", with
            ' the schema embedded.
            Data.WriteXml(xmlfile & ".shp.gse.xml", XmlWriteMode.WriteSchema)
            GC.Collect()
            n = n + 1
            Application.DoEvents()
        Next
        Catch ex As Exception
            g_Form.ShowMessage(ex.Message, False)
        End Try
        butGetFeatures.Enabled = True
        Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\json\layer"

    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\json\layer"
        Else
            ' Switching folders also resets the output path through TextChanged.
            txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\json\measure"
        End If
    End Sub

    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        Dim file As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        ' The list is reloaded from the file on each drop-down, and blank lines are skipped.
        cboProj4.Items.Clear()
        If IO.File.Exists(file) Then
            Dim lines() As String = IO.File.ReadAllLines(file)
            For Each li In lines
                If li.Trim <> "" Then
                    cboProj4.Items.Add(li)
                End If
            Next
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            cboProj4.Enabled = True
        Else
            ' Clearing the text means later conversions pass an empty proj4 string.
            cboProj4.Text = ""
            cboProj4.Enabled = False
        End If
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged
    End Sub
End Class
