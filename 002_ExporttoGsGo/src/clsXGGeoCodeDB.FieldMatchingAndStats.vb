' Drives the field-matching and database-statistics side of the geocode export dialog. Tab changes
' call SetTabDisplay, which shows the controls for the selected tab, reloads the layer combo with
' point, line or polygon layers, clears matches through RemoveAll and, on the fourth tab, fills
' the statistics tree through GenerateStats. Match, MatchAll, Remove and RemoveAll edit the match
' column and image of the target list items, and each ends by calling CheckWriteability.
' CheckWriteability enables the current tab's write button only when a required item is matched,
' the database text is usable and a layer is chosen. Code that changes a check mark must set
' mvarInternalCheck around the change, because both ItemCheck handlers otherwise undo every check
' change.
Partial Friend Class clsXGGeoCodeDB

#Region "Methods"

    ''' <summary>
    ''' Splits Tag on the pipe character and compares each piece with SearchString, ignoring case,
    ''' returning True if any piece matches. Example: Tag "ADDR|STREET" and SearchString "street"
    ''' compare "ADDR" inside the loop, leave "STREET" as the remainder, and match on the final
    ''' comparison. A Tag of Nothing returns False, and a Tag with no pipe is compared whole.
    ''' </summary>
    Private Function FindWordInTagString(ByVal Tag As String, ByVal SearchString As String) As Boolean

        ' Outside design mode, any runtime error jumps to ProcErr, which logs it under this
        ' method's tag and records it as the last error; the function then returns its type's
        ' default (False or 0). The same pattern opens every routine here.
        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        'initialize
        Dim strTemp As String
        Dim intSeparator As Integer
        Dim returnValue As Boolean = False

        If Tag Is Nothing Then Return False

        ' Seeds strTemp with the whole tag so that a tag without any pipe is still compared by the
        ' final check after the loop.
        strTemp = Tag

        'Cut each piece out of original string and compare
        While (Tag.IndexOf("|") <> -1)

            intSeparator = Tag.IndexOf("|")

            ' Keeps only the text before the first pipe, which is the current piece.
            strTemp = Tag.Remove(intSeparator, Tag.Length - intSeparator)

            If strTemp.ToUpper = SearchString.ToUpper Then
                returnValue = True
            End If

            ' Drops the piece and its pipe. Tag is a ByVal parameter, so shortening it does not
            ' change the caller's variable.
            strTemp = Tag.Remove(0, intSeparator + 1)
            Tag = strTemp

        End While

        'Do the last one
        If strTemp.ToUpper = SearchString.ToUpper Then
            returnValue = True
        End If

        If returnValue = True Then
            Return True
        Else
            Return False
        End If
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_FindWordInTagString", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Sets the image on argTarget to show whether the source field named by argSource.Text, in the
    ''' layer named in cboLayers, can feed the target: 1 for a match, 2 for no conversion, 3 for a
    ''' lossy one. Example: on the second tab the item at index 6 is DOUBLE, so a Single source
    ''' gives 1 and a String source gives 3.
    ''' </summary>
    Private Function CheckDataTypeMatch(ByVal argTarget As ListViewItem, ByVal argSource As ListViewItem) As Long

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim lngRow As Integer, lngField As Integer

        Dim pFClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim pField As ESRI.ArcGIS.Geodatabase.IField
        Dim pFields As ESRI.ArcGIS.Geodatabase.IFields
        Dim pFLayer As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pLayer As ESRI.ArcGIS.Carto.ILayer

        Dim strTargetType As String

        'First get the Target Type we want to compare with
        If mvarTabs.SelectedIndex = 0 Then
            If argTarget.Index = 0 Then
                strTargetType = "INTEGER"
            Else
                strTargetType = "STRING"
            End If
        Else
            Select Case argTarget.Index
                Case 0, 2, 3, 4, 5
                    strTargetType = "INTEGER"
                Case 6, 7
                    strTargetType = "DOUBLE"
                Case Else
                    strTargetType = "STRING"
            End Select
        End If

        'Find the Source Data Type via the Text
        'loop through layer names
        For lngRow = 0 To mvarMap.LayerCount - 1
            'find the layer/db selected by the user
            If mvarMap.Layer(lngRow).Name.ToUpper = mvarForm.cboLayers.Text.ToUpper Then
                ' Assumes the matching layer is a feature layer. If it is not, the assignment
                ' fails and control goes to ProcErr.
                pFLayer = mvarMap.Layer(lngRow)
                pFClass = pFLayer.FeatureClass
                pFields = pFClass.Fields
                'loop through the fields in the FC and compare types
                For lngField = 0 To pFields.FieldCount - 1
                    pField = pFields.Field(lngField)
                    'find out which field the user wants to match with
                    If pField.Name.ToUpper = argSource.Text.ToUpper Then
                        'then fill in lsv data type field 
                        Select Case pField.Type
                            ' Object IDs fit only an integer target.
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID
                                If strTargetType = "INTEGER" Then
                                    argTarget.ImageIndex = 1
                                Else
                                    argTarget.ImageIndex = 2
                                End If
                            ' Dates can only be written to a string target.
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDate
                                If strTargetType = "STRING" Then
                                    argTarget.ImageIndex = 1
                                Else
                                    argTarget.ImageIndex = 2
                                End If
                            ' Doubles match a double target exactly, and any other target is
                            ' marked lossy rather than blocked.
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeDouble
                                If strTargetType = "DOUBLE" Then
                                    argTarget.ImageIndex = 1
                                Else
                                    argTarget.ImageIndex = 3
                                End If
                            ' Integer and small-integer sources are always shown as matching,
                            ' whatever the target type.
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger
                                argTarget.ImageIndex = 1
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSingle
                                If strTargetType = "DOUBLE" Then
                                    argTarget.ImageIndex = 1
                                Else
                                    argTarget.ImageIndex = 3
                                End If
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeSmallInteger
                                argTarget.ImageIndex = 1
                            Case ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString
                                If strTargetType = "STRING" Then
                                    argTarget.ImageIndex = 1
                                Else
                                    argTarget.ImageIndex = 3
                                End If
                            ' Any other field type cannot be converted.
                            Case Else
                                argTarget.ImageIndex = 2
                        End Select
                    End If
                    ' Reads whatever image argTarget holds at this point, including one set before
                    ' this call if no field name matched. The third column must already exist when
                    ' the image is 2 or 3, or the error goes to ProcErr.
                    If argTarget.ImageIndex = 2 Then
                        argTarget.SubItems(2).Text = "Cannot convert source data type to that of target."
                    ElseIf argTarget.ImageIndex = 3 Then
                        argTarget.SubItems(2).Text = "Data types are different.  Some or all data may be lost."
                    End If
                Next
            End If
        Next
        pField = Nothing
        pFields = Nothing
        pFClass = Nothing
        pFLayer = Nothing
        pLayer = Nothing

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_CheckDataTypeMatch", 0)
            .SetLastError(.Number)
        End With
    End Function

    Private Sub mvartxtDB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvartxtDB.TextChanged
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Restores the current value on every check change. Only code that first sets
    ''' mvarInternalCheck to True can change a check mark.
    ''' </summary>
    Private Sub mvarLSVMatch_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles mvarLSVMatch.ItemCheck
        On Error Resume Next
        If mvarInternalCheck = False Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the address option onto the check mark of the first match item, then rechecks
    ''' writeability.
    ''' </summary>
    Private Sub mvarOptAddress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarOptAddress.CheckedChanged
        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()
        If mvarOptAddress.Checked = True Then
            ' The flag must be raised before the change and lowered after it, or the ItemCheck
            ' handler would revert the change.
            mvarInternalCheck = True
            mvarLSVMatch.Items(0).Checked = True
            mvarInternalCheck = False
        Else
            'UnCheck
            mvarInternalCheck = True
            mvarLSVMatch.Items(0).Checked = False
            mvarInternalCheck = False
        End If
        CheckWriteability()
        Exit Sub
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_mvarOptAddress_CheckedChanged", 0)
            .SetLastError(.Number)
        End With
    End Sub

    ''' <summary>
    ''' Sets the third match item's check from the address option's state: checked when that option
    ''' is off, unchecked when it is on. Then rechecks writeability.
    ''' </summary>
    Private Sub mvarOptLocation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarOptLocation.CheckedChanged
        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()
        If mvarOptAddress.Checked = False Then
            mvarInternalCheck = True
            mvarLSVMatch.Items(2).Checked = True
            mvarInternalCheck = False
        Else
            'UnCheck
            mvarInternalCheck = True
            mvarLSVMatch.Items(2).Checked = False
            mvarInternalCheck = False
        End If
        CheckWriteability()
        Exit Sub
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_mvarOptLocation_CheckedChanged", 0)
            .SetLastError(.Number)
        End With
    End Sub

    ''' <summary>
    ''' Decides whether the current tab's write button may be enabled. blnTest True means blocked:
    ''' it starts True and becomes False only when a required item shows an image. Any empty
    ''' database text, missing database file or empty layer choice then sets it back to True.
    ''' Example: on the first tab with FULLADDRESS at image 1, a database file that exists and a
    ''' layer chosen, blnTest ends False and cmdWrite is enabled.
    ''' </summary>
    Private Function CheckWriteability() As Long

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim lsv As ListViewItem
        Dim strTest As String
        Dim blnTest As Boolean

        blnTest = True

        'Go through and check that all the required Fields  have a Layer Match
        If mvarTabs.SelectedIndex = 0 Then
            'Then Address geocoding
            For Each lsv In mvarLSVMatch.Items
                strTest = UCase(lsv.Text)
                ' Either FULLADDRESS or PLACENAME having any image (0 or above) is enough to clear
                ' the block.
                If strTest = "FULLADDRESS" OrElse strTest = "PLACENAME" Then
                    'the field should have a layer name in it
                    If lsv.ImageIndex > -1 Then
                        blnTest = False
                    End If
                End If
            Next
        ElseIf mvarTabs.SelectedIndex = 1 Then
            For Each lsv In mvarLSVMatch2.Items
                strTest = UCase(lsv.Text)
                If strTest = "FULLNAME" Then
                    'the field should have a layer name in it
                    If lsv.ImageIndex > -1 Then
                        blnTest = False
                    End If
                End If
            Next
        ElseIf mvarTabs.SelectedIndex = 2 Then
            ' The third tab needs no field match, so only the database and layer checks below
            ' apply.
            blnTest = False
        End If
        If mvartxtDB.Text = "" Then
            blnTest = True
        ElseIf Not mvartxtDB.Text.ToUpper.StartsWith("DSN=") Then
            Dim pFInfo As System.IO.FileInfo
            pFInfo = New System.IO.FileInfo(mvartxtDB.Text)
            If Not pFInfo.Exists Then
                blnTest = True
            End If
        End If

        If mvarCBOLayers.Text = "" Then
            blnTest = True
        End If

        'Then find out if can enable or not
        If mvarTabs.SelectedIndex = 0 Then
            ' When blocked, the tab's own button and cmdWrite3 are disabled. When allowed, only
            ' the tab's own button is enabled.
            If blnTest Then
                mvarForm.cmdWrite.Enabled = False
                mvarForm.cmdWrite3.Enabled = False
            Else
                mvarForm.cmdWrite.Enabled = True
            End If
        ElseIf mvarTabs.SelectedIndex = 1 Then
            If blnTest Then
                mvarForm.cmdWrite2.Enabled = False
                mvarForm.cmdWrite3.Enabled = False
            Else
                mvarForm.cmdWrite2.Enabled = True
            End If
        ElseIf mvarTabs.SelectedIndex = 2 Then
            If blnTest Then
                mvarForm.cmdWrite2.Enabled = False
                mvarForm.cmdWrite.Enabled = False
                mvarForm.cmdWrite3.Enabled = False
            Else
                mvarForm.cmdWrite3.Enabled = True
            End If
        End If

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_CheckWriteability", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Rebuilds the dialog for the selected tab. Every tab first gets the shared defaults. Each
    ''' branch then sets button visibility, moves pnlTabs onto its tab page, shows the right match
    ''' list and refills cboLayers. Layout is suspended across these changes and resumed before
    ''' CheckWriteability runs.
    ''' </summary>
    Private Function SetTabDisplay() As Long

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim pLayTool As clsXGLyTools = New clsXGLyTools

        'Dynamically change the Display
        mvarMap = mvarHook.FocusMap

        ' Refreshes the map from the hook on each call, so the layer lists follow the map
        ' currently in focus.
        mvarForm.SuspendLayout()
        'Turn off the updating of the layers
        mvarForm.pnlTabs.SuspendLayout()

        'Set it to invisible - will be visible for the other tabs
        mvarForm.Label3.Visible = False
        ' These defaults are shared by all tabs, and the third tab hides or disables some of them
        ' again below.
        mvarForm.Panel5.Visible = True
        mvarForm.lsvLayers.Visible = True
        mvarForm.txtBoxTemplate.Enabled = True
        mvarForm.Button2.Enabled = True
        mvarForm.GroupBox1.Visible = False
        mvarForm.txtBoxTemplate.Visible = True
        mvarForm.Button2.Visible = True

        If mvarTabs.SelectedIndex = 0 Then
            ' Write buttons start disabled on every tab, and CheckWriteability at the end enables
            ' the right one.
            mvarForm.pnlTabs.Enabled = True
            'Adjust the write buttons
            mvarcmdWrite.Enabled = False
            mvarcmdWrite.Visible = True

            mvarcmdWrite2.Enabled = False
            mvarcmdWrite2.Visible = False

            mvarForm.cmdWrite3.Enabled = False
            mvarForm.cmdWrite3.Visible = False

            'Put Button on Tab
            mvarForm.pnlTabs.Parent = mvarForm.TabPage1

            'Set Visibility of LSVs
            mvarLSVMatch.Visible = True
            ' pnlTabs is reparented to the selected tab page, so one set of controls serves every
            ' tab.
            mvarLSVMatch2.Visible = False

            'Clear Out all LSVs
            mvarLSVLayers.Items.Clear()
            'Set Up the LSVs
            Call RemoveAll(mvarLSVMatch)
            'Hide the options
            mvarOptLocation.Visible = False
            ' Clears all matches on the address list. RemoveAll also calls CheckWriteability,
            ' before the layer combo is refilled.
            mvarOptAddress.Visible = False

            'fill in the cboLayers
            mvarForm.cboLayers.Items.Clear()
            'Change Display
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint)
            ' The address tab offers point, polygon and polyline layers, in that order.
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon)
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)

        ElseIf mvarTabs.SelectedIndex = 1 Then

            ' On the second and third tabs the panel is usable only when gvarGeoSearch is True.
            mvarForm.pnlTabs.Enabled = gvarGeoSearch
            'Adjust Write Buttons
            mvarcmdWrite2.Visible = True
            mvarcmdWrite2.Enabled = False

            mvarcmdWrite.Visible = False
            mvarcmdWrite.Enabled = False

            mvarForm.cmdWrite3.Enabled = False
            mvarForm.cmdWrite3.Visible = False
            'Put Button on Tab
            mvarForm.pnlTabs.Parent = mvarForm.TabPage2

            'Set Visibility of LSVs
            mvarLSVMatch.Visible = False
            mvarLSVMatch2.Visible = True

            'Set the correct items to be checked.
            mvarInternalCheck = True
            ' Items 1 and 2 of the second list are checked by code, guarded by the flag so the
            ' ItemCheck handler keeps the change. RemoveAll afterwards clears their matches and
            ' images but leaves the check marks.
            mvarLSVMatch2.Items(1).Checked = True
            mvarLSVMatch2.Items(2).Checked = True
            mvarInternalCheck = False

            'Then Set up LSV Columns
            Call RemoveAll(mvarLSVMatch2)
            'Fill in CBO for this screen.
            mvarForm.cboLayers.Items.Clear()
            ' The second tab offers polyline layers only.
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)

            'Disable all other widgets
            mvarOptLocation.Visible = False
            mvarOptAddress.Visible = False

            'Clear out lsvLayers
            mvarLSVLayers.Items.Clear()

        ElseIf mvarTabs.SelectedIndex = 2 Then

            mvarForm.pnlTabs.Enabled = gvarGeoSearch
            'Adjust Write Buttons
            mvarcmdWrite2.Visible = False
            mvarcmdWrite2.Enabled = False

            mvarcmdWrite.Visible = False
            mvarcmdWrite.Enabled = False

            mvarForm.cmdWrite3.Enabled = False
            mvarForm.cmdWrite3.Visible = True
            ' The third tab reuses the second list's check setup. It hides both match lists and
            ' the layer field list, and shows GroupBox1 in place of the template controls.
            mvarForm.GroupBox1.Visible = True
            'Put Button on Tab
            mvarForm.pnlTabs.Parent = mvarForm.TabPage4

            'Set Visibility of LSVs
            mvarLSVMatch.Visible = False
            mvarLSVMatch2.Visible = False

            'Set the correct items to be checked.
            mvarInternalCheck = True
            mvarLSVMatch2.Items(1).Checked = True
            mvarLSVMatch2.Items(2).Checked = True
            mvarInternalCheck = False

            'Then Set up LSV Columns
            mvarForm.Panel5.Visible = False
            mvarForm.lsvLayers.Visible = False
            Call RemoveAll(mvarLSVMatch2)
            'Fill in CBO for this screen.
            mvarForm.cboLayers.Items.Clear()
            ' The third tab offers polyline, polygon and point layers, in that order.
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolygon)
            Call pLayTool.FillCBOwithLayers(mvarMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint)

            'Disable all other widgets
            mvarOptLocation.Visible = False
            mvarOptAddress.Visible = False
            mvarForm.txtBoxTemplate.Enabled = False
            mvarForm.Button2.Enabled = False

            mvarForm.txtBoxTemplate.Visible = False
            mvarForm.Button2.Visible = False

            'Clear out lsvLayers
            mvarLSVLayers.Items.Clear()
        ElseIf mvarTabs.SelectedIndex = 3 Then
            mvarForm.pnlTabs.Enabled = True

            mvarForm.TreeView1.ExpandAll()
            ' The statistics tab fills the tree from the database text in mvartxtDB. If that text
            ' is empty, GenerateStats exits at once and the tree keeps its earlier content.
            Call GenerateStats(mvartxtDB.Text)
        End If

        'Turn on the updating of the layers
        mvarForm.pnlTabs.ResumeLayout()
        mvarForm.ResumeLayout()

        'Misc Display
        Call CheckWriteability()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_SetTabDisplay", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Opens the Access database at DataBase and writes figures into existing TreeView1 nodes: root
    ''' 0 gets the version, root 1 the road totals and sessions, root 2 the address totals and
    ''' sessions. Those roots and their first two children must already exist. Each block is skipped
    ''' when GetRecordset returns Nothing.
    ''' </summary>
    Private Function GenerateStats(ByVal DataBase As String) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim pGsC As dotNetDataConnection5.clsGsConn5 = New dotNetDataConnection5.clsGsConn5
        Dim strRSQL As String
        Dim prs As ADODB.Recordset
        Dim prs2 As ADODB.Recordset
        Dim lngCnt As Integer

        Dim tNodePar As TreeNode
        Dim tNode1 As TreeNode
        Dim tNode2 As TreeNode
        Dim tNode3 As TreeNode

        'Query the Database for Stats and Fill in Treeview
        If DataBase = "" Then
            Exit Function
        End If

        ' The password is set on the connection object before ConnectADO_Access is called.
        pGsC.Password = "<database-password>"
        pGsC.ConnectADO_Access(DataBase)

        'Get the Version Number first
        prs = pGsC.GetRecordset("SETTINGS")
        ' Scans the SETTINGS rows for the VERSION option. Its value fills the first child of root
        ' 0 and decides mvarHasSessions: 1.2 or higher sets it True, and for example 1.1 sets it
        ' False.
        If Not prs Is Nothing Then
            While Not prs.EOF
                If UCase(prs.Fields("OPTION").Value) = "VERSION" Then
                    'Get 1st param node
                    tNodePar = Me.mvarForm.TreeView1.Nodes(0)
                    tNode1 = tNodePar.Nodes(0)
                    tNode1.Text = "Version: " & prs.Fields("VALUE").Value.ToString

                    If CDbl(prs.Fields("VALUE").Value) >= 1.2 Then
                        mvarHasSessions = True
                    Else
                        mvarHasSessions = False
                    End If
                End If
                prs.MoveNext()
            End While
        End If

        'Get the Road Total Count
        prs = Nothing
        strRSQL = "SELECT COUNT(FID) AS Count FROM RoadsLayer"
        prs = pGsC.GetRecordset(strRSQL)
        ' In the road branch, child 0 holds the total feature count and child 1 the sessions.
        tNodePar = Me.mvarForm.TreeView1.Nodes(1)

        If Not prs Is Nothing Then
            While Not prs.EOF
                'get next node
                tNode1 = tNodePar.Nodes(0)
                tNode1.Text = "Feature Count: " & prs.Fields("Count").Value.ToString

                prs.MoveNext()
            End While
        End If

        'Now check over the Sessions
        strRSQL = "SELECT * FROM RoadsSessions"
        prs = pGsC.GetRecordset(strRSQL)

        If Not prs Is Nothing Then
            ' Existing session nodes are removed first, so repeated calls do not duplicate them.
            tNode1 = tNodePar.Nodes(1)
            tNode1.Nodes.Clear()
            While Not prs.EOF
                ' lngCnt starts at zero as a new local, so here it counts road sessions.
                lngCnt = lngCnt + 1

                'Create the New Session Node
                tNode2 = New TreeNode
                tNode2.Text = "Session ID: " & prs.Fields("ID").Value
                ' The tag is ROADS plus the session ID, and address sessions use PNTS plus the ID,
                ' so the tags tell the two kinds apart.
                tNode2.Tag = "ROADS" & prs.Fields("ID").Value
                tNode1.Nodes.Add(tNode2)

                tNode3 = New TreeNode
                tNode3.Text = "Session Date: " & prs.Fields("Date").Value.ToString
                tNode2.Nodes.Add(tNode3)

                'get the total counts for each of the sessions
                strRSQL = "SELECT COUNT(FID) as Count FROM RoadsLayer WHERE SessionID = " & prs.Fields("ID").Value
                prs2 = pGsC.GetRecordset(strRSQL)
                If Not prs2 Is Nothing Then
                    While Not prs2.EOF

                        tNode3 = New TreeNode
                        tNode3.Text = "Feature Count: " & prs2.Fields("Count").Value.ToString
                        tNode2.Nodes.Add(tNode3)

                        prs2.MoveNext()
                    End While
                End If

                'get the unique count for each of the sessions
                strRSQL = "SELECT Count(ID) as Count FROM qryDistinctRoads WHERE SessionID = " & prs.Fields("ID").Value
                prs2 = pGsC.GetRecordset(strRSQL)
                If Not prs2 Is Nothing Then
                    While Not prs2.EOF

                        tNode3 = New TreeNode
                        tNode3.Text = "No. of Unique Road Names: " & prs2.Fields("Count").Value
                        tNode2.Nodes.Add(tNode3)

                        prs2.MoveNext()
                    End While
                End If

                'get the intersections total count for each of the sessions
                strRSQL = "SELECT Count(ID) as Count FROM Inter WHERE SessionID = " & prs.Fields("ID").Value
                prs2 = pGsC.GetRecordset(strRSQL)
                If Not prs2 Is Nothing Then
                    While Not prs2.EOF

                        tNode3 = New TreeNode
                        tNode3.Text = "No. of Intersections: " & prs2.Fields("Count").Value.ToString
                        tNode2.Nodes.Add(tNode3)

                        prs2.MoveNext()
                    End While
                End If

                ' Advances to the next session. The Sessions label is set only after this loop
                ' ends; for example, three rows give "Sessions: 3".
                prs.MoveNext()
            End While

            'Assign the count
            tNode1.Text = "Sessions: " & lngCnt.ToString
        End If

        'Get the Address Total Count
        prs = Nothing
        strRSQL = "SELECT COUNT(ID) AS Count FROM AddressLayer"
        prs = pGsC.GetRecordset(strRSQL)
        ' In the address branch, child 0 holds the total feature count and child 1 the sessions.
        tNodePar = Me.mvarForm.TreeView1.Nodes(2)

        If Not prs Is Nothing Then
            While Not prs.EOF
                'get next node
                tNode1 = tNodePar.Nodes(0)
                tNode1.Text = "Feature Count: " & prs.Fields("Count").Value.ToString

                prs.MoveNext()
            End While
        End If

        'Now check over the Sessions
        strRSQL = "SELECT * FROM AddressSessions"
        prs = pGsC.GetRecordset(strRSQL)

        ' The counter is reset because it still holds the road session count.
        lngCnt = 0
        If Not prs Is Nothing Then
            tNode1 = tNodePar.Nodes(1)
            tNode1.Nodes.Clear()
            While Not prs.EOF
                lngCnt = lngCnt + 1

                'Create the New Session Node
                tNode2 = New TreeNode
                tNode2.Text = "Session ID: " & prs.Fields("ID").Value
                tNode2.Tag = "PNTS" & prs.Fields("ID").Value.ToString
                tNode1.Nodes.Add(tNode2)

                tNode3 = New TreeNode
                ' Address sessions also show the name of the layer they came from.
                tNode3.Text = "Layer: " & prs.Fields("LayerName").Value
                tNode2.Nodes.Add(tNode3)

                tNode3 = New TreeNode
                tNode3.Text = "Session Date: " & prs.Fields("Date").Value.ToString
                tNode2.Nodes.Add(tNode3)

                'get the total counts for each of the sessions
                strRSQL = "SELECT COUNT(ID) as Count FROM AddressLayer WHERE SessionID = " & prs.Fields("ID").Value
                prs2 = pGsC.GetRecordset(strRSQL)
                If Not prs2 Is Nothing Then
                    While Not prs2.EOF

                        tNode3 = New TreeNode
                        tNode3.Text = "Feature Count: " & prs2.Fields("Count").Value.ToString
                        tNode2.Nodes.Add(tNode3)

                        prs2.MoveNext()
                    End While
                End If

                prs.MoveNext()
            End While

            'Assign the count
            tNode1.Text = "Sessions: " & lngCnt.ToString
        End If

        ' Expands the tree so every filled node is visible.
        Me.mvarForm.TreeView1.ExpandAll()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_GenerateStats", 0)
            .SetLastError(.Number)
        End With
    End Function

    Private Sub mvarLSVMatch2_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles mvarLSVMatch2.ItemCheck
        ' Same guard as the first list: only check changes made while mvarInternalCheck is True
        ' are kept.
        If mvarInternalCheck = False Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub mvarTabs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mvarTabs.MouseDown
        ' Any mouse press on the tab strip rebuilds the display for the selected tab.
        Call SetTabDisplay()
    End Sub
    ''' <summary>
    ''' Auto-matches each target item whose match column (subitem 1) is empty against the layer
    ''' field list. A field matches by equal name, ignoring case, or by appearing among the
    ''' pipe-separated names in the item's Tag. The inner loop does not stop at a match, so when
    ''' several layer fields qualify the last one wins. Items that are already matched are left
    ''' alone.
    ''' </summary>
    Private Function MatchAll(ByVal argLSV As ListView) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim i As Integer, j As Integer
        Dim pLsviLayers As ListViewItem
        Dim pLsvi As ListViewItem
        Dim pSubItemMatch As ListViewItem.ListViewSubItem
        For i = 0 To argLSV.Items.Count - 1
            'get next field name
            pLsvi = argLSV.Items(i)

            ' Creates the match column when the item has only its text, so it can be filled below.
            If pLsvi.SubItems.Count > 1 Then
                pSubItemMatch = pLsvi.SubItems(1)
            Else
                pSubItemMatch = pLsvi.SubItems.Add("")
            End If

            'If there is no data in the Data column then try and match it.
            If pSubItemMatch.Text = "" Then
                'go through the Layer values and find a match
                For j = 0 To mvarLSVLayers.Items.Count - 1
                    'get next field name
                    pLsviLayers = mvarLSVLayers.Items(j)
                    'Search for a match
                    If pLsviLayers.Text.ToUpper = pLsvi.Text.ToUpper Then
                        'Fill in the match
                        pSubItemMatch.Text = pLsviLayers.Text
                        pLsvi.Text = pLsvi.Text
                        ' Image 1 marks the item as matched, which CheckWriteability counts for
                        ' the required fields.
                        pLsvi.ImageIndex = 1
                    ElseIf FindWordInTagString(pLsvi.Tag, pLsviLayers.Text) Then
                        'Fill in the match
                        pSubItemMatch.Text = pLsviLayers.Text
                        pLsvi.Text = pLsvi.Text
                        pLsvi.ImageIndex = 1
                    End If
                Next
            End If
        Next

        'Refresh LSV
        argLSV.Refresh()
        ' Rechecks writeability, since new match images may now clear the block.
        Call CheckWriteability()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_MatchAll", 0)
            .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Links the first selected target item with the first selected layer field. The field name
    ''' goes into the match column, which is created if missing, and the image becomes 1. Does
    ''' nothing unless both lists have a selection.
    ''' </summary>
    Private Function Match(ByVal argLSV As ListView) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim lsviLayers As ListViewItem
        Dim lsviSub As ListViewItem

        If argLSV.SelectedItems.Count = 0 Then
            Exit Function
        End If

        If mvarLSVLayers.SelectedItems.Count = 0 Then
            Exit Function
        End If
        lsviLayers = mvarLSVLayers.SelectedItems(0)
        lsviSub = argLSV.SelectedItems(0)

        'fill in add data from layers
        If lsviSub.SubItems.Count > 1 Then
            lsviSub.SubItems.Item(1).Text = lsviLayers.Text
        Else
            lsviSub.SubItems.Add((lsviLayers.Text))
        End If
        lsviSub.ImageIndex = 1
        'Refresh LSV
        argLSV.Refresh()

        'Check Writeabilty
        Call CheckWriteability()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_Match", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Clears the match from the first selected target item and rechecks writeability. Does nothing
    ''' when no item is selected.
    ''' </summary>
    Private Function Remove(ByVal argLSV As ListView) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim lsviSub As ListViewItem
        Dim strText As String

        If argLSV.SelectedItems.Count = 0 Then Exit Function

        lsviSub = argLSV.SelectedItems(0)
        strText = lsviSub.Text
        ' Clearing SubItems also empties the item's text, which is held in the first subitem, so
        ' the text is saved before and restored after.
        lsviSub.SubItems.Clear()
        ' Image -1 marks the item as unmatched, which CheckWriteability treats as not matched.
        lsviSub.ImageIndex = -1
        lsviSub.Text = strText

        'Refresh LSV
        argLSV.Refresh()

        'Then check again
        Call CheckWriteability()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_Remove", 0)
            .SetLastError(.Number)
        End With
    End Function

    ''' <summary>
    ''' Clears every item the same way, dropping all matches and images while keeping each item's
    ''' text and check state, then rechecks writeability.
    ''' </summary>
    Private Function RemoveAll(ByVal argLSV As ListView) As Integer

        If Not gvarErr.Design Then
            On Error GoTo ProcErr
        End If
        gvarErr.Clear()

        Dim i As Integer
        Dim lsvi As ListViewItem
        Dim strText As String
        'Then remove all associations from table
        For i = 0 To argLSV.Items.Count - 1
            'get next field name
            lsvi = argLSV.Items(i)
            strText = lsvi.Text
            lsvi.SubItems.Clear()
            lsvi.ImageIndex = -1
            lsvi.Text = strText
        Next

        'Refresh LSV
        argLSV.Refresh()

        'Then check again
        Call CheckWriteability()

        Exit Function
ProcErr:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_RemoveAll", 0)
            .SetLastError(.Number)
        End With
    End Function

#End Region

End Class
