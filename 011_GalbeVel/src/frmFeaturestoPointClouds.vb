' Turns the point features of an exported layer XML file into a coloured point cloud. The
' drop-downs fill from subfolders of txtFolder: layer files from "xml" (QGIS exports are converted
' first, and only point layers are listed), symbol CSVs from "cloud_symbols", and projection
' strings from a preferences file. Choosing a layer fills the height and elevation column lists
' from its first table. The Get Features button places the chosen symbol at every feature and
' writes a tab-separated text file to "output_las". It then runs las2las on that file to produce a
' .laz beside it.
Imports System.IO

Public Class frmFeaturestoPointClouds
    Private Sub cboXML_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXML.DropDown
        Dim sOrigName As String = Nothing
        Dim sPath As String = Nothing
        Dim aFiles() As String

        cboXML.Items.Clear()

        aFiles = Directory.GetFiles(txtFolder.Text & "\xml")
        For Each sFileX As String In aFiles
            'convert QGIS layer files if necessary
            GetFileName(sFileX, sOrigName, sPath)
            ' A QGIS export is rewritten as a .shp.gse.xml file with its schema, and the source is
            ' deleted. Later drop-downs therefore see only the converted file.
            If sFileX.ToLower.EndsWith(".qgis.xml") Then
                Dim texporter As New clsQGISXML
                Dim tds As DataSet

                tds = texporter.ProcessXML(sFileX)
                sOrigName = sOrigName.Replace(" ", "_")
                ' The suffix is forced to lower case so that the case-sensitive Replace below
                ' finds it. For example, "My Roads.QGIS.XML" becomes "My_Roads.qgis.xml" and is
                ' saved as "My_Roads.shp.gse.xml".
                sOrigName = sOrigName.Substring(0, sOrigName.Length - ".qgis.xml".Length) & ".qgis.xml"

                tds.WriteXml(sPath & "\" & sOrigName.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                File.Delete(sFileX)

                texporter = Nothing
                ' The layer's geometry type is taken from the first row of the second table. A
                ' file whose second table is missing or has no rows throws here and stops the
                ' listing.
                If tds.Tables(1).Rows(0).Item("geometrytype") = "point" Then
                    cboXML.Items.Add(sOrigName.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
                tds.Dispose()
                tds = Nothing
            Else
                ' Every other file in the folder, whatever its extension, is read as a DataSet
                ' with schema.
                Dim tds As DataSet

                tds = New DataSet
                tds.ReadXml(sFileX, XmlReadMode.ReadSchema)
                If tds.Tables(1).Rows(0).Item("geometrytype").tolower = "point" Then
                    cboXML.Items.Add(sOrigName)
                End If
                tds.Dispose()
                tds = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' The columns of the first table are the feature attributes. Only the height list gets "None",
    ''' which is selected by default to mean no height filtering. The elevation list has no default.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboXML.SelectedIndexChanged
        Dim tds As DataSet

        tds = New DataSet
        tds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        cboHeight.Items.Clear()
        cboElev.Items.Clear()

        cboHeight.Items.Add("None")
        For Each deCol As DataColumn In tds.Tables(0).Columns
            cboHeight.Items.Add(deCol.Caption)
            cboElev.Items.Add(deCol.Caption)
        Next
        cboHeight.SelectedIndex = 0
    End Sub

    Private Sub cboSymbol_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSymbol.DropDown
        Dim sOrigName As String = ""
        Dim sPath As String = ""
        Dim aFiles() As String

        cboSymbol.Items.Clear()

        aFiles = Directory.GetFiles(txtFolder.Text & "\cloud_symbols")
        For Each sFileX As String In aFiles
            GetFileName(sFileX, sOrigName, sPath)
            If sFileX.ToLower.EndsWith(".csv") Then cboSymbol.Items.Add(sOrigName)

        Next
    End Sub

    ''' <summary>
    ''' The import dialog's Selection chooses the starting folder. Any value outside 0 to 3 leaves
    ''' sFolder empty, so the file dialog opens at its own default.
    ''' </summary>
    Private Sub butBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseXML.Click
        Dim tforImport As New frmImportFolders
        tforImport.ShowDialog()

        Dim sFolder = ""
        Select Case tforImport.Selection
            Case 0
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\Export\GeoSearchLayer"
            Case 1
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\Export\GeoSearchLayer\FromQGIS"
            Case 2
                sFolder = "c:\gsgo3d\z_tools\layer_json"
            Case 3
                sFolder = "c:\gsgo3d\z_tools\layer_json"
        End Select

        tforImport.Dispose()
        tforImport = Nothing

        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.InitialDirectory = sFolder
        OpenFileDialog1.Filter = "Xml Export Files|*.xml"
        Dim sOrigName As String = Nothing
        Dim sPath As String = Nothing
        If OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
            GetFileName(OpenFileDialog1.FileName, sOrigName, sPath)
            ' A file of that name already in the xml folder is replaced.
            File.Copy(OpenFileDialog1.FileName, txtFolder.Text & "\xml\" & sOrigName, True)

        End If
        OpenFileDialog1.Dispose()
        OpenFileDialog1 = Nothing

    End Sub
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        Dim tds As DataSet
        Dim bMissingData As Boolean = False

        ' All four choices are needed, but the height column is optional because it always has at
        ' least "None".
        If cboXML.Text = "" Then bMissingData = True
        If cboElev.Text = "" Then bMissingData = True
        If cboProj4.Text = "" Then bMissingData = True
        If cboSymbol.Text = "" Then bMissingData = True
        If bMissingData = True Then
            g_Form.ShowMessage("Missing data. Cannot process.", False)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        tds = New DataSet
        tds.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ' A projection line may carry a label before a "|", and only the text after the last "|"
        ' is used. For example, "UTM 17|+proj=utm +zone=17" gives "+proj=utm +zone=17". A line
        ' with no "|" is used whole.
        Dim spro() As String = cboProj4.Text.Split("|")
        Dim sProj4 As String = spro(spro.Length - 1)

        Dim sBaseName As String = ""
        ' The base name stops at the first dot, so "roads.shp.gse.xml" gives "roads". This name is
        ' used for both the .txt and the .laz file.
        Dim sData() As String = cboXML.Text.Split(".")
        sBaseName = sData(0)

        'open temporary file for txt
        Dim txt As IO.TextWriter = New IO.StreamWriter(txtFolder.Text & "\output_las\" & sBaseName & ".txt")
        Try

        ' The first line of the symbol CSV is skipped as a header. Each later row gives x, y and z
        ' offsets followed by r, g and b values.
        Dim aData() As String = IO.File.ReadAllLines(txtFolder.Text & "\cloud_symbols\" & cboSymbol.Text)
        For Each drX As DataRow In tds.Tables(0).Rows
            Dim ptX As PNT2D
            Dim ptM As pSym

            Me.Cursor = Cursors.WaitCursor

            Dim dx As Double = drX.Item("x1")
            Dim dy As Double = drX.Item("y1")
            ' A feature is skipped when its elevation is null or zero. Val returns 0 for
            ' non-numeric text, so such features are skipped too.
            If IsDBNull(drX.Item(cboElev.Text)) Then GoTo next_record
            Dim dh As Double = Val(drX.Item(cboElev.Text))
            If dh = 0 Then GoTo next_record

            Dim dheight As Double
            If cboHeight.Text = "None" Then
                dheight = 0
            Else
                If IsDBNull(drX.Item(cboHeight.Text)) = False Then
                    dheight = Val(drX.Item(cboHeight.Text))
                Else
                    dheight = 0
                End If
            End If
            ' The feature's x1/y1 position is projected with the chosen string and becomes the
            ' origin for the symbol's offsets.
            ptX = NAD83toPROJ4(dx, dy, sProj4)
            dx = ptX.X
            dy = ptX.Y

            Dim idx As Integer = 0
            Dim values() As String
            For idx = 1 To aData.Length - 1
                values = aData(idx).Split(",")

                ptM.x = CDbl(values(0)) + dx
                ptM.y = CDbl(values(1)) + dy
                ptM.z = CDbl(values(2)) + dh
                ptM.r = values(3)
                ptM.g = values(4)
                ptM.b = values(5)

                ' A zero height writes every symbol point. Otherwise RadioButton1 keeps points
                ' whose offset above the elevation lies in [0, height), and the other option keeps
                ' points below it. For example, with elevation 100 and height 5, a z offset of 3
                ' gives 103 and is kept only by RadioButton1. An offset of -2 gives 98 and is kept
                ' only by the other option.
                If dheight = 0 Then
                    Dim sText As String = ""
                    sText = ptM.x & vbTab & ptM.y & vbTab & ptM.z & vbTab & ptM.r & vbTab & ptM.g & vbTab & ptM.b
                    txt.WriteLine(sText)
                Else
                    If RadioButton1.Checked = True Then
                        If ptM.z - dh >= 0 Then
                            If ptM.z - dh < dheight Then
                                Dim sText As String = ""
                                sText = ptM.x & vbTab & ptM.y & vbTab & ptM.z & vbTab & ptM.r & vbTab & ptM.g & vbTab & ptM.b
                                txt.WriteLine(sText)
                            End If
                        End If
                    Else
                        If dh - ptM.z >= 0 Then
                            If dh - ptM.z < dheight Then
                                Dim sText As String = ""
                                sText = ptM.x & vbTab & ptM.y & vbTab & ptM.z & vbTab & ptM.r & vbTab & ptM.g & vbTab & ptM.b
                                txt.WriteLine(sText)
                            End If
                        End If
                    End If
                End If
            Next
next_record:
        Next

        Catch
            ' The cursor is restored before the error is rethrown. Finally closes the writer
            ' either way, so the text file is complete before las2las reads it.
            Me.Cursor = Cursors.Default
            Throw
        Finally
            txt.Close()
            txt.Dispose()
        End Try
        txt = Nothing

        'convert to LAS
        Dim sTool As String
        sTool = Application.StartupPath & "\potree\las2las.exe"

        Dim proc As New Process
        proc.StartInfo.FileName = sTool
        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ' "-iparse xyzRGB" matches the column order written above. The paths are quoted so that
        ' folders with spaces still parse.
        proc.StartInfo.Arguments = "-i " & Chr(34) & txtFolder.Text & "\output_las\" & sBaseName & ".txt" & Chr(34) & " -iparse xyzRGB -o " & _
            Chr(34) & txtFolder.Text & "\output_las\" & sBaseName & ".laz" & Chr(34)
        proc.Start()
        ' WaitForExit blocks the form until the conversion finishes, and only then is the cursor
        ' reset.
        proc.WaitForExit()
        proc.Dispose()
        proc = Nothing


        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        ' Blank lines are skipped. When the file is absent, the list stays empty and processing
        ' cannot start.
        Dim sFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        Dim aLines() As String
        cboProj4.Items.Clear()
        If File.Exists(sFile) = True Then
            aLines = File.ReadAllLines(sFile)
            For Each strX As String In aLines
                If strX.Trim <> "" Then cboProj4.Items.Add(strX)
            Next
        End If
    End Sub

    Public Sub New()
        InitializeComponent()

        ' "None" is seeded here so that the height choice has a value before any layer is picked.
        cboHeight.Items.Add("None")
        cboHeight.SelectedIndex = 0
    End Sub

    Private Sub cboSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSymbol.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Holds one placed symbol point. The r, g and b fields are assigned straight from the CSV text
    ''' fields, and all six fields are written with default number formatting.
    ''' </summary>
    Friend Structure pSym
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim r As Double
        Dim g As Double
        Dim b As Double
    End Structure

    Private Sub cboProj4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    Private Sub Label6_Click(sender As System.Object, e As System.EventArgs) Handles Label6.Click

    End Sub
End Class
