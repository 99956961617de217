' Lets the user pick a polygon XML dataset from the project's xml folder, choose which of its
' columns supply elevation and height, and pass the dataset with those column names and an output
' folder to m_Obj.FTPDownload. The dropdown rebuilds its list each time it opens, converting
' polygon .qgis.xml files into .shp.gse.xml datasets and listing only polygon datasets. Choosing
' an entry fills both column lists from that file's first table. The output folder in txtFolder is
' set by the constructor or the folder picker, and the file list is refreshed from it after each
' download attempt.
Imports System.IO
Public Class frmDownloadTiles

    ''' <summary>
    ''' One instance is created with the form and reused for every download it starts.
    ''' </summary>
    Private WithEvents m_Obj As New clsDownloadUnzip

    Private Sub butBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseXML.Click
        Dim myOpenFile As OpenFileDialog
        Dim fname, fpath As String

        myOpenFile = New OpenFileDialog

        myOpenFile.Multiselect = False

        myOpenFile.InitialDirectory() = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer"
        myOpenFile.Filter = "Xml Export Files|*.xml"
        If myOpenFile.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            ' The copy's name has spaces replaced by underscores, so "my tiles.xml" is saved as
            ' "my_tiles.xml".
            GetFileName(myOpenFile.FileName, fname, fpath)
            ' A file of that name already in the output folder is replaced.
            File.Copy(myOpenFile.FileName, txtFolder.Text & "\" & fname.Replace(" ", "_"), True)
        End If
        myOpenFile.Dispose()
        myOpenFile = Nothing
    End Sub

    Private Sub cboXML_DropDown(sender As Object, e As System.EventArgs) Handles cboXML.DropDown

        Dim fname, fpath, filename As String
        cboXML.Items.Clear()

        Dim MyXmlFileList = Directory.GetFiles(g_rootProjects & "\" & g_Project & "\xml", "*.xml")

        For Each MyXmlFile In MyXmlFileList
            GetFileName(MyXmlFile, fname, fpath)
            ' Only polygon datasets are listed; a .qgis.xml file of any other geometry is left on
            ' disk and not shown.
            If MyXmlFile.ToLower.EndsWith(".qgis.xml") Then
                Dim qgisObj As New clsQGISXML
                Dim ds = qgisObj.ProcessXML(MyXmlFile)
                ' The geometry type is read from the first row of the second table, so a dataset
                ' lacking that table or row raises an error here.
                If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
                    ' Rewrites the extension in lower case so the Replace calls match;
                    ' "roads.QGIS.xml" becomes "roads.qgis.xml" and is saved as
                    ' "roads.shp.gse.xml" before the source file is deleted.
                    fname = fname.Substring(0, fname.Length - ".qgis.xml".Length) & ".qgis.xml"
                    ds.WriteXml(fpath & "\" & fname.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                    File.Delete(MyXmlFile)
                    qgisObj = Nothing
                    cboXML.Items.Add(fname.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
            Else
                Dim ds = New DataSet
                ds.ReadXml(MyXmlFile, XmlReadMode.ReadSchema)
                If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
                    cboXML.Items.Add(fname)
                End If
            End If
        Next
    End Sub

    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboXML.SelectedIndexChanged

        Dim ds = New DataSet

        ds.ReadXml(g_rootProjects & "\" & g_Project & "\xml" & "\" & cboXML.Text, XmlReadMode.ReadSchema)

        cboHeight.Items.Clear()
        cboElev.Items.Clear()
        ' The first table's rows are the features, and this count is the number of tiles offered
        ' for download.
        labCnt.Text = "Cnt: " & ds.Tables(0).Rows.Count.ToString

        ' The same column captions go into both lists, so either column may be chosen for height
        ' or elevation.
        For Each myCol As DataColumn In ds.Tables(0).Columns
            cboHeight.Items.Add(myCol.Caption)
            cboElev.Items.Add(myCol.Caption)
        Next

    End Sub

    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        Dim ds As DataSet
        Dim filepath = g_rootProjects & "\" & g_Project & "\xml"
        butGetFeatures.Enabled = False

        ds = New DataSet
        ds.ReadXml(filepath & "\" & cboXML.Text, XmlReadMode.ReadSchema)
        ' If the user declines, the jump skips the download but still refreshes the list and
        ' restores the controls.
        If g_Form.ShowMessage("Tiles to download: " & ds.Tables(0).Rows.Count.ToString & vbNewLine & "Do you want to continue?", True) = False Then
            GoTo ExitSub3
        End If

        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' Lets the label and cursor repaint before the download call blocks the form.
        Application.DoEvents()

        m_Obj.FTPDownload(txtFolder.Text, ds, cboElev.Text, cboHeight.Text)

        ds = Nothing

ExitSub3:

        RefreshFileList()

        butGetFeatures.Enabled = True
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
        g_Form.Cursor = Cursors.Default


    End Sub

    Private Sub RefreshFileList()

        Dim allfiles() As String

        g_Form.Cursor = Cursors.WaitCursor

        Dim filename, filepath, s As String

        filepath = txtFolder.Text

        ListView1.Items.Clear()
        ListView1.CheckBoxes = False

        ' Lists only the files directly in the folder, by name, without subfolders.
        allfiles = Directory.GetFiles(filepath)
        For Each s In allfiles
            GetFileName(s, filename, filepath)
            ListView1.Items.Add(filename)
        Next

        g_Form.Cursor = Cursors.Default

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cd As FolderBrowserDialog
        Dim fname, fpath As String

        cd = New FolderBrowserDialog

        cd.SelectedPath = "c:\Projects"
        ' On cancel the previous folder stays selected, but the list is still refreshed.
        If cd.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            txtFolder.Text = cd.SelectedPath
        End If

        cd.Dispose()
        cd = Nothing

        RefreshFileList()
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads"
        Debug.WriteLine(txtFolder.Text.Length)


    End Sub
End Class
