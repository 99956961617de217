' Writes a chosen map layer into a GeoSearch database as rows tagged with a session, and keeps the
' database's settings and the export template in step with it. The two write handlers each open
' the database through clsGsConn5, add a session row and take its ID, and call
' InitializeStandardizer so myGC holds the prefix and suffix lists. They then write the layer's
' rows under that ID and call UpdateNewTemplate to record the field matching shown in the form's
' list views into m_Template. The projection helpers read or write the settings table, either
' through ADO or directly in a SQLite file, and mirror the focus map's spatial reference name, a
' version value and the licensed flag.
Imports dotNetDataConnection5
Partial Friend Class clsXGGeoCodeDB

    ''' <summary>
    ''' Rebuilds the template section for argLayerName from the active tab's match list and merges
    ''' it into m_Template. The first tab gives a LOCATIONS_ section from lsvMatch; any other tab
    ''' gives a ROADS_ section from lsvMatch2. Each list item becomes FIELD;MATCH followed by a bar,
    ''' so FULLADD matched to ADDR and UNIT with no match give FULLADD;ADDR|UNIT;|. On Error Resume
    ''' Next skips failing statements, so a missing list or file leaves a partial result.
    ''' </summary>
    Private Sub UpdateNewTemplate(ByVal argLayerName As String)

        Dim itm As ListViewItem, strTemp As String = ""
        Dim TempTemplate As String = "", SectionKey As String = "", AddressFieldName As String = ""
        Dim MyLsv As ListView = Nothing

        On Error Resume Next

        m_NewTemplate = ""
        If mvarForm.TabControl1.SelectedIndex = 0 Then
            m_NewTemplate = "[LOCATIONS_" & argLayerName.ToUpper & "]" & vbCrLf
            SectionKey = "[LOCATIONS_" & argLayerName.ToUpper & "]"
            ' TempTemplate holds the section's current text as read from the template file named
            ' in mvartxtBoxTemplate.Tag; empty means the section is not there yet.
            TempTemplate = ReadINI(CType(mvartxtBoxTemplate.Tag, String), SectionKey)
            MyLsv = mvarForm.lsvMatch
        Else
            m_NewTemplate = "[ROADS_" & argLayerName.ToUpper & "]" & vbCrLf
            SectionKey = "[ROADS_" & argLayerName.ToUpper & "]"
            TempTemplate = ReadINI(CType(mvartxtBoxTemplate.Tag, String), SectionKey)
            MyLsv = mvarForm.lsvMatch2

        End If

        For Each itm In MyLsv.Items
            ' An item with no second subitem has no match, so only its text and the separator are
            ' written.
            If itm.SubItems.Count = 1 Then
                strTemp = itm.Text.ToUpper & ";"
            ElseIf itm.ImageIndex = 5 Then
                strTemp = itm.Text.ToUpper & ";" & itm.SubItems(1).Text.ToUpper

            Else
                strTemp = itm.Text.ToUpper & ";" & itm.SubItems(1).Text.ToUpper

            End If
            m_NewTemplate += strTemp & "|"
        Next

        ' The template file is read once; later calls reuse and extend the copy already in
        ' m_Template.
        If m_Template = "" Then
            If System.IO.File.Exists(mvartxtBoxTemplate.Tag) = True Then
                m_Template = ReadTextFile(CType(mvartxtBoxTemplate.Tag, String))
            End If
        End If

        If m_Template <> "" Then
            If TempTemplate = "" Then
                'we need to just write a new section of it with the current info.
                m_Template += vbCrLf & m_NewTemplate
            Else
                ' The whole template is uppercased, and the old header, line break and body are
                ' replaced by the new section; both sides are uppercased so case differences in
                ' the file do not stop the match.
                m_Template = m_Template.ToUpper.Replace(SectionKey.ToUpper & vbCrLf & TempTemplate.ToUpper, m_NewTemplate)
            End If
        Else
            ' With no file and no earlier template, the new section alone becomes the template.
            m_Template = m_NewTemplate
        End If

    End Sub

    ''' <summary>
    ''' Writes roads and intersections for the chosen layer under a new RoadsSessions row. After the
    ''' overwrite or append choice, a session row is added, the options dialog picks which builds
    ''' run, each build is timed, and the template is updated last. With On Error Resume Next, any
    ''' failing statement is skipped and the run goes on.
    ''' </summary>
    Private Sub mvarcmdWrite2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdWrite2.Click
        On Error Resume Next
        Dim myGSConn As New dotNetDataConnection5.clsGsConn5
        Dim myRS As ADODB.Recordset, strSQL As String
        Dim result As DialogResult, dtmNow As DateTime, strMsg As String, SessionID As Integer
        Dim blnIsSQLite As Boolean = False
        strMsg = "Process complete." & vbCrLf & vbCrLf
        myGSConn.Password = "<db-password>"
        Dim TrueOrFalse As Boolean = myGSConn.ConnectADO_Access(mvartxtDB.Text)
        If TrueOrFalse = True Then
            myRS = myGSConn.GetRecordset("select * from pnts")
            ' blnIsSQLite is True only when the pnts table has a Sessionid column; it decides
            ' whether Pnts rows are removed with a session below.
            blnIsSQLite = myGSConn.FieldExists(myRS, "Sessionid")
            ' Single quotes in the layer name are doubled so the name stays one SQL string
            ' literal.
            strSQL = "SELECT * FROM RoadsSessions WHERE LayerName = '" & UCase(mvarCBOLayers.Text).Replace("'", "''") & "'"
            myRS = myGSConn.GetRecordset(strSQL)
            If Not myRS Is Nothing Then
                If Not myRS.EOF Then
                    ' Yes deletes every existing session of this layer with its child rows, No
                    ' keeps them so the new session is appended, and Cancel closes the connection
                    ' and leaves without writing.
                    result = MessageBox.Show("At least 1 session exists for layer: " & UCase(mvarCBOLayers.Text) _
                                                & vbCrLf & "Do you want to overwrite (answering 'NO' will append).", "Session Exists", _
                                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    If result = Windows.Forms.DialogResult.Yes Then
                        mvarcmdWrite2.Enabled = False
                        mvarForm.Label3.Visible = False
                        ''there were records found, assume they want to overwrite.
                        Do While Not myRS.EOF
                            'Delete from children tables
                            strSQL = "DELETE * FROM RoadsLayer WHERE SessionID = " & myRS.Fields("ID").Value
                            myGSConn.RunQuery(strSQL)
                            strSQL = "DELETE * FROM Inter WHERE SessionID = " & myRS.Fields("ID").Value
                            myGSConn.RunQuery(strSQL)
                            If blnIsSQLite = True Then
                                strSQL = "DELETE * FROM Pnts WHERE SessionID = " & myRS.Fields("ID").Value
                                myGSConn.RunQuery(strSQL)
                            End If
                            ' Child rows go first, keyed by the session's ID, and the session row
                            ' itself is deleted last while the recordset still points at it.
                            myRS.Delete()
                            myRS.Update()
                            myRS.MoveNext()
                        Loop
                    ElseIf result = Windows.Forms.DialogResult.No Then
                        mvarcmdWrite2.Enabled = False
                        mvarForm.Label3.Visible = False
                    ElseIf result = Windows.Forms.DialogResult.Cancel Then
                        Me.mvarForm.Label3.Visible = False
                        myGSConn.CloseConnection()
                        Exit Sub
                    End If
                End If
            End If
            ' The whole RoadsSessions table is opened so a row can be added; Date and Time both
            ' get the same moment.
            myRS = myGSConn.GetRecordset("RoadsSessions")
            dtmNow = Now()
            myRS.AddNew()
            myRS.Fields("Date").Value = dtmNow
            myRS.Fields("Time").Value = dtmNow
            myRS.Fields("LayerName").Value = UCase(Me.mvarForm.cboLayers.Text)
            myRS.Update()
            ' MoveLast reaches the just-added row so its ID, assigned by the database, becomes
            ' SessionID for every row the builds write.
            myRS.MoveLast()
            SessionID = myRS.Fields("ID").Value
            mvarcmdWrite2.Enabled = False
            Me.mvarForm.Label3.Visible = False
            Call InitializeStandardizer() 'let's create this here as we really only need one of these...

            ' Exit stays disabled while the builds run, since Application.DoEvents below lets the
            ' form handle clicks.
            Me.mvarForm.cmdExit.Enabled = False
            Dim myGDialog As New frmPickOption
            myGDialog.ShowDialog()
            ' Roads are built only when the first checkbox is ticked. Its settings are handed over
            ' through txtBoxTol: Tag holds CheckBox3 as a Boolean and Text holds the tolerance.
            ' The tolerance falls back to 100 when it is blank, non-numeric or not positive; for
            ' example, Val of "abc" is 0, so 100 is used.
            If myGDialog.CheckBox1.Checked = True Then

                If myGDialog.CheckBox3.Checked = True Then

                    mvarForm.txtBoxTol.Tag = True  'the checkbox is now checked if this is true.

                Else

                    mvarForm.txtBoxTol.Tag = False

                End If

                mvarForm.txtBoxTol.Text = myGDialog.TextBox2.Text
                If Val(mvarForm.txtBoxTol.Text) <= 0 Then
                    mvarForm.txtBoxTol.Text = 100
                End If

                mvarForm.Label3.Text = "Processing Roads..."
                mvarForm.Label3.Visible = True
                Application.DoEvents()

                m_StopWatch = Nothing
                m_StopWatch = New Stopwatch
                m_StopWatch.Start()

                Call BuildRoadsTable(SessionID)

                m_StopWatch.Stop()
                ' Elapsed milliseconds over 1000 gives seconds, so 2500 ms shows as 2.5.
                strMsg += "Roads Time = " & m_StopWatch.ElapsedMilliseconds / 1000 & vbCrLf
                strMsg += "Roads Cnt  = " & m_RoadsCnt.ToString & vbCrLf & vbCrLf
            End If

            ' Intersections reuse txtBoxTol: Text takes TextBox1 with a fallback of 1, and Tag now
            ' holds the ComboBox1 text instead of a Boolean.
            If myGDialog.CheckBox2.Checked = True Then

                mvarForm.txtBoxTol.Text = myGDialog.TextBox1.Text
                If Val(mvarForm.txtBoxTol.Text) <= 0 Then
                    mvarForm.txtBoxTol.Text = 1
                End If
                mvarForm.txtBoxTol.Tag = myGDialog.ComboBox1.Text

                mvarForm.Label3.Text = "Processing Intersections..."
                mvarForm.Label3.Visible = True
                Application.DoEvents()

                m_StopWatch = Nothing
                m_StopWatch = New Stopwatch
                m_StopWatch.Start()
                ' The counter is reset here so the message reports only this run's intersections.
                m_IntersectionCnt = 0

                ' CheckBox4 picks BuildIntersections2, passing CheckBox5's state; otherwise
                ' BuildIntersectionTable runs.
                If myGDialog.CheckBox4.Checked = True Then

                    Call BuildIntersections2(SessionID, myGDialog.CheckBox5.Checked)
                Else
                    Call BuildIntersectionTable(SessionID)
                End If

                m_StopWatch.Stop()

                strMsg += "Intersection Time = " & m_StopWatch.ElapsedMilliseconds / 1000 & vbCrLf
                strMsg += "Intersection Cnt  = " & m_IntersectionCnt.ToString & vbCrLf & vbCrLf
            End If

            myGDialog.Dispose()
            myGDialog = Nothing

            ' The template is updated even if neither build was chosen, from whichever tab is
            ' selected.
            Call UpdateNewTemplate(mvarCBOLayers.Text.ToUpper)
            mvarcmdWrite2.Enabled = True
            Me.mvarForm.Label3.Text = "Completed."
            Me.mvarForm.Label3.Visible = True

            MsgBox(strMsg)
            myGSConn.CloseConnection()
        Else
            MsgBox("Could not connect to GeoSearch Database.", MsgBoxStyle.Critical, "GeoSync XG Publisher")
            Me.mvarForm.cmdExit.Enabled = True
            Exit Sub
        End If
        Me.mvarForm.cmdExit.Enabled = True
    End Sub

    Private Sub mvarcmdWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdWrite.Click
        ' Locations are written as roads are: an AddressSessions row, then one AddressLayer row per
        ' feature of the chosen layer, with the matched fields of lsvMatch (rows 0 to 6). As there, a
        ' failing statement is skipped.
        On Error Resume Next
        Dim myGSConn As New dotNetDataConnection5.clsGsConn5
        Dim myRS As ADODB.Recordset, SessionID As Integer, iCount As Integer = 0
        ' Column order matches the rows of mvarLSVMatch: row i supplies the value written to
        ' Columns(i), so row 0 is FULLADD and row 6 is ZIPCODE.
        Dim Columns() As String = {"FULLADD", "UNIT", "PLACENAME", "CITY", "STATE", "COUNTY", "ZIPCODE"}
        Dim MatchText As String, TempStr As String, sPart As String, i As Integer, idx As Integer
        myGSConn.Password = "<db-password>"
        If myGSConn.ConnectADO_Access(mvartxtDB.Text) = False Then
            MsgBox("Could not connect to GeoSearch Database.", MsgBoxStyle.Critical, "GeoSync XG Publisher")
            Exit Sub
        End If
        mvarcmdWrite.Enabled = False
        Me.mvarForm.cmdExit.Enabled = False
        myRS = myGSConn.GetRecordset("AddressSessions")
        myRS.AddNew()
        myRS.Fields("Date").Value = Now()
        myRS.Fields("LayerName").Value = UCase(Me.mvarForm.cboLayers.Text)
        myRS.Update()
        myRS.MoveLast()
        SessionID = myRS.Fields("ID").Value
        Call InitializeStandardizer()

        Dim FC As ESRI.ArcGIS.Geodatabase.IFeatureClass = CType(New clsXGLyTools().GetILayerbyName(mvarMap, mvarCBOLayers.Text.ToUpper), ESRI.ArcGIS.Carto.IFeatureLayer).FeatureClass
        Dim MUIDIdx As Integer = FC.FindField("MUID_G")
        Dim rsAdd As ADODB.Recordset = myGSConn.GetRecordset("AddressLayer")
        ' With recycling off, each call to NextFeature returns its own feature object, which is
        ' read before the next one is fetched.
        Dim fcursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = FC.Search(Nothing, False)
        Dim ft As ESRI.ArcGIS.Geodatabase.IFeature = fcursor.NextFeature
        Me.mvarForm.Label3.Text = "Processing Locations..."
        Me.mvarForm.Label3.Visible = True
        Application.DoEvents()
        Do While Not ft Is Nothing
            rsAdd.AddNew()
            rsAdd.Fields("SessionID").Value = SessionID
            For i = 0 To Columns.Length - 1
                ' A row without a match subitem leaves its column unset.
                If mvarLSVMatch.Items(i).SubItems.Count > 1 Then
                    MatchText = mvarLSVMatch.Items(i).SubItems(1).Text
                    TempStr = ""
                    ' A CONSTANT: match writes fixed text from the eleventh character on, so
                    ' "CONSTANT: MN" gives "MN".
                    If Left(MatchText, 9) = "CONSTANT:" Then
                        TempStr = Mid(MatchText, 11)
                    ElseIf Left(MatchText, 4) = "FN$:" Then
                        For Each sPart In MatchText.Remove(0, 4).Split(CChar("+"))
                            idx = ft.Fields.FindFieldByAliasName(sPart)
                            If idx >= 0 AndAlso Not IsDBNull(ft.Value(idx)) Then TempStr = Trim(TempStr & " " & ft.Value(idx).ToString)
                        Next
                    ElseIf MatchText <> "" Then
                        ' Any other non-empty match is a field name, and its trimmed value is
                        ' used.
                        idx = ft.Fields.FindField(MatchText)
                        If idx >= 0 AndAlso Not IsDBNull(ft.Value(idx)) Then TempStr = Trim(ft.Value(idx).ToString)
                    End If
                    ' Values are stored in uppercase, and an empty value leaves the column as the
                    ' new row had it.
                    If TempStr <> "" Then rsAdd.Fields(Columns(i)).Value = UCase(TempStr)
                    If i = 0 And TempStr <> "" Then
                        ' The standardized street goes to FULLNAME and the house number to ADD_NUM.
                        rsAdd.Fields("FULLNAME").Value = UCase(myGC.StandardizeAddress(TempStr))
                        ' ADD_NUM is written only when AddNum is above -1.
                        If myGC.AddNum > -1 Then rsAdd.Fields("ADD_NUM").Value = myGC.AddNum
                    End If
                End If
            Next
            ' x1/y1 are in the map's spatial reference, as the roads' end points are.
            Dim pEnv As ESRI.ArcGIS.Geometry.IEnvelope = ft.Shape.Envelope
            Dim pPT As ESRI.ArcGIS.Geometry.IPoint
            ' Point features use their own location; any other shape is cast to an area and its
            ' centroid is taken.
            If TypeOf ft.Shape Is ESRI.ArcGIS.Geometry.IPoint Then pPT = CType(ft.Shape, ESRI.ArcGIS.Geometry.IPoint) Else pPT = CType(ft.Shape, ESRI.ArcGIS.Geometry.IArea).Centroid
            rsAdd.Fields("X1").Value = pPT.X
            rsAdd.Fields("Y1").Value = pPT.Y
            ' The envelope's corners give the feature's bounding box.
            rsAdd.Fields("MINX").Value = pEnv.XMin
            rsAdd.Fields("MINY").Value = pEnv.YMin
            rsAdd.Fields("MAXX").Value = pEnv.XMax
            rsAdd.Fields("MAXY").Value = pEnv.YMax
            ' MUID_G is copied only when the layer has that field and the feature's value is not
            ' null.
            If MUIDIdx >= 0 AndAlso Not IsDBNull(ft.Value(MUIDIdx)) Then rsAdd.Fields("MUID_G").Value = ft.Value(MUIDIdx)
            rsAdd.Update()
            iCount += 1
            ft = fcursor.NextFeature
        Loop
        ' The connection is closed before the template update, which does not use the database.
        myGSConn.CloseConnection()

        Call UpdateNewTemplate(mvarCBOLayers.Text.ToUpper)
        mvarcmdWrite.Enabled = True
        Me.mvarForm.cmdExit.Enabled = True
        Me.mvarForm.Label3.Text = "Completed."
        MsgBox("Process complete." & vbCrLf & vbCrLf & "Locations Cnt  = " & iCount.ToString)
    End Sub

    ''' <summary>
    ''' Stores the focus map's spatial reference name as the PROJECTION setting through the ADO
    ''' connection. Settings rows are read by position: the first column is the option name, matched
    ''' without regard to case, and the second is its value. Every PROJECTION row is updated; when
    ''' none exists, a new one is added.
    ''' </summary>
    Private Sub SetGSEProjection()
        Dim strProjection As String = ""
        Dim myGSConn As New clsGsConn5
        Dim myRS As ADODB.Recordset
        myGSConn.Password = "<db-password>"
        Dim TrueOrFalse As Boolean = myGSConn.ConnectADO_Access(mvartxtDB.Text)
        If TrueOrFalse = True Then
            myRS = myGSConn.GetRecordset("select * from settings")
            Do While Not myRS.EOF
                If myRS.Fields(0).Value.ToString.ToUpper = "PROJECTION" Then
                    myRS.Fields(1).Value = mvarHook.FocusMap.SpatialReference.Name
                    myRS.Update()
                    strProjection = mvarHook.FocusMap.SpatialReference.Name
                End If
                myRS.MoveNext()
            Loop
            ' strProjection stays empty only when no PROJECTION row was found.
            If strProjection = "" Then
                myRS = myGSConn.GetRecordset("select * from settings")
                myRS.AddNew()
                myRS.Fields(0).Value = "PROJECTION"
                myRS.Fields(1).Value = mvarHook.FocusMap.SpatialReference.Name
                myRS.Update()
            End If
            myGSConn.CloseConnection()

        End If
        myRS = Nothing
        myGSConn = Nothing
    End Sub

    ''' <summary>
    ''' Does the same against the database as a SQLite file, and also sets or adds a VERSION row
    ''' with the value 10.01. A SQLiteCommandBuilder supplies the update and insert commands the
    ''' adapter needs to save edited and added rows of the settings table. Returns the projection
    ''' name when a PROJECTION row existed and was updated, and an empty string when the row had to
    ''' be added or anything throws.
    ''' </summary>
    Private Function SetSQLiteProjection() As String
        Try
            Dim strTempProj As String = ""
            Dim strTempDesc As String = ""
            Dim strDataSource As String
            Dim rowSQLiteData As DataTableReader = Nothing
            Dim dataSetSQLite As DataSet = Nothing
            Dim sqlDataAdapter As New System.Data.SQLite.SQLiteDataAdapter
            ' The text box holds the database file path, and version = 3 selects the SQLite 3
            ' format.
            strDataSource = "Data Source=" & mvartxtDB.Text & ";version = 3;"
            Dim SQLString = "Select * from settings"
            dataSetSQLite = New DataSet
            sqlDataAdapter.SelectCommand = New System.Data.SQLite.SQLiteCommand(SQLString, New System.Data.SQLite.SQLiteConnection(strDataSource))
            Dim sqlCommandBldr As System.Data.SQLite.SQLiteCommandBuilder
            sqlCommandBldr = New System.Data.SQLite.SQLiteCommandBuilder(sqlDataAdapter)
            sqlDataAdapter.Fill(dataSetSQLite, "settings")

            Dim dt As DataTable = dataSetSQLite.Tables(0)
            If Not dt Is Nothing Then
                Dim myRow As DataRow
                Dim x As Integer
                For x = 0 To dt.Rows.Count - 1
                    myRow = dt.Rows(x)
                    If myRow("option").ToString.ToUpper = "PROJECTION" Then
                        myRow("value") = mvarHook.FocusMap.SpatialReference.Name
                        strTempProj = mvarHook.FocusMap.SpatialReference.Name
                        ' Saving inside the loop writes each change as soon as it is made; Update
                        ' sends only rows whose state has changed.
                        sqlCommandBldr.GetUpdateCommand()
                        sqlDataAdapter.Update(dataSetSQLite)
                    End If
                Next

                If strTempProj = "" Then
                    ' Rows.Add() appends an empty row that is then filled; the adapter inserts it
                    ' on Update because its state is Added.
                    myRow = dt.Rows.Add()
                    myRow("option") = "PROJECTION"
                    myRow("value") = mvarHook.FocusMap.SpatialReference.Name
                    sqlCommandBldr.GetUpdateCommand()
                    sqlDataAdapter.Update(dataSetSQLite, "settings")
                End If


                For x = 0 To dt.Rows.Count - 1
                    myRow = dt.Rows(x)
                    If myRow("option").ToString.ToUpper = "VERSION" Then
                        myRow("value") = "10.01"
                        strTempDesc = "10.01"
                        sqlCommandBldr.GetUpdateCommand()
                        sqlDataAdapter.Update(dataSetSQLite)
                    End If
                Next

                If strTempDesc = "" Then
                    myRow = dt.Rows.Add()
                    myRow("option") = "VERSION"
                    myRow("value") = "10.01"
                    sqlCommandBldr.GetUpdateCommand()
                    sqlDataAdapter.Update(dataSetSQLite, "settings")
                End If


            End If
            Return strTempProj

        Catch ex As Exception
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Reads the stored projection name from the SQLite settings table and brings other settings up
    ''' to date on the way. VERSION is set to 10.01, LICENSED is set to TRUE or FALSE from
    ''' gvarGeoSearch, and DESCRIPTION is shown in TextBox1. The table is saved after each row, and
    ''' a LICENSED row is added when none exists. If several PROJECTION rows exist, the last one
    ''' read wins; any exception gives an empty string.
    ''' </summary>
    Private Function GetSQLiteProjection() As String
        Try
            Dim strTempProj As String = ""
            Dim blnLicensed As Boolean = False
            Dim rowSQLiteData As DataTableReader = Nothing
            Dim dataSetSQLite As DataSet = Nothing
            Dim sqlDataAdapter As New System.Data.SQLite.SQLiteDataAdapter
            Dim strDataSource As String = "Data Source=" & mvartxtDB.Text & ";version = 3;"
            Dim SQLString = "Select * from settings"
            dataSetSQLite = New DataSet
            sqlDataAdapter.SelectCommand = New System.Data.SQLite.SQLiteCommand(SQLString, New System.Data.SQLite.SQLiteConnection(strDataSource))
            Dim sqlCommandBldr As System.Data.SQLite.SQLiteCommandBuilder
            sqlCommandBldr = New System.Data.SQLite.SQLiteCommandBuilder(sqlDataAdapter)
            sqlDataAdapter.Fill(dataSetSQLite, "settings")

            Dim dt As DataTable = dataSetSQLite.Tables(0)
            If Not dt Is Nothing Then
                Dim myRow As DataRow
                Dim x As Integer
                For x = 0 To dt.Rows.Count - 1
                    myRow = dt.Rows(x)
                    If myRow("option").ToString.ToUpper = "PROJECTION" Then
                        strTempProj = myRow("value").ToString
                    End If

                    If myRow("option").ToString.ToUpper = "VERSION" Then
                        myRow("value") = "10.01"
                    End If

                    If myRow("option").ToString.ToUpper = "LICENSED" Then
                        blnLicensed = True
                        If gvarGeoSearch = True Then
                            myRow("value") = "TRUE"
                        Else
                            myRow("value") = "FALSE"
                        End If
                    End If
                    If myRow("option").ToString.ToUpper = "DESCRIPTION" Then
                        mvarForm.TextBox1.Text = myRow("value").ToString
                    End If
                    ' Update saves only rows whose state changed, so unedited rows are not
                    ' written.
                    sqlDataAdapter.Update(dt)

                Next
                ' blnLicensed stays False only when no LICENSED row was seen.
                If blnLicensed = False Then
                    myRow = dt.Rows.Add()
                    myRow("option") = "LICENSED"
                    If gvarGeoSearch = True Then
                        myRow("value") = "TRUE"
                    Else
                        myRow("value") = "FALSE"
                    End If
                    sqlCommandBldr.GetUpdateCommand()
                    sqlDataAdapter.Update(dataSetSQLite, "settings")
                End If

            End If
            Return strTempProj

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the PROJECTION value through ADO and sets VERSION, LICENSED and the description box as
    ''' GetSQLiteProjection does, adding a LICENSED row when one is missing. It also replaces myGC
    ''' with a fresh standardizer, which has no prefix or suffix lists until InitializeStandardizer
    ''' runs. Returns an empty string when the connection fails or no PROJECTION row exists.
    ''' </summary>
    Private Function GetGSEProjection() As String
        Dim strProjection As String = ""
        Dim BlnIsLicensed As Boolean = False
        myGC = New clsXGStandardize
        Dim myGSConn As New clsGsConn5
        Dim myRS As ADODB.Recordset

        myGSConn.Password = "<db-password>"
        Dim TrueOrFalse As Boolean = myGSConn.ConnectADO_Access(mvartxtDB.Text)
        If TrueOrFalse = True Then
            myRS = myGSConn.GetRecordset("select * from settings")

            Do While Not myRS.EOF
                If myRS.Fields(0).Value.ToString.ToUpper = "PROJECTION" Then
                    strProjection = myRS.Fields(1).Value.ToString
                End If

                If myRS.Fields(0).Value.ToString.ToUpper = "VERSION" Then
                    myRS.Fields(1).Value = "10.01"
                End If

                If myRS.Fields(0).Value.ToString.ToUpper = "LICENSED" Then
                    BlnIsLicensed = True
                    If gvarGeoSearch = True Then
                        myRS.Fields(1).Value = "TRUE"
                    Else
                        myRS.Fields(1).Value = "FALSE"
                    End If
                End If
                If myRS.Fields(0).Value.ToString.ToUpper = "DESCRIPTION" Then
                    mvarForm.TextBox1.Text = myRS.Fields(1).Value.ToString
                End If

                ' Each row is saved before moving on, including rows that were not edited.
                myRS.Update()
                myRS.MoveNext()
            Loop

            If BlnIsLicensed = False Then
                ' After the loop the recordset sits at EOF. It is moved back to the first row
                ' unless the table is empty, in which case BOF and EOF are both true and MoveFirst
                ' cannot run.
                If Not (myRS.BOF AndAlso myRS.EOF) Then myRS.MoveFirst()
                myRS.AddNew()
                myRS.Fields(0).Value = "LICENSED"
                If gvarGeoSearch = True Then
                    myRS.Fields(1).Value = "TRUE"
                Else
                    myRS.Fields(1).Value = "FALSE"
                End If

                myRS.Update()
            End If

            myGSConn.CloseConnection()
        End If
        myRS = Nothing
        myGSConn = Nothing
        Return strProjection
    End Function


    ''' <summary>
    ''' Creates a new standardizer in myGC and loads its prefix and suffix lists from the xgprefix
    ''' and xgsuffix tables. The write handlers call it before any address is standardized. If the
    ''' database cannot be opened, a message is shown and myGC keeps no lists, since it was replaced
    ''' before the connection attempt.
    ''' </summary>
    Private Function InitializeStandardizer() As Integer

        myGC = New clsXGStandardize

        Dim myGSConn As New clsGsConn5
        myGSConn.Password = "<db-password>"

        Dim TrueOrFalse As Boolean = myGSConn.ConnectADO_Access(mvartxtDB.Text)
        If TrueOrFalse = True Then
        Else
            MsgBox("Could not open database.")
            myGSConn = Nothing
            Exit Function
        End If

        'set the prefix and suffix arrays
        Dim ResultsSet As ADODB.Recordset
        ResultsSet = myGSConn.GetRecordset("xgprefix")
        mvarPrefix = New clsGSStrings
        mvarPrefix.Unique = True
        Do While Not ResultsSet.EOF
            mvarPrefix.Add(ResultsSet.Fields("prefix").Value)
            ResultsSet.MoveNext()
        Loop

        ResultsSet = myGSConn.GetRecordset("xgsuffix")
        mvarSuffix = New clsGSStrings
        mvarSuffix.Unique = True
        Do While Not ResultsSet.EOF
            mvarSuffix.Add(ResultsSet.Fields("suffix").Value)
            ResultsSet.MoveNext()
        Loop


        myGC.PrefixList = mvarPrefix
        myGC.SuffixList = mvarSuffix
        ResultsSet = Nothing
        myGSConn.CloseConnection()
        myGSConn = Nothing

    End Function


End Class
