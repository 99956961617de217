' Drives the field-matching part of a geocoding export form. It lists point or polyline layers
' from shapefile and personal geodatabase sources in the focused map, shows a chosen layer's
' fields with readable type labels, and lets the user map rows of one of two match lists (picked
' by the selected tab) to layer fields or to typed-in constants. Committing a layer in the combo
' box clears both match lists, refills the field list and, if a gstemplate.gst file sits in the
' template folder, preloads matches from its LOCATIONS_ or ROADS_ section. BuildLinks reads the
' second match list back into field indexes, using -2 for constant rows. State is shared through
' mvarForm, mvarTabs, the match lists and mvarMap, which most methods reload from
' mvarHook.FocusMap, and errors go to gvarErr, which traps them only outside design mode.
Partial Friend Class clsXGGeoCodeDB

    ''' <summary>
    ''' Fills argLinks with layer field indexes for fixed rows of mvarLSVMatch2, whose column 1
    ''' holds the chosen field name. mvarLSVMatch2 needs at least 12 rows, each with a column-1
    ''' subitem, and argLinks an upper bound of at least 7. Names are compared case-insensitively.
    ''' Because no loop exits early, the last matching field wins. A row with blank text, or whose
    ''' name matches no field, leaves its argLinks slot as the caller set it.
    ''' </summary>
    Private Function BuildLinks(ByRef argLinks() As Integer, ByVal argFields As ESRI.ArcGIS.Geodatabase.IFields) As Integer
        ' In design mode no handler is set, so a runtime error reaches the caller instead of being
        ' logged.
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Dim X1 As Integer
        Dim iField As ESRI.ArcGIS.Geodatabase.IField
        ' Row 1 alone feeds argLinks(1).
        If mvarLSVMatch2.Items.Item(1).SubItems(1).Text <> "" Then    'Line Layer Name
            For X1 = 0 To argFields.FieldCount - 1
                iField = argFields.Field(X1)
                If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(1).SubItems(1).Text.ToUpper Then
                    argLinks(1) = X1
                End If
            Next X1
        End If
        ' This tests row 1 again, so argLinks(2) and argLinks(3) end up with the same index as
        ' argLinks(1).
        If mvarLSVMatch2.Items.Item(1).SubItems(1).Text <> "" Then    'Line Layer Name
            For X1 = 0 To argFields.FieldCount - 1
                iField = argFields.Field(X1)
                If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(1).SubItems(1).Text.ToUpper Then
                    argLinks(2) = X1
                    argLinks(3) = X1
                End If
            Next X1
        End If
        ' Rows 8 to 11 feed argLinks(4), (5), (6) and (7) in turn, and each one may hold a
        ' constant in place of a field name.
        If mvarLSVMatch2.Items.Item(8).SubItems(1).Text <> "" Then
            ' mvarcmdConstant_Click writes "CONSTANT: " plus the value, so its first nine
            ' characters match here whatever the constant is.
            If Left(mvarLSVMatch2.Items.Item(8).SubItems(1).Text, 9) = "CONSTANT:" Then
                ' -2 cannot be a field index, so it tells the caller that the value comes from the
                ' constant rather than from a field.
                argLinks(4) = -2 'address field
            Else
                For X1 = 0 To argFields.FieldCount - 1
                    iField = argFields.Field(X1)
                    If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(8).SubItems(1).Text.ToUpper Then
                        argLinks(4) = X1 'address field
                    End If
                Next X1
            End If
        End If
        If mvarLSVMatch2.Items.Item(11).SubItems(1).Text <> "" Then
            If Left(mvarLSVMatch2.Items.Item(11).SubItems(1).Text, 9) = "CONSTANT:" Then
                argLinks(7) = -2 'zip code field
            Else
                For X1 = 0 To argFields.FieldCount - 1
                    iField = argFields.Field(X1)
                    If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(11).SubItems(1).Text.ToUpper Then
                        argLinks(7) = X1 'zip code field
                    End If
                Next X1
            End If
        End If
        If mvarLSVMatch2.Items.Item(9).SubItems(1).Text <> "" Then
            If Left(mvarLSVMatch2.Items.Item(9).SubItems(1).Text, 9) = "CONSTANT:" Then
                argLinks(5) = -2
            Else
                For X1 = 0 To argFields.FieldCount - 1
                    iField = argFields.Field(X1)
                    If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(9).SubItems(1).Text.ToUpper Then
                        argLinks(5) = X1
                    End If
                Next X1
            End If
        End If
        If mvarLSVMatch2.Items.Item(10).SubItems(1).Text <> "" Then
            If Left(mvarLSVMatch2.Items.Item(10).SubItems(1).Text, 9) = "CONSTANT:" Then
                argLinks(6) = -2 'city
            Else
                For X1 = 0 To argFields.FieldCount - 1
                    iField = argFields.Field(X1)
                    If iField.Name.ToUpper = mvarLSVMatch2.Items.Item(10).SubItems(1).Text.ToUpper Then
                        argLinks(6) = X1 'city
                    End If
                Next X1
            End If
        End If
        Exit Function
' Logs the error under this method's name and records it as the last error. The function then
' returns without any value being set.
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_BuildLinks", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Uses floor division. For 7, Int(3.5)=3 and 3*2=6≠7, so True. For -3, Int(-1.5)=-2 and -4≠-3,
    ''' so True. For 4, 2*2=4, so False.
    ''' </summary>
    Friend Function IsOdd(ByVal n As Long) As Boolean
        Return Not (Int(n / 2) * 2 = n)
    End Function
    ''' <summary>
    ''' Converts argVal to the .NET type named by argType and reports success. Only the exact
    ''' upper-case names LONGINT, INTEGER, DOUBLE and STRING are recognised; any other name gives
    ''' False with retVal set to Nothing.
    ''' </summary>
    Private Function CastData(ByVal argVal As Object, ByVal argType As String, ByRef retVal As Object) As Boolean
        Try
            ' Integer conversions from a Double use banker's rounding, so 2.5 becomes 2 and 3.5
            ' becomes 4. A numeric string with a decimal point, such as "12.5", throws and so
            ' returns False.
            Select Case argType
                Case "LONGINT"
                    retVal = Convert.ToInt64(argVal)
                    Return True
                Case "INTEGER"
                    retVal = Convert.ToInt32(argVal)
                    Return True
                Case "DOUBLE"
                    retVal = Convert.ToDouble(argVal)
                    Return True
                Case "STRING"
                    ' Convert.ToString turns Nothing and DBNull into an empty string, so STRING
                    ' succeeds even for missing values.
                    retVal = Convert.ToString(argVal)
                    Return True
                Case Else
                    retVal = Nothing
                    Return False
            End Select
        Catch ex As System.Exception
            retVal = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns the dictionary into a set: the value "1" is a placeholder, and a False result means
    ''' the key was already present or was Nothing.
    ''' </summary>
    Private Function AddStringToList(ByVal argString As String, ByRef argDict As System.Collections.Specialized.StringDictionary) As Boolean
        'Makes an entry in the passed StringDictionary and returns
        'True if succesful. Caller should disregard exceptions
        Try
            ' StringDictionary stores keys in lower case, so "Main" and "MAIN" count as the same
            ' entry and the second Add fails.
            argDict.Add(argString, "1")
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets the first selected row of the active tab's match list to a constant value the user
    ''' types in.
    ''' </summary>
    Private Sub mvarcmdConstant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarcmdConstant.Click
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Dim LI As ListViewItem
        Dim SI As ListViewItem.ListViewSubItem
        Dim UI As ListView
        Dim strConstant As String
        ' Tab 0 works on mvarLSVMatch and any other tab on mvarLSVMatch2, the same rule the match
        ' and remove buttons use.
        If mvarTabs.SelectedIndex = 0 Then
            UI = mvarLSVMatch
        Else
            UI = mvarLSVMatch2
        End If
        If UI.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        strConstant = InputBox("Input Constant Value:", "Update With Constant", "")
        ' InputBox returns an empty string on Cancel too, so both cancelling and entering nothing
        ' leave the row unchanged.
        If strConstant = "" Then
            Exit Sub
        End If
        LI = UI.SelectedItems.Item(0)
        ' A row that has never been matched has no column-1 subitem yet, so one is created to hold
        ' the constant.
        If LI.SubItems.Count > 1 Then
            SI = LI.SubItems.Item(1)
        Else
            SI = LI.SubItems.Add("")
        End If
        ' This prefix is what BuildLinks and the template loader test to tell a constant from a
        ' field name.
        SI.Text = "CONSTANT: " & strConstant
        ' Image 5 marks constant rows, the same icon the template loader uses. Field matches use
        ' image 1.
        LI.ImageIndex = 5
        LI.Text = LI.Text
        SI = Nothing
        LI = Nothing
        UI = Nothing
        Exit Sub
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_mvarcmdConstant_Click", 0)
            .SetLastError(.Number)
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds lsvLayers with one row per point layer, showing the layer name and a type label
    ''' from TranslateLayerType.
    ''' </summary>
    Private Function FillListBoxWithMapLayers() As Integer
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Dim X1 As Integer
        Dim iFClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim FLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim IFlayer2 As ESRI.ArcGIS.Carto.IFeatureLayer2
        Dim LI As ListViewItem
        Dim iLayer As ESRI.ArcGIS.Carto.ILayer
        ' With no focused map the list is left as it was, not cleared.
        mvarMap = mvarHook.FocusMap
        If mvarMap IsNot Nothing Then
            mvarForm.lsvLayers.Items.Clear()
            ' Only the map's top-level layers are visited, so layers inside a group layer are not
            ' listed.
            For X1 = 0 To mvarMap.LayerCount - 1
                iLayer = mvarMap.Layer(X1)
                If TypeOf iLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                    FLayer = CType(iLayer, ESRI.ArcGIS.Carto.IFeatureLayer)
                    ' Only these two data source type strings are accepted. Layers from any other
                    ' source are skipped even if they hold points.
                    If FLayer.DataSourceType = "Shapefile Feature Class" Or FLayer.DataSourceType = "Personal Geodatabase Feature Class" Then
                        iFClass = FLayer.FeatureClass
                        If iFClass.ShapeType = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint Then
                            LI = New ListViewItem
                            LI.Text = iLayer.Name
                            IFlayer2 = CType(iLayer, ESRI.ArcGIS.Carto.IFeatureLayer2)
                            LI.SubItems.Add(TranslateLayerType(IFlayer2.ShapeType))
                            mvarForm.lsvLayers.Items.Add(LI)
                        End If
                    End If
                End If
            Next X1
            LI = Nothing
            IFlayer2 = Nothing
            FLayer = Nothing
            iLayer = Nothing
        Else

        End If
        Exit Function
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_FillListBoxWithMapLayers", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Rebuilds cboLayers with layer names only. With argLineLayers False it lists point layers,
    ''' and with True it lists polyline layers, from the same two source types.
    ''' </summary>
    Private Function FillComboBoxWithPointLayers(Optional ByVal argLineLayers As Boolean = False) As Integer
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Dim X1 As Integer
        Dim iFClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim FLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim iLayer As ESRI.ArcGIS.Carto.ILayer
        mvarMap = mvarHook.FocusMap
        If mvarMap IsNot Nothing Then
            mvarForm.cboLayers.Items.Clear()
            For X1 = 0 To mvarMap.LayerCount - 1
                iLayer = mvarMap.Layer(X1)
                If TypeOf iLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                    FLayer = CType(iLayer, ESRI.ArcGIS.Carto.IFeatureLayer)
                    If FLayer.DataSourceType = "Shapefile Feature Class" Or FLayer.DataSourceType = "Personal Geodatabase Feature Class" Then
                        iFClass = FLayer.FeatureClass
                        ' The two branches differ only in the geometry they accept, so a layer
                        ' appears in at most one of the two lists.
                        If argLineLayers = False Then
                            If iFClass.ShapeType = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint Then
                                mvarForm.cboLayers.Items.Add(iLayer.Name)
                            End If
                        Else
                            If iFClass.ShapeType = ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline Then
                                mvarForm.cboLayers.Items.Add(iLayer.Name)
                            End If

                        End If
                    End If
                End If
            Next X1
            iFClass = Nothing
            FLayer = Nothing
            iLayer = Nothing
        Else

        End If
        Exit Function
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_FillComboBoxWithPointLayers", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' FillLSVWithFields compares the exact strings returned here to lock fields, so renaming a
    ''' label also changes which fields get locked.
    ''' </summary>
    Private Function TranslateFieldType(ByVal FieldType As ESRI.ArcGIS.Geodatabase.esriFieldType) As String
        '------------------------------------------------------------------------------------------------------
        '   clsXGGeoCodeDB.TranslateFieldType - Translates esriFieldType into a string for the listbox
        '------------------------------------------------------------------------------------------------------
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Select Case FieldType
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeBlob
                Return "Blob (Binary Large Object)"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDate
                Return "Date/Time"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
                Return "Double Precision Decimal"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry
                Return "ESRI Geometry"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGlobalID
                Return "ESRI Global Identifier"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGUID
                Return "GUID"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger
                Return "Long Integer (32-Bit)"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID
                Return "ESRI Object Identifier"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeRaster
                Return "ESRI Raster"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle
                Return "Single Precision Decimal"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger
                Return "Small Integer (16-Bit)"
            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
                Return "String"
            ' Unlisted field types, such as XML, get Nothing. FillLSVWithFields then shows an
            ' empty type cell and does not lock the field.
            Case Else
                Return Nothing
        End Select
        Exit Function
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_TranslateFieldType", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Maps a geometry type to a short label for the layer list.
    ''' </summary>
    Private Function TranslateLayerType(ByVal LayerType As ESRI.ArcGIS.Geometry.esriGeometryType) As String
        '------------------------------------------------------------------------------------------------------
        '   clsXGGeoCodeDB.TranslateLayerType - Translates esriGeometryType into a string for the listbox
        '------------------------------------------------------------------------------------------------------
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Select Case LayerType
            ' Line and Polyline share the label "Line". Multipoint and every other geometry fall
            ' to "Other".
            Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryLine
                Return "Line"
            Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint
                Return "Point"
            Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline
                Return "Line"
            Case ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon
                Return "Polygon"
            Case Else
                Return "Other"
        End Select
        Exit Function
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_TranslateLayerType", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Runs when a layer is committed in the combo box. It resets both match lists, shows the
    ''' layer's fields and then preloads matches from the template file.
    ''' </summary>
    Private Sub mvarCBOLayers_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarCBOLayers.SelectionChangeCommitted
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        Dim sTestValue As String
        Dim LI As ListViewItem
        Dim LI2 As ListViewItem
        Dim sIFields As String
        Dim theLayer As ESRI.ArcGIS.Carto.ILayer
        Dim oTools As New clsXGLyTools
        mvarMap = mvarHook.FocusMap
        mvarForm.Cursor = Cursors.WaitCursor
        ' Committing the layer recorded in mvarLastLayer again does nothing apart from restoring
        ' the cursor.
        If mvarCBOLayers.Text <> mvarLastLayer Then
            theLayer = oTools.GetILayerbyName(mvarMap, mvarCBOLayers.Text)
            ' Clearing both lists, not just the active tab's, keeps either tab from holding
            ' matches made against the previous layer's fields.
            RemoveAll(mvarLSVMatch)
            RemoveAll(mvarLSVMatch2)
            If mvarTabs.SelectedIndex = 0 Then
                mvarForm.lsvLayers.Items.Clear()
                oTools.FillLSVwithFields(theLayer, mvarForm.lsvLayers)
            Else
                mvarForm.lsvLayers.Items.Clear()
                oTools.FillLSVwithFields(theLayer, mvarForm.lsvLayers)
            End If
            ' The match, remove and constant buttons are usable only when the layer produced at
            ' least one field row.
            If mvarForm.lsvLayers.Items.Count > 0 Then
                mvarcmdMatch.Enabled = True
                mvarcmdMatchAll.Enabled = True
                mvarcmdRemove.Enabled = True
                mvarcmdRemoveAll.Enabled = True
                mvarcmdConstant.Enabled = True
            Else
                ' Button3 is also disabled here. The road branch below enables it again once the
                ' template file exists.
                mvarForm.Button3.Enabled = False
                mvarcmdMatch.Enabled = False
                mvarcmdMatchAll.Enabled = False
                mvarcmdRemove.Enabled = False
                mvarcmdRemoveAll.Enabled = False
                mvarcmdConstant.Enabled = False
            End If
        Else
            mvarLastLayer = mvarCBOLayers.Text
            mvarForm.Cursor = Cursors.Default
            Exit Sub
        End If
        mvarForm.Cursor = Cursors.Default
        mvarForm.Label3.Visible = False
        ' The text box holds a folder, and Tag gets the full template path. For example, "D:\Maps"
        ' becomes "D:\Maps\" and Tag becomes "D:\Maps\gstemplate.gst".
        mvartxtBoxTemplate.Tag = ""
        If mvartxtBoxTemplate.Text <> "" Then
            If Not mvartxtBoxTemplate.Text.EndsWith("\") Then mvartxtBoxTemplate.Text = mvartxtBoxTemplate.Text & "\"
            mvartxtBoxTemplate.Tag = mvartxtBoxTemplate.Text & "gstemplate.gst"
        End If
        ' When the folder text is empty, Tag stays "", File.Exists returns False and no template
        ' is loaded.
        If System.IO.File.Exists(CStr(mvartxtBoxTemplate.Tag)) Then
            If mvarTabs.SelectedIndex = 0 Then
                ' The section is named after the layer in upper case, so a layer "Stores" reads
                ' "[LOCATIONS_STORES]". Tab 1 reads "[ROADS_...]" the same way.
                sTestValue = ReadINI(CStr(mvartxtBoxTemplate.Tag), "[LOCATIONS_" & mvarCBOLayers.Text.ToUpper() & "]")
                If sTestValue <> "" Then
                    Dim sFields() As String
                    Dim sIndFields() As String
                    ' The value is a "|"-separated list of "target;source" pairs, all upper-cased
                    ' here, so constant text taken from the template also appears in upper case.
                    sFields = sTestValue.ToUpper.Split("|"c)
                    For Each LI In mvarForm.lsvLayers.Items
                        Dim strField As String
                        strField = LI.Text.ToUpper
                        For Each sIFields In sFields
                            ' This is a suffix test on the whole entry, which is how an entry
                            ' whose second part is this layer field's name is found.
                            If sIFields.EndsWith(";" & strField) Then
                                sIndFields = sIFields.Split(";"c)
                                If sIndFields(1) <> "" Then
                                    For Each LI2 In mvarForm.lsvMatch.Items
                                        If LI2.Text.ToUpper = sIndFields(0).ToUpper Then
                                            If LI2.SubItems.Count = 1 Then
                                                ' The first pass applies only pairs whose source
                                                ' names a field of this layer. For "NAME;ST_NAME",
                                                ' layer field ST_NAME fills the empty NAME row with
                                                ' ST_NAME and image 1, and a target row that already
                                                ' has a subitem is left alone.
                                                If sIndFields(1).StartsWith("CONSTANT") Or sIndFields(1).StartsWith("FN$") Then
                                                Else
                                                    LI2.SubItems.Add(sIndFields(1))
                                                    LI2.ImageIndex = 1
                                                End If
                                            End If
                                        End If
                                    Next LI2
                                End If
                            End If
                        Next
                    Next LI
                    ' The second pass applies constants ("CONSTANT...") and "FN$" entries whatever
                    ' fields the layer has, giving those rows image 5. Entries that do not split
                    ' into exactly two parts are ignored.
                    For Each sIFields In sFields
                        sIndFields = sIFields.Split(";"c)
                        If sIndFields.Length = 2 Then
                            If sIndFields(1).ToUpper.StartsWith("CONSTANT") Or sIndFields(1).ToUpper.StartsWith("FN$") Then
                                For Each LI2 In mvarForm.lsvMatch.Items
                                    If LI2.Text.ToUpper = sIndFields(0).ToUpper Then
                                        ' Unlike the first pass, this does not check whether the
                                        ' row already has a subitem before adding one.
                                        LI2.SubItems.Add(sIndFields(1))
                                        LI2.ImageIndex = 5
                                    End If
                                Next LI2
                            End If
                        End If
                    Next
                    CheckWriteability()
                End If
            Else
                mvarForm.Button3.Enabled = True
                ' Road layers follow the same two passes against lsvMatch2 and the
                ' "[ROADS_<LAYER>]" section.
                sTestValue = ReadINI(CStr(mvartxtBoxTemplate.Tag), "[ROADS_" & mvarCBOLayers.Text.ToUpper() & "]")
                If sTestValue <> "" Then
                    Dim sFields() As String
                    Dim sIndFields() As String
                    sFields = sTestValue.ToUpper.Split("|"c)
                    For Each LI In mvarForm.lsvLayers.Items
                        Dim strField As String
                        strField = LI.Text.ToUpper
                        For Each sIFields In sFields
                            If sIFields.EndsWith(";" & strField) Then
                                sIndFields = sIFields.Split(";"c)
                                If sIndFields(1) <> "" Then
                                    For Each LI2 In mvarForm.lsvMatch2.Items
                                        If LI2.Text.ToUpper = sIndFields(0).ToUpper Then
                                            If LI2.SubItems.Count = 1 Then
                                                If sIndFields(1).StartsWith("CONSTANT") Or sIndFields(1).StartsWith("FN$") Then
                                                Else
                                                    LI2.SubItems.Add(sIndFields(1))
                                                    LI2.ImageIndex = 1
                                                End If
                                            End If
                                        End If
                                    Next LI2
                                End If
                            End If
                        Next
                    Next LI
                    For Each sIFields In sFields
                        sIndFields = sIFields.Split(";"c)
                        If sIndFields.Length = 2 Then
                            If sIndFields(1).ToUpper.StartsWith("CONSTANT") Or sIndFields(1).ToUpper.StartsWith("FN$") Then
                                For Each LI2 In mvarForm.lsvMatch2.Items
                                    If LI2.Text.ToUpper = sIndFields(0).ToUpper Then
                                        LI2.SubItems.Add(sIndFields(1))
                                        LI2.ImageIndex = 5
                                    End If
                                Next LI2
                            End If
                        End If
                    Next
                    CheckWriteability()
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_mvarCBOLayers_SelectionChangeCommitted", 0)
            .SetLastError(.Number)
        End With
    End Sub
    ''' <summary>
    ''' Resets every row of argLSV to two empty subitems with no icon and sets default check marks,
    ''' then lists the fields of each top-level layer whose name matches the combo text in
    ''' lsvLayers.
    ''' </summary>
    Private Function FillLSVWithFields(ByVal argLSV As ListView) As Integer
        '------------------------------------------------------------------------------------------------------------------------------------------------
        '   clsXGGeoCodeDB.FillLSVWithFields - Extracts fields from selected layer and adds their names and translated types to the listview
        '   control.
        '------------------------------------------------------------------------------------------------------------------------------------------------
        If Not gvarErr.Design Then On Error GoTo ErrorHandler
        gvarErr.Clear()
        mvarMap = mvarHook.FocusMap
        mvarForm.SuspendLayout()
        mvarForm.cmdWrite.Enabled = False
        ' The match-list rows are reset below, and cmdWrite was disabled just above, so writing
        ' cannot start until the rows are matched again.
        mvarForm.lsvLayers.Items.Clear()
        Dim X1 As Integer
        Dim X2 As Integer
        For X1 = 0 To argLSV.Items.Count - 1
            Dim iItem As ListViewItem = argLSV.Items(X1)
            ' A row with only its main text gets two new subitems, so every row ends with columns
            ' 1 and 2 present and empty.
            If iItem.SubItems.Count = 1 Then
                Dim iSubItem As New ListViewItem.ListViewSubItem
                iSubItem.Text = ""
                iItem.SubItems.Add(iSubItem)
                iSubItem = New ListViewItem.ListViewSubItem
                iSubItem.Text = ""
                iItem.SubItems.Add(iSubItem)
            Else
                ' A row that has a column 1 but no column 2 gets the second column added before it
                ' is cleared.
                iItem.SubItems(1).Text = ""
                If iItem.SubItems.Count = 2 Then iItem.SubItems.Add("")
                iItem.SubItems(2).Text = ""
                iItem.ImageIndex = -1
                iItem.Text = iItem.Text
            End If
            ' On tab 0, the optAddress choice sets which of rows 1 and 2 is checked, and exactly
            ' one of them is. On tab 1, row 1 is always checked.
            If mvarTabs.SelectedIndex = 0 Then
                If X1 = 1 Then
                    If mvarForm.optAddress.Checked = True Then
                        ' mvarInternalCheck is held True only while Checked is changed from code
                        ' here, and is lowered straight after each change.
                        mvarInternalCheck = True
                        iItem.Checked = True
                        mvarInternalCheck = False
                    Else
                        mvarInternalCheck = True
                        iItem.Checked = False
                        mvarInternalCheck = False
                    End If
                Else
                    If X1 = 2 Then
                        If mvarForm.optAddress.Checked = True Then
                            mvarInternalCheck = True
                            iItem.Checked = False
                            mvarInternalCheck = False
                        Else
                            mvarInternalCheck = True
                            iItem.Checked = True
                            mvarInternalCheck = False
                        End If
                    End If
                End If
            Else
                ' Other rows keep whatever check state they already had.
                If X1 = 1 Then
                    mvarInternalCheck = True
                    iItem.Checked = True
                    mvarInternalCheck = False
                End If
            End If
        Next X1
        Dim FLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim iFClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim iField As ESRI.ArcGIS.Geodatabase.IField
        Dim iFields As ESRI.ArcGIS.Geodatabase.IFields
        For X1 = 0 To mvarMap.LayerCount - 1
            ' The name test ignores case. If several top-level layers share the name, the fields
            ' of each are appended in turn.
            If mvarMap.Layer(X1).Name.ToUpper = mvarCBOLayers.Text.ToUpper Then
                FLayer = CType(mvarMap.Layer(X1), ESRI.ArcGIS.Carto.IFeatureLayer)
                iFClass = FLayer.FeatureClass
                iFields = iFClass.Fields
                For X2 = 0 To iFields.FieldCount - 1
                    iField = iFields.Field(X2)
                    Dim LI As ListViewItem = New ListViewItem
                    LI.Text = iField.Name
                    Dim LISC As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                    Dim strFieldType As String
                    strFieldType = TranslateFieldType(iField.Type)
                    ' Fields of these five types are shaded, italicised and suffixed, so a listed
                    ' name such as "SHAPE (locked)" no longer equals the field's real name.
                    If strFieldType = "Blob (Binary Large Object)" Or strFieldType = "ESRI Geometry" Or _
                       strFieldType = "ESRI Global Identifier" Or strFieldType = "GUID" Or _
                       strFieldType = "ESRI Raster" Then
                        LISC.Text = strFieldType
                        LISC.BackColor = SystemColors.InactiveCaptionText
                        LI.BackColor = SystemColors.InactiveCaptionText
                        LI.Text = LI.Text & " (locked)"
                        Dim fc2 As New Font(LI.Font, FontStyle.Italic)
                        LI.Font = fc2
                    Else
                        LISC.Text = strFieldType
                    End If
                    LI.SubItems.Add(LISC)
                    mvarForm.lsvLayers.Items.Add(LI)
                Next X2
                mvarForm.lsvLayers.Refresh()
            Else
                'Do nothing
            End If
        Next X1

        ' Button states follow the same rule as in mvarCBOLayers_SelectionChangeCommitted: enabled
        ' only when at least one field row was listed.
        If mvarForm.lsvLayers.Items.Count > 0 Then
            mvarcmdMatch.Enabled = True
            mvarcmdMatchAll.Enabled = True
            mvarcmdRemove.Enabled = True
            mvarcmdRemoveAll.Enabled = True
            mvarcmdConstant.Enabled = True
        Else
            mvarcmdMatch.Enabled = False
            mvarcmdMatchAll.Enabled = False
            mvarcmdRemove.Enabled = False
            mvarcmdRemoveAll.Enabled = False
            mvarcmdConstant.Enabled = False
        End If

        mvarForm.ResumeLayout()
        Exit Function
ErrorHandler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_FillLSVWithFields", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Like the three handlers below, this sends tab 0 to mvarLSVMatch and any other tab to
    ''' mvarLSVMatch2. Errors are skipped by Resume Next, so a failure in Match is not reported.
    ''' </summary>
    Private Sub mvarcmdMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdMatch.Click
        On Error Resume Next
        If mvarTabs.SelectedIndex = 0 Then
            Match(mvarLSVMatch)
        Else
            Match(mvarLSVMatch2)
        End If
    End Sub
    ''' <summary>
    ''' Applies MatchAll to the active tab's match list, and errors raised during it are skipped.
    ''' </summary>
    Private Sub mvarcmdMatchAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdMatchAll.Click
        On Error Resume Next
        If mvarTabs.SelectedIndex = 0 Then
            MatchAll(mvarLSVMatch)
        Else
            MatchAll(mvarLSVMatch2)
        End If
    End Sub
    ''' <summary>
    ''' Applies Remove to the active tab's match list under the same tab rule.
    ''' </summary>
    Private Sub mvarcmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdRemove.Click
        On Error Resume Next
        If mvarTabs.SelectedIndex = 0 Then
            Remove(mvarLSVMatch)
        Else
            Remove(mvarLSVMatch2)
        End If
    End Sub
    ''' <summary>
    ''' Clears every row of the active tab's match list, the same call that a layer change makes for
    ''' both lists.
    ''' </summary>
    Private Sub mvarcmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdRemoveAll.Click
        On Error Resume Next
        If mvarTabs.SelectedIndex = 0 Then
            RemoveAll(mvarLSVMatch)
        Else
            RemoveAll(mvarLSVMatch2)
        End If
    End Sub

End Class
