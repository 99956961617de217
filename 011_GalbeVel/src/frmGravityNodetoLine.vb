Public Class frmGravityNodetoLine
    Private Sub butBrowseXML_Click(sender As Object, e As EventArgs) Handles butBrowseXML.Click
        Dim strStartFolder As String

        'lets users select which folder to start in

        Dim newdia As New frmImportFolders
        newdia.ShowDialog()

        'based on selection sets startup directory

        strStartFolder = ""

        ' Cases 2 and 3 share a folder. Any other selection leaves the start folder empty.
        Select Case newdia.Selection

            Case 0
                strStartFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer"


            Case 1
                strStartFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\Export\GeoSearchLayer\FromQGIS"

            Case 2
                strStartFolder = "c:\gsgo3d\z_tools\layer_json"

            Case 3
                strStartFolder = "c:\gsgo3d\z_tools\layer_json"
        End Select

        'dispose of the selection dialog
        newdia.Dispose()
        newdia = Nothing

        'create browser dialog
        Dim objBrowser As New OpenFileDialog
        objBrowser.Multiselect = False

        'set root path 
        objBrowser.InitialDirectory = strStartFolder
        objBrowser.Filter = "Xml Export Files|*.xml"

        'ok clicked
        Dim strShortName As String
        Dim strPath As String
        If objBrowser.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

            'copy file to the xml folder
            GetFileName(objBrowser.FileName, strShortName, strPath)
            ' This overwrites a file of the same name in the xml folder. That folder must already
            ' exist.
            IO.File.Copy(objBrowser.FileName, txtFolder.Text & "\xml\" & strShortName, True)
        End If

        'dispose of browser dialog
        objBrowser.Dispose()
        objBrowser = Nothing

        Exit Sub
    End Sub

    Private Sub cboXML_DropDown(sender As Object, e As EventArgs) Handles cboXML.DropDown
        ' The list is rebuilt from disk each time it opens. This picks up files copied in by the
        ' browse button.
        cboXML.Items.Clear()

        Dim dsSourcePoint As DataSet
        Dim strFiles() As String = IO.Directory.GetFiles(txtFolder.Text & "\xml")
        Dim strShortName As String
        Dim strPath As String

        For Each strFile In strFiles
            'check file name
            GetFileName(strFile, strShortName, strPath)

            ' A QGIS export is converted once to a .shp.gse.xml dataset and the original is
            ' deleted, so later drop-downs read the converted file.
            If strFile.ToLower.EndsWith(".qgis.xml") Then
                'load file
                Dim newxml As New clsQGISXML
                Dim dsSchema As DataSet

                dsSchema = newxml.ProcessXML(strFile)

                'save to disk as qgis xml dataset
                strShortName = strShortName.Replace(" ", "_")
                strShortName = strShortName.Substring(0, strShortName.Length - ".qgis.xml".Length) & ".qgis.xml"
                dsSchema.WriteXml(strPath & "\" & strShortName.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)

                'delete original
                IO.File.Delete(strFile)
                newxml = Nothing

                'is this point?
                If dsSchema.Tables(1).Rows(0).Item("geometrytype") = "point" Then
                    'ok to process
                    cboXML.Items.Add(strShortName.Replace(".qgis.xml", ".shp.gse.xml"))
                End If

                'clean
                dsSchema.Dispose()
                dsSchema = Nothing

            Else
                'load the file            
                dsSourcePoint = New DataSet
                dsSourcePoint.ReadXml(strFile, XmlReadMode.ReadSchema)

                'only allow point files
                If dsSourcePoint.Tables(1).Rows(0).Item("geometrytype") = "point" Then
                    cboXML.Items.Add(strShortName)
                End If

                'clean
                dsSourcePoint.Dispose()
                dsSourcePoint = Nothing
            End If
        Next
    End Sub

    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged
        Dim dsSourcePoint As New DataSet
        dsSourcePoint.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ' The output name is the whole layer file name plus ".line.csv".
        txtOutFile.Text = cboXML.Text & ".line.csv"


        'clear existing values
        cboName.Items.Clear()
        cboDownID.Items.Clear()
        cboSurface.Items.Clear()
        cboSize.Items.Clear()
        cboInvDepth.Items.Clear()

        'load up the available columns into combo boxes
        'add in a set of optional fields
        cboSurface.Items.Add("none")
        cboSize.Items.Add("none")
        cboInvDepth.Items.Add("none")

        ' Table 0 holds the feature records, and its columns are the choices.
        For Each col As DataColumn In dsSourcePoint.Tables(0).Columns
            cboName.Items.Add(col.Caption)
            cboSurface.Items.Add(col.Caption)
            cboDownID.Items.Add(col.Caption)
            cboSize.Items.Add(col.Caption)
            cboInvDepth.Items.Add(col.Caption)
        Next

        cboSurface.SelectedIndex = 0
        cboSize.SelectedIndex = 0
        cboInvDepth.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Builds one CSV row for each node whose down ID matches a node name in the same layer, then
    ''' writes all rows to the out folder in one go.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click
        'change the cursor
        g_Form.Cursor = Cursors.WaitCursor

        'output
        Dim dsSourcePoint As DataSet

        'get columns and see if they exist
        If cboXML.Text = "" Or cboName.Text = "" Or cboDownID.Text = "" Or cboInvDepth.Text = "" Or cboSurface.Text = "" Then
            'change the cursor
            g_Form.Cursor = Cursors.Default
        Else

            'load the source points
            dsSourcePoint = New DataSet
            dsSourcePoint.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

            'work out the column names for id, name and down id
            Dim strID As String = "muid_g"
            ' Every row with a non-empty name must have a muid_g column.
            Dim strName As String = cboName.Text
            Dim strDownID As String = cboDownID.Text

            'arrays for info
            Dim strIDArray() As String = New String(dsSourcePoint.Tables(0).Rows.Count) {}
            Dim strNameArray() As String = New String(dsSourcePoint.Tables(0).Rows.Count) {}
            Dim pntArray() As PNT2D = New PNT2D(dsSourcePoint.Tables(0).Rows.Count) {}
            Dim pnt(1) As PNT2D
            Dim ptID As PNT2D
            Dim lngArrayCounter As Integer = 0

            'loop through all records to find names/id's
            For Each row As DataRow In dsSourcePoint.Tables(0).Rows
                'add the location to the array
                ptID.X = row.Item("x1")
                ptID.Y = row.Item("y1")
                pntArray(lngArrayCounter) = ptID

                'get the muid-g and text value
                Dim strName1 As String = ""
                Dim strID1 As String = ""
                strNameArray(lngArrayCounter) = ""
                strIDArray(lngArrayCounter) = ""
                If Not IsDBNull(row.Item(strName)) Then
                    strName1 = row.Item(strName).ToString.Trim

                    'see if there is something to consider
                    If strName1 <> "" Then
                        'assign the name and a preliminary ID
                        strNameArray(lngArrayCounter) = strName1
                        strIDArray(lngArrayCounter) = strName1

                        'assign the muid if it exists
                        If Not IsDBNull(row.Item(strID)) Then
                            strID1 = row.Item(strID).ToString.Trim
                            'fall back to the name if the id is empty
                            If strID1 = "" Then
                                strID1 = strName1
                            End If
                            'assign it 
                            strIDArray(lngArrayCounter) = strID1
                        End If
                    End If
                End If

                'increment array 
                lngArrayCounter = lngArrayCounter + 1
            Next

            ' Reset so the counter again equals the row index. Both loops walk the same rows in
            ' the same order, so it lines up with pntArray and strNameArray.
            lngArrayCounter = 0
            'build the files
            Dim strFile As String = "line_id,fromname,toname,from_rim,to_rim,from_invert,to_invert,from_size,wkt_geometry" & vbNewLine

            'loop for each row to get records
            For Each row As DataRow In dsSourcePoint.Tables(0).Rows
                'get downID
                Dim strDownIDValue As String = ""
                If Not IsDBNull(row.Item(strDownID)) Then
                    strDownIDValue = row.Item(strDownID).ToString.Trim
                End If


                'check for something to start with
                If strDownIDValue <> "" And strDownIDValue.ToLower <> "null" Then
                    ' The lookup is an exact, case-sensitive match against the trimmed name
                    ' values. With duplicate names, the first row wins. -1 means no downstream
                    ' node, and no row is written.
                    Dim lngposition As Integer = Array.IndexOf(strNameArray, strDownIDValue)

                    'if the text is in the array
                    If lngposition <> -1 Then
                        'create line/output record
                        pnt(0) = pntArray(lngArrayCounter)
                        ' The line always runs from this node (upstream) to the node it drains
                        ' into.
                        pnt(1) = pntArray(lngposition)
                        'get the line geometry
                        Dim strWKT As String = GetGeomList("polyline", pnt)

                        'get matching record
                        Dim row2 As DataRow = dsSourcePoint.Tables(0).Rows(lngposition)

                        'work out values for records
                        Dim upname, downname As String
                        upname = ""
                        downname = ""
                        Dim upRim, downRim As String
                        upRim = "-1"
                        downRim = "-1"
                        Dim invert_up, invert_down As String
                        invert_up = "-1"
                        invert_down = "-1"
                        Dim upsize As String = ""
                        Dim downsize As String = ""

                        'get surface level
                        If DataTableColumnExists(dsSourcePoint.Tables(0), cboSurface.Text) Then
                            If Not IsDBNull(row2.Item(cboSurface.Text)) Then
                                downRim = row2.Item(cboSurface.Text).ToString
                            End If
                            If Not IsDBNull(row.Item(cboSurface.Text)) Then
                                upRim = row.Item(cboSurface.Text).ToString
                            End If
                        End If

                        'get size
                        If DataTableColumnExists(dsSourcePoint.Tables(0), cboSize.Text) Then
                            ' Size is taken only from the upstream node.
                            If Not IsDBNull(row.Item(cboSize.Text)) Then
                                upsize = row.Item(cboSize.Text).ToString
                            End If
                        End If

                        'get invert
                        If DataTableColumnExists(dsSourcePoint.Tables(0), cboInvDepth.Text) Then
                            If Not IsDBNull(row2.Item(cboInvDepth.Text)) Then
                                'get the down-hole invert depth 
                                Dim dblDepth As Double = Val(row2.Item(cboInvDepth.Text))
                                invert_down = dblDepth.ToString

                                'normalise this down to surface
                                dblDepth = Val(downRim) - Val(invert_down) + 0.1
                                invert_down = dblDepth.ToString
                            End If
                            If Not IsDBNull(row.Item(cboInvDepth.Text)) Then
                                'get the down-hole invert depth 
                                Dim dblDepth As Double = Val(row.Item(cboInvDepth.Text))
                                invert_up = dblDepth.ToString

                                'normalise this down to surface
                                dblDepth = Val(upRim) - Val(invert_up)
                                invert_up = dblDepth.ToString
                            End If
                        End If

                        'write the file
                        Dim strOutput As String = (lngArrayCounter + 1).ToString & "," & strNameArray(lngArrayCounter) & "," & strNameArray(lngposition) & "," & upRim & "," & downRim & "," & invert_up & "," & invert_down & "," & upsize & ",""" & strWKT & """" & vbNewLine

                        'add to the file
                        strFile = strFile & strOutput
                    End If
                End If

                'increment counter
                lngArrayCounter = lngArrayCounter + 1
            Next


            'create the folder
            CreateFolder(txtFolder.Text & "\" & txtOutFolder.Text)

            'write the file
            IO.File.WriteAllText(txtFolder.Text & "\" & txtOutFolder.Text & "\" & txtOutFile.Text, strFile)

            'change the cursor
            g_Form.Cursor = Cursors.Default
        End If


        Exit Sub

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'change the cursor
        g_Form.Cursor = Cursors.WaitCursor

        'create folder for csv
        'save to \xml\csv
        Dim strCSVFolder As String
        CreateFolder(txtFolder.Text & "\xml\csv")
        strCSVFolder = txtFolder.Text & "\xml\csv"

        'load the selected layer
        Dim dsSourcePoint As New DataSet
        dsSourcePoint.ReadXml(txtFolder.Text & "\xml\" & cboXML.Text, XmlReadMode.ReadSchema)

        ExportCSV(strCSVFolder, cboXML.Text, dsSourcePoint.Tables(0), False, True)

        'change the cursor
        g_Form.Cursor = Cursors.Default

    End Sub
End Class
