''' <summary>
''' Lets the user manage a project's XML layer exports and its local map tile folder. Importing
''' copies a chosen .xml file into the project's xml folder. LoadLSV then rebuilds the list from
''' that folder, converting QGIS exports as it goes. Checked layers can be deleted or exported to
''' CSV, shapefile, GeoJSON and KML. A tile folder path is kept in xyz_tile_source.txt, which the
''' constructor reads and FormClosed writes. That folder can be converted from TMS to XYZ row
''' numbering.
''' </summary>
Public Class frmXML

    ''' <summary>
    ''' Imports one XML file. The choice made in frmImportFolders sets the folder the file dialog
    ''' opens in. Choices 0–3 and 5 map to fixed folders. Any other choice below 6 leaves folder
    ''' empty, so Directory.Exists fails and no dialog opens. Choices of 6 or more go through the
    ''' project folder picker instead.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim res As String
        Dim folder As String
        Dim action As New frmImportFolders
        action.ShowDialog()

        res = ""
        folder = ""
        res = action.Selection

        Select Case action.Selection
            Case 0
                folder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer"
            Case 1
                folder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer\FromQGIS"
            Case 2
                folder = g_rootProjects & "\" & g_Project & "\z_tools\layer_json"
            Case 3
                folder = g_rootProjects & "\" & g_Project & "\z_tools\measure_json"
            Case 6
            Case 5
                folder = g_rootFolder
        End Select

        action.Dispose()
        action = Nothing

        If res < 6 Then
            Dim dlg As New OpenFileDialog
            dlg.Multiselect = False

            dlg.InitialDirectory = folder
            ' The file dialog only opens when the start folder exists; otherwise the import
            ' silently does nothing.
            If IO.Directory.Exists(folder) = True Then
                dlg.Filter = "Xml Export Files|*.xml"
                If dlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Dim pathout As String
                    Dim filename As String

                    GetFileName(dlg.FileName, filename, pathout)
                    ' Copy overwrites a file of the same name in the project's xml folder. The
                    ' list is then cleared and rebuilt so it matches the folder.
                    IO.File.Copy(dlg.FileName, txtFolder.Text & "\xml\" & filename, True)
                    ListView1.Items.Clear()
                    LoadLSV()
                End If
            End If
            dlg.Dispose()
            dlg = Nothing
        Else
            Dim selectFolderProj As New frmProjectFolders
            selectFolderProj.FillDirs(g_rootProjects & "\" & g_Project)
            selectFolderProj.ShowDialog()
            If selectFolderProj.Cancel = False Then

                ' Browse means the user wants a free folder choice rooted at the project;
                ' otherwise the folder typed or picked in TextBox1 is used as the start folder.
                If selectFolderProj.Browse = True Then
                    Dim dfolder As New FolderBrowserDialog
                    dfolder.SelectedPath = g_rootProjects & "\" & g_Project
                    If dfolder.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                        Dim dlg As New OpenFileDialog
                        dlg.Multiselect = False

                        dlg.InitialDirectory = dfolder.SelectedPath
                        If IO.Directory.Exists(dfolder.SelectedPath) = True Then
                            dlg.Filter = "Xml Export Files|*.xml"
                            If dlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                                Dim pathout As String
                                Dim filename As String

                                GetFileName(dlg.FileName, filename, pathout)
                                IO.File.Copy(dlg.FileName, txtFolder.Text & "\xml\" & filename, True)
                                ListView1.Items.Clear()
                                LoadLSV()
                            End If
                        End If
                        dlg.Dispose()
                        dlg = Nothing
                    End If
                    dfolder.Dispose()
                    dfolder = Nothing
                Else
                    Dim dlg As New OpenFileDialog
                    dlg.Multiselect = False

                    dlg.InitialDirectory = selectFolderProj.TextBox1.Text
                    If IO.Directory.Exists(selectFolderProj.TextBox1.Text) = True Then
                        dlg.Filter = "Xml Export Files|*.xml"
                        If dlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                            Dim pathout As String
                            Dim filename As String

                            GetFileName(dlg.FileName, filename, pathout)
                            IO.File.Copy(dlg.FileName, txtFolder.Text & "\xml\" & filename, True)
                            ListView1.Items.Clear()
                            LoadLSV()
                        End If
                    End If
                    dlg.Dispose()
                    dlg = Nothing
                End If

            End If
            selectFolderProj.Dispose()
            selectFolderProj = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Appends one row per XML file in the project's xml folder: file name, the geometrytype from
    ''' the first row of the second table, and the row count of the first table. Callers clear
    ''' ListView1 first; otherwise rows would be appended twice.
    ''' </summary>
    Private Sub LoadLSV()
        ' The file list is taken once up front, so files written during the loop are not visited
        ' in this pass.
        Dim flist() As String = IO.Directory.GetFiles(g_rootProjects & "\" & g_Project & "\xml", "*.xml")
        Dim itmX As ListViewItem
        Dim filen As String
        Dim path As String
        Dim filename As String

        For Each filen In flist
            GetFileName(filen, filename, path)

            ' QGIS exports are converted on sight into a schema-bearing .shp.gse.xml file, and the
            ' source file is deleted. This means each QGIS file is only ever processed once.
            If filen.ToLower.EndsWith(".qgis.xml") Then
                Dim convertXML As New clsQGISXML
                Dim dsD As DataSet = convertXML.ProcessXML(filen)

                filename = filename.Replace(" ", "_")
                ' Rewrites the last nine characters as lowercase ".qgis.xml" so the Replace calls
                ' below match. For example, "My Roads.QGIS.xml" becomes "My_Roads.qgis.xml", which
                ' is written as "My_Roads.shp.gse.xml".
                filename = filename.Substring(0, filename.Length - ".qgis.xml".Length) & ".qgis.xml"
                dsD.WriteXml(path & "\" & filename.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                IO.File.Delete(filen)
                convertXML = Nothing

                itmX = ListView1.Items.Add(filename.Replace(".qgis.xml", ".shp.gse.xml"))
                itmX.SubItems.Add(dsD.Tables(1).Rows(0).Item("geometrytype").ToString)
                itmX.SubItems.Add(dsD.Tables(0).Rows.Count.ToString)

                dsD.Dispose()
                dsD = Nothing

            Else

                ' Case-insensitive check that skips a name already listed. For example, it skips a
                ' file whose name a QGIS conversion earlier in this pass has already added.
                Dim found As Boolean = False
                For Each itm As ListViewItem In ListView1.Items
                    If itm.Text.ToLower = filename.ToLower Then
                        found = True
                        Exit For
                    End If
                Next

                If found = False Then
                    Dim ds As New DataSet
                    ' ReadSchema relies on the schema stored in the file, which gives the
                    ' Tables(0)/Tables(1) layout the row above reads.
                    ds.ReadXml(filen, XmlReadMode.ReadSchema)

                    itmX = ListView1.Items.Add(filename)
                    itmX.SubItems.Add(ds.Tables(1).Rows(0).Item("geometrytype").ToString)
                    itmX.SubItems.Add(ds.Tables(0).Rows.Count.ToString)

                    ds.Dispose()
                    ds = Nothing
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets txtFolder to the project folder before LoadLSV and the buttons use it. It also restores
    ''' the saved tile path. The TMS-to-XYZ button is enabled only for a "professional" licence
    ''' value, compared case-insensitively.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtFolder.Text = g_rootProjects & "\" & g_Project

        LoadLSV()

        Dim txtPath As String = g_rootProjects & "\" & g_Project & "\xml\xyz_tile_source.txt"
        If IO.File.Exists(txtPath) = True Then
            txtXYZTiles.Text = IO.File.ReadAllText(txtPath)
        End If

        If g_3DLicense.ToLower = "professional" Then
            Button5.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes each checked file. A failed delete is ignored so the remaining files are still
    ''' tried, and the list is rebuilt from what is left on disk.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        For Each itm As ListViewItem In ListView1.CheckedItems
            Try
                IO.File.Delete(txtFolder.Text & "\xml\" & itm.Text)
            Catch ex As Exception

            End Try
        Next

        ListView1.Items.Clear()

        LoadLSV()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text & "\xml")
    End Sub

    ''' <summary>
    ''' Exports each checked layer into its own folder, xml\shp-&lt;name&gt;. The name is the text
    ''' before the first dot, so "roads.shp.gse.xml" gives shp-roads. The folder is emptied first,
    ''' so earlier outputs are replaced.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        g_Form.Cursor = Cursors.WaitCursor
        Dim failed As Boolean = False
        For Each itm As ListViewItem In ListView1.CheckedItems
            Try
                Dim filename As String = ""
                Dim splitA() As String = itm.Text.Split(".")
                filename = splitA(0)

                Dim folder As String = txtFolder.Text & "\xml\" & "shp-" & filename

                CreateFolder(folder)
                ClearFolder(folder)

                Dim ds As New DataSet
                ds.ReadXml(txtFolder.Text & "\xml\" & itm.Text)

                ' The steps are chained: the CSV feeds both the shapefile and the GeoJSON, and the
                ' GeoJSON feeds the KML. So they must run in this order.
                ExportXMLtoCSV(folder, filename, ds.Tables(0), True, True)
                ProcessCSVtoSHP(folder & "\" & filename & ".csv", folder)
                ProcessCSVtoGeoJSON(folder & "\" & filename & ".csv", folder & "\" & filename & ".geojson", "")
                ProcessGeoJSONtoKML(folder & "\" & filename & ".geojson", folder & "\" & filename & ".kml")
            Catch ex As Exception
                ' A failure skips the rest of that layer's steps but not the remaining layers. It
                ' only changes the final message.
                failed = True

            End Try

        Next

        g_Form.Cursor = Cursors.Default
        Dim frm As New frmMessage
        frm.label1.Text = "Export complete."
        If failed Then frm.label1.Text = "Export finished, but one or more layers could not be exported."
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Saves the tile path for the constructor to restore next time. An empty box leaves any
    ''' earlier saved file untouched.
    ''' </summary>
    Private Sub frmXML_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If txtXYZTiles.Text <> "" Then

            Dim path As String = g_rootProjects & "\" & g_Project & "\xml"
            IO.File.WriteAllText(path & "\xyz_tile_source.txt", txtXYZTiles.Text)

        End If

    End Sub

    ''' <summary>
    ''' Picks the tile folder, either by free browsing from the project folder or from the project
    ''' folder picker. Backslashes are stored as forward slashes.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim selectFolderProj As New frmProjectFolders
        selectFolderProj.FillDirs(g_rootProjects & "\" & g_Project)
        selectFolderProj.ShowDialog()
        If selectFolderProj.Cancel = False Then

            If selectFolderProj.Browse = True Then
                Dim dfolder As New FolderBrowserDialog
                dfolder.SelectedPath = g_rootProjects & "\" & g_Project
                If dfolder.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    txtXYZTiles.Text = dfolder.SelectedPath.Replace("\", "/")

                End If
                dfolder.Dispose()
                dfolder = Nothing
            Else
                txtXYZTiles.Text = selectFolderProj.TextBox1.Text.Replace("\", "/")

            End If

        End If
        selectFolderProj.Dispose()
        selectFolderProj = Nothing
    End Sub

    ''' <summary>
    ''' Guards the conversion with a marker file, tms_to_xyz.txt, in the tile folder. If the marker
    ''' exists, only a message is shown; otherwise the user is asked to confirm first.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If txtXYZTiles.Text = "" Then Exit Sub
        g_Form.Cursor = Cursors.WaitCursor
        Dim f As String = txtXYZTiles.Text.Replace("/", "\") & "\tms_to_xyz.txt"
        Dim msg As New frmMessage

        If IO.File.Exists(f) Then
            msg.label1.Text = "This folder appears to have already been converted "
            msg.ShowDialog()
            If msg.Cancel = False Then
            End If
        Else
            msg.label1.Text = "You are about to convert the local tiles from TMS to XYZ. A new tile folder will be created and the tile path will be reset. Do you want to proceed?"
            msg.ShowDialog()
            If msg.Cancel = False Then
                If IO.Directory.Exists(txtXYZTiles.Text) Then
                    ConvertTMStoXYZ()
                    ' ConvertTMStoXYZ has pointed txtXYZTiles at the new _xyz folder. So the path
                    ' is rebuilt and the marker lands in the converted folder, not the source.
                    f = txtXYZTiles.Text.Replace("/", "\") & "\tms_to_xyz.txt"

                    IO.File.WriteAllText(f, "Converted to XYZ" & Date.Now.ToString)

                End If

            End If

        End If

        msg.Dispose()
        msg = Nothing

        g_Form.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies a TMS tile tree into a sibling folder named with an "_xyz" suffix and switches
    ''' txtXYZTiles to it. The tree is laid out as first-level folder / second-level folder /
    ''' row.png, and folder names must be integers or CInt throws.
    ''' </summary>
    Private Sub ConvertTMStoXYZ()
        Dim path As String = txtXYZTiles.Text
        Dim itemName As String
        Dim srcParent As String
        Dim dirs() As String

        path = path.Replace("/", "\")
        GetFileName(path, itemName, srcParent)

        Dim newpath As String = itemName & "_xyz"
        ' The new folder path is formed by joining srcParent and the new name directly, with no
        ' separator added here.
        Dim newpathO As String = srcParent & newpath

        CreateFolder(newpathO)

        txtXYZTiles.Text = newpathO.Replace("\", "/")

        Dim parentFolder = newpathO

        Dim Xtile As Integer
        Dim Ytile As Integer
        Dim FlipY As Integer

        dirs = IO.Directory.GetDirectories(path)
        For Each d As String In dirs
            GetFileName(d, itemName, srcParent)

            Xtile = CInt(itemName)

            ' First-level folders whose number is above the NumericUpDown1 value are skipped
            ' entirely.
            If Xtile <= NumericUpDown1.Value Then

                CreateFolder(parentFolder & "\" & Xtile.ToString)

                Dim plist() As String = IO.Directory.GetDirectories(d)
                For Each dp In plist


                    GetFileName(dp, itemName, srcParent)
                    Ytile = CInt(itemName)

                    CreateFolder(parentFolder & "\" & Xtile.ToString & "\" & Ytile.ToString)

                    Dim files() As String = IO.Directory.GetFiles(dp)
                    For Each f In files
                        If f.EndsWith(".png") Then

                            GetFileName(f, itemName, srcParent)
                            FlipY = CInt(itemName.ToLower.Replace(".png", ""))
                            ' Flips the row number using the first-level folder number as the
                            ' exponent: row = 2^level − row − 1. For example, level 3 with file
                            ' 2.png gives 8 − 2 − 1 = 5, so the copy is named 5.png.
                            FlipY = (2 ^ CDbl(Xtile)) - FlipY - 1

                            itemName = FlipY.ToString() & ".png"
                            ' Existing files in the target are overwritten, so rerunning the
                            ' conversion reproduces the same tree.
                            IO.File.Copy(f, parentFolder & "\" & Xtile.ToString & "\" & Ytile.ToString & "\" & itemName, True)

                        End If
                    Next


                Next

            End If
        Next

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim ctrl As New frmProcessDXF
        ctrl.ShowDialog()
        ctrl.Dispose()
        ctrl = Nothing
    End Sub

    Private Sub txtXYZTiles_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Refills the drop-down each time it opens with the full paths of the subfolders of the
    ''' project's xyz_tiles folder. If that folder does not exist, the list is left empty.
    ''' </summary>
    Private Sub txtXYZTiles_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYZTiles.DropDown
        txtXYZTiles.Items.Clear()


        Dim dataFolder As String = g_rootProjects & "\" & g_Project & "\xyz_tiles"

        If IO.Directory.Exists(dataFolder) = True Then
            Dim DD() As String = IO.Directory.GetDirectories(dataFolder)
            Dim DirOld As String
            Dim FileOld As String

            For Each DDO In DD
                GetFileName(DDO, DirOld, FileOld)
                txtXYZTiles.Items.Add(DDO)
            Next

        End If

    End Sub
    Private Sub txtXYZTiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXYZTiles.SelectedIndexChanged

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

    End Sub
End Class
