Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports System.IO

Imports ADODB

Imports dotNetDataConnection5

Imports XGGeoCodeLib5
Imports IxtaVik.Shared5

Partial Friend Class clsXGGeoCodeDB
#Region " local vars "

#Region " new "
#End Region
    
#End Region

    ''' <summary>
    ''' Signature for reporting progress as a percentage, together with whether the progress display
    ''' should be visible.
    ''' </summary>
    Friend Delegate Sub ProgressPercentEventHandler(ByVal argPCT As Integer, ByVal argVisible As Boolean)

    ''' <summary>
    ''' Returns the result of clsMSRegistration5.CheckRegistration for the given index, using a
    ''' fresh registration object on each call.
    ''' </summary>
    Private Function CheckLicense(ByVal argindex As Integer) As Boolean
        Dim mvarLic As clsMSRegistration5
        mvarLic = New clsMSRegistration5
        If mvarLic.CheckRegistration(argindex) Then
            CheckLicense = True
        Else
            CheckLicense = False
        End If
    End Function

    ''' <summary>
    ''' Makes sure a SQLite database exists at the path in mvarFileName. It returns 0 when the file
    ''' already existed or the template was written, and -1 after an error has been shown.
    ''' </summary>
    Private Function ExtractSQLiteResource() As Integer
        Dim istreamRead As System.IO.Stream
        Dim binreadVW() As Byte
        Dim intLen As Integer, intRead As Integer
        Dim fstreamWrite As System.IO.FileStream

        Dim strDB As String
        Dim intCount As Integer

        ' Any failure here, including a missing resource stream, is shown to the user and
        ' returned to the caller as -1.
        Try
            strDB = mvarFileName

            '--- update display name
            mvartxtDB.Text = mvarFileName

            ' From here on the chosen path lives only in strDB and the display text box;
            ' mvarFileName is left empty on every exit.
            mvarFileName = ""
            ' An existing file is never overwritten; the jump skips extraction, so the function
            ' returns its default of 0.
            If System.IO.File.Exists(strDB) = False Then
            Else
                GoTo FitDB
            End If
            '--- Load Resource Stream.
            istreamRead = [System].Reflection.[Assembly].GetExecutingAssembly.GetManifestResourceStream("XGGeoCodingDBBuilder5.XGGeoCodeSQLiteTemplate.sqlite")
            ' Length comes back as a Long and is held in an Integer, which is the count of bytes
            ' still to read.
            intLen = istreamRead.Length

            '--- Prepare input and output byte array.
            ReDim binreadVW(0 To istreamRead.Length - 1)

            ' Stream.Read may return fewer bytes than requested, so the offset and remaining count
            ' advance after each call. For a 1000-byte resource whose first read returns 600,
            ' intRead becomes 600 and intLen 400, and the next read fills bytes 600 to 999.
            intRead = 0
            While intLen > 0
                intCount = istreamRead.Read(binreadVW, intRead, intLen)
                ' A zero return means the stream has ended; any bytes not yet read stay zero in
                ' the buffer, which is still written out in full.
                If 0 = intCount Then Exit While
                intRead += intCount
                intLen -= intCount
            End While
            '--- Load Write Stream.

            fstreamWrite = New FileStream(strDB, FileMode.Create)
            ' The whole resource buffer becomes the new database file. FileMode.Create is only
            ' reached when the file did not exist.
            fstreamWrite.Write(binreadVW, 0, binreadVW.Length)
            fstreamWrite.Close()
            fstreamWrite = Nothing
            istreamRead = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
            ExtractSQLiteResource = -1
        End Try
FitDB:
    End Function
    ''' <summary>
    ''' Same job as ExtractSQLiteResource, but for the .gse template resource. It returns 0 when the
    ''' file already exists or was written, and -1 after a logged and displayed error.
    ''' </summary>
    Private Function ExtractMDBResource() As Integer
100:    If Not gvarErr.Design Then
            ' When gvarErr.Design is set, errors are left untrapped; otherwise they jump to the
            ' handler that logs them through gvarErr, shows them and returns -1.
            On Error GoTo Error_in_ExtractMDBResource
        End If
        ' Clears any earlier error state so that the handler logs only errors raised by this call.
        gvarErr.Clear()
            Dim istreamRead As System.IO.Stream
            Dim binreadVW() As Byte
            Dim intLen As Integer, intRead As Integer
            Dim fstreamWrite As System.IO.FileStream

            Dim strDB As String
            Dim intCount As Integer

            strDB = mvarFileName

            '--- update display name
            mvartxtDB.Text = mvarFileName

            mvarFileName = ""
            If System.IO.File.Exists(strDB) = False Then
            Else
                ' The existing database is kept as it is, and the function returns 0.
                Exit Function
            End If
3196:
            '--- Load Resource Stream.
            istreamRead = [System].Reflection.[Assembly].GetExecutingAssembly.GetManifestResourceStream("ExporttoGsGo.XGGeoCodeTemplateDB.gse")
            intLen = istreamRead.Length

            '--- Prepare input and output byte array.
            ReDim binreadVW(0 To istreamRead.Length - 1)

            intRead = 0
            While intLen > 0
3213:
                ' Reads in chunks until the buffer is full or the stream reports no more data, for
                ' the same reason as in the SQLite version.
                intCount = istreamRead.Read(binreadVW, intRead, intLen)
3214:
                If 0 = intCount Then
                    Exit While
                End If
                intRead += intCount
                intLen -= intCount
            End While
            '--- Load Write Stream.
3228:
            ' Create mode is safe here because the existence check above has already returned for
            ' existing files.
            fstreamWrite = New FileStream(strDB, FileMode.Create)
3229:
            fstreamWrite.Write(binreadVW, 0, binreadVW.Length)
3246:
            fstreamWrite.Close()
3247:
            fstreamWrite = Nothing
            istreamRead = Nothing
            ' Leaves before the error label so that a successful run does not fall into the
            ' handler and return -1.
            Exit Function
Error_in_ExtractMDBResource:
            With gvarErr
3250:
                .LogErr(.Number, "clsXGGeoCodeDB.ExtractMDBResource", 0)
3251:
                .SetLastError(.Number)
            End With
            MsgBox(Err.Description, MsgBoxStyle.Critical, "GeoSync XG Publisher")
            ExtractMDBResource = -1

    End Function
    ''' <summary>
    ''' Opens the database named by the save dialog's current file name rather than by argFileName.
    ''' It fills in a missing GSE projection from the focus map, resets both template buffers, warns
    ''' when projections differ, and then rechecks whether the file can be written.
    ''' </summary>
    Private Sub SetDatabase(ByVal argFileName As String)
        Dim strProj As String
        strProj = ""
        CreateGeoSearchFolders()
        mvarFileName = mvarForm.SaveFileDialog1.FileName

        ' An empty projection means none is stored in the database, so the map's projection is
        ' written and then read back to fill strProj.
        strProj = GetGSEProjection

        If strProj = "" Then
            MsgBox("Warning: Projection not set. " & vbCrLf & mvarHook.FocusMap.SpatialReference.Name & " will be set as projection.", vbInformation, "GeoSync XG Publisher")
            SetGSEProjection()
            strProj = GetGSEProjection
        End If

        m_NewTemplate = ""
        m_Template = ""
        mvarCBOLayers.Enabled = True
        ' The comparison ignores case, so names that differ only in letter case raise no warning.
        If strProj.ToUpper <> mvarHook.FocusMap.SpatialReference.Name.ToUpper Then
            MsgBox("Warning: Search engine projection does not match current Map Frame.", vbCritical, "GeoSync XG Publisher")
        End If
        mvarForm.labProjection.Text = "Projection: " & strProj
        CheckWriteability()
    End Sub
    ''' <summary>
    ''' Selects or creates the GeoSearch database. A path beginning with DSN= bypasses the file
    ''' dialog; otherwise the chosen file's extension decides between the SQLite and GSE routines.
    ''' </summary>
    Private Sub mvarcmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdBrowse.Click

100:    If Not gvarErr.Design Then
            On Error GoTo Error_in_cmdBrowse_Click
        End If
        gvarErr.Clear()
150:    Dim strProj As String
        strProj = ""

        If mvartxtDB.Text.ToUpper.StartsWith("DSN=") Then
            SetDatabase(mvartxtDB.Text)
            Exit Sub
        End If

        With mvarForm.SaveFileDialog1
            .AddExtension = True
            .CreatePrompt = False

            CreateGeoSearchFolders()
            .InitialDirectory = IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder")
            .Filter = "GeoSearch  (*.gse;*.sqlite)|*.gse;*.sqlite"
            .Title = "Select GeoCode Database"
            ' Overwrite prompting is off because picking an existing database is normal; the
            ' extract routines open such files without replacing them.
            .OverwritePrompt = False

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                System.Windows.Forms.Application.DoEvents()
200:
                mvarFileName = .FileName

                If mvarFileName.ToUpper.EndsWith(".SQLITE") Then
                    ' A nonzero result means the template could not be written and an error was
                    ' already shown, so the handler stops before any projection is read.
                    If ExtractSQLiteResource() <> 0 Then Exit Sub
                    strProj = GetSQLiteProjection


                    If strProj = "" Then
                        MsgBox("Warning: Projection not set. " & vbCrLf & mvarHook.FocusMap.SpatialReference.Name & " will be set as projection.", vbInformation, "GeoSync XG Publisher")
                        SetSQLiteProjection()
                        strProj = GetSQLiteProjection
                    End If
                Else
                    ' Every extension other than .sqlite, including .gse, is treated as a GSE
                    ' database.
                    If ExtractMDBResource() <> 0 Then Exit Sub
                    strProj = GetGSEProjection
                    If strProj = "" Then
                        MsgBox("Warning: Projection not set. " & vbCrLf & mvarHook.FocusMap.SpatialReference.Name & " will be set as projection.", vbInformation, "GeoSync XG Publisher")
                        SetGSEProjection()
                        strProj = GetGSEProjection
                    End If
                End If
            Else
                ' On cancel the current database and its display are left as they are.
                mvarFileName = ""
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' Switching databases discards any template text built for the previous one and
            ' enables layer selection.
            m_NewTemplate = ""
            m_Template = ""
            mvarCBOLayers.Enabled = True
            If strProj.ToUpper <> mvarHook.FocusMap.SpatialReference.Name.ToUpper Then
                MsgBox("Warning: Search engine projection does not match current Map Frame.", vbCritical, "GeoSync XG Publisher")
            End If
            mvarForm.labProjection.Text = "Projection: " & strProj
            CheckWriteability()

        End With

        Exit Sub
' Errors are logged and recorded through gvarErr only; this handler shows no message box.
Error_in_cmdBrowse_Click:
        With gvarErr
201:        .LogErr(.Number, "clsXGGeoCodeDB.Error_in_cmdBrowse_Click", 0)
202:        .SetLastError(.Number)
        End With
    End Sub
    Private Sub mvarForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mvarForm.Activated
    End Sub
    ''' <summary>
    ''' Stores the template text box contents under XGPublisher/GeoSearch/Template in the user's
    ''' registry settings. Errors are ignored so that closing is never blocked.
    ''' </summary>
    Private Sub mvarForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles mvarForm.FormClosing

        On Error Resume Next
        SaveSetting("XGPublisher", "GeoSearch", "Template", mvartxtBoxTemplate.Text)
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Only nodes with a non-empty Tag can be deleted. The selected node is kept in mvartheNode for
    ''' the delete handler, and Nothing means there is nothing to delete.
    ''' </summary>
    Private Sub mvarTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles mvarTreeView.AfterSelect
        On Error Resume Next
        If e.Node.Tag.ToString.Length = 0 Then
            mvarForm.cmdDelete.Enabled = False
            mvartheNode = Nothing
        Else
            mvarForm.cmdDelete.Enabled = True
            mvartheNode = e.Node
        End If
    End Sub
    ''' <summary>
    ''' Deletes the session behind the selected tree node, then refreshes the statistics. Because
    ''' errors resume at the next statement, a failed query does not stop the deletes that follow.
    ''' </summary>
    Private Sub mvarcmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdDelete.Click
        On Error Resume Next
        Dim dbMain As clsGsConn5
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim SessionID As Integer, bHaveSessionID As Boolean
        bHaveSessionID = False

        dbMain = New clsGsConn5
        rs = Nothing
        If mvartheNode Is Nothing Then Exit Sub
        dbMain.Password = "YOUR_DB_PASSWORD"
        dbMain.ConnectADO_Access(mvarForm.txtDB.Text)
        ' A Tag starting with ROADS carries the session id after those five characters; for
        ' example, ROADS12 gives Right(tag, 7 - 5) = "12", so the id is 12.
        If Left(mvartheNode.Tag.ToString, 5) = "ROADS" Then
            rs = dbMain.GetRecordset("select * from pnts")
            ' Only older databases may lack a SessionID column in Pnts, so the column is probed
            ' through a recordset before Pnts rows are deleted.
            bHaveSessionID = dbMain.FieldExists(rs, "Sessionid")
            SessionID = CInt(Right(mvartheNode.Tag.ToString, mvartheNode.Tag.ToString.Length - 5))
            ' Child rows in Inter, Pnts and RoadsLayer are removed first, and the RoadsSessions
            ' row last.
            sql = "DELETE * FROM Inter WHERE SessionID = " & SessionID
            dbMain.RunQuery(sql)
            If bHaveSessionID Then
                sql = "DELETE * FROM Pnts WHERE SessionID = " & SessionID
                dbMain.RunQuery(sql)
            End If
            sql = "DELETE * FROM RoadsLayer WHERE SessionID = " & SessionID
            dbMain.RunQuery(sql)
            sql = "DELETE * FROM RoadsSessions WHERE ID = " & SessionID
            dbMain.RunQuery(sql)
        Else
            ' Any other Tag is read as a four-character prefix followed by the id; a six-character
            ' tag yields its last two characters.
            SessionID = CInt(Right(mvartheNode.Tag.ToString, mvartheNode.Tag.ToString.Length - 4))
            sql = "DELETE * FROM AddressLayer WHERE SessionID = " & SessionID
            dbMain.RunQuery(sql)
            sql = "DELETE * FROM AddressSessions WHERE ID = " & SessionID
            dbMain.RunQuery(sql)
        End If
        dbMain.CloseConnection()
        GC.Collect()
        ' Rebuilds the statistics from the same database path so that the tree no longer shows the
        ' deleted session.
        GenerateStats(mvarForm.txtDB.Text)
    End Sub
    ''' <summary>
    ''' Writes value to path through a StreamWriter, replacing any existing content. Failures are
    ''' logged through gvarErr and are not rethrown.
    ''' </summary>
    Friend Sub WriteTextFile(ByVal path As String, ByVal value As String)
3300:    If Not gvarErr.Design Then
            On Error GoTo Error_in_WriteTextFile
        End If
        gvarErr.Clear()

3302:    Dim outputFile As New StreamWriter(path)
3303:    outputFile.Write(value)
3304:    outputFile.Close()
        Exit Sub
Error_in_WriteTextFile:
        With gvarErr
3306:       .LogErr(.Number, "clsXGGeoCodeDB.Error_in_WriteTextFile", 0)
3307:       .SetLastError(.Number)
        End With
    End Sub
    ''' <summary>
    ''' Returns the full text of the file. On error the handler logs it, and the function returns
    ''' its default value Nothing.
    ''' </summary>
    Friend Function ReadTextFile(ByVal path As String) As String
100:    If Not gvarErr.Design Then
            On Error GoTo Error_in_ReadTextFile
        End If
        gvarErr.Clear()

102:    Dim fileReader As New StreamReader(path)
        ReadTextFile = fileReader.ReadToEnd()
        fileReader.Close()
        Exit Function
Error_in_ReadTextFile:
        With gvarErr
106:        .LogErr(.Number, "clsXGGeoCodeDB.Error_in_ReadTextFile", 0)
107:        .SetLastError(.Number)
        End With
    End Function
    ''' <summary>
    ''' Reads a file in which each key line is followed by its value line, and returns the line
    ''' after the first line matching argKey, ignoring case. If the file or the key is missing, it
    ''' returns "".
    ''' </summary>
    Friend Function ReadINI(ByVal argFile As String, ByVal argKey As String) As String
        On Error Resume Next
        Dim cTxt As String

        If Dir(argFile) <> "" Then
            ' FileClose with no arguments closes every file opened through FileOpen, which frees
            ' file number 1 before it is reused.
            FileClose()
            FileOpen(1, argFile, OpenMode.Input)
            If Err.Number <> 0 Then
                ReadINI = ""
                Exit Function
            Else
                ReadINI = ""
            End If

            Do While Not EOF(1)
                cTxt = LineInput(1)
                If UCase(cTxt) = UCase(argKey) Then
                    cTxt = LineInput(1)
                    ReadINI = cTxt
                    FileClose()
                    Exit Function
                End If
            Loop

            FileClose()
            Exit Function
        Else
            ReadINI = ""
        End If

    End Function
    ''' <summary>
    ''' Splits a path at its last backslash: C:\a\b.gst gives the name b.gst and the path C:\a\. If
    ''' there is no backslash, both ByRef outputs keep the values they came in with.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)


        Dim iTest As Integer

        On Error Resume Next

        ' Scans backwards so that the last backslash is found first.
        For iTest = Len(fName) To 1 Step -1
            If Mid(fName, iTest, 1) = "\" Then
                ReturnName = Mid(fName, iTest + 1)
                ReturnPath = Left(fName, iTest)
                Exit For
            End If
        Next iTest

    End Sub
    ''' <summary>
    ''' Saves the current template to the .gst path held in the template box's Tag, adding the
    ''' extension if needed. It does nothing when m_Template is empty, and it writes nothing when
    ''' the target folder does not exist.
    ''' </summary>
    Private Sub mvarButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarButtonSave.Click


        Dim themfile As String
        Dim FName As String = ""
        Dim FPath As String = ""


        themfile = ""
200:    UpdateNewTemplate(mvarCBOLayers.Text.ToUpper)

        If m_Template = "" Then
            Exit Sub
        Else
202:        If mvartxtBoxTemplate.Tag.ToUpper.EndsWith(".GST") Then
                themfile = mvartxtBoxTemplate.Tag
            Else
                themfile = mvartxtBoxTemplate.Tag & ".gst"
            End If

204:        GetFileName(themfile, FName, FPath)
            ' Checks the folder, not the file, so a new template file can be created inside an
            ' existing folder.
            If System.IO.Directory.Exists(FPath) Then
                WriteTextFile(themfile, m_Template)
            Else
                MsgBox("Template directory does not exist. Cannot save.", MsgBoxStyle.Critical, "GeoSync XG Search Builder")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies every hyperlink of the layer chosen in the combo box into the hyperlinks table. Each
    ''' row records the link, layer name, feature id, workspace path and dataset name. The layer's
    ''' old rows are deleted first, so an export replaces the earlier one.
    ''' </summary>
    Private Sub mvarcmdWrite3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mvarcmdWrite3.Click

150:    Dim workdir As String
        Dim workfile As String
        Dim bUseStatsVersion As Boolean
        Dim cntr As Integer
        Dim bErase As Boolean
        ' Counts the rows written, which is the number reported to the user at the end.
        Dim intCount As Integer 'added 2007 02 09 count of total hyperlinks
        Dim pCursor As IFeatureCursor
        Dim pFClass As IFeatureClass
        Dim pfeature As IFeature
        Dim pFLayer As IFeatureLayer
        Dim pDataset As IDataset
        Dim pField As IField
        Dim pFields As IFields
        Dim pHL As IHyperlink
        Dim pHLC As IHyperlinkContainer
        Dim iLayer As ILayer
        Dim pPt As IPoint
        Dim pPGon As IPolygon


        Dim rs As ADODB.Recordset
        Dim cn As dotNetDataConnection5.clsGsConn5
        Dim mvarXGLayerTools As clsXGLyTools

        ' A layer that is not a feature layer fails on the casts below, and that failure, like any
        ' other, is reported by this Try's handler.
        Try
            intCount = 0
            cntr = 0
            pfeature = Nothing
            pCursor = Nothing
            pPt = Nothing
            pPGon = Nothing
            pFields = Nothing
            pField = Nothing
            pHLC = Nothing
            pHL = Nothing
            rs = Nothing
            cn = Nothing
            workfile = ""
            workdir = ""
300:        pDataset = Nothing


350:        cn = New dotNetDataConnection5.clsGsConn5
401:        cn.Password = "YOUR_DB_PASSWORD"

452:        If cn.ConnectADO_Access(mvartxtDB.Text) Then
                'OK
            Else
454:            MsgBox("Could not open database.")
                ' Without a connection nothing can be exported, so the handler leaves before
                ' touching the layer.
                cn = Nothing
                Exit Sub
            End If

456:        If cn.TableExists("hyperlinks") = False Then
457:            MsgBox("Table is missing.")
                cn = Nothing

                Exit Sub
            End If

459:        mvarXGLayerTools = New clsXGLyTools
460:        iLayer = mvarXGLayerTools.GetILayerbyName(mvarMap, mvarCBOLayers.Text)
506:        bUseStatsVersion = False
            ' bUseStatsVersion and bErase are given values here, but no later line reads them.
            bErase = False

508:        If Not iLayer Is Nothing Then


524:            pFLayer = iLayer
526:            pFClass = pFLayer.FeatureClass

530:            pDataset = pFClass
532:            workdir = pDataset.Workspace.PathName

534:            workfile = pDataset.Name

536:            mvarForm.ProgressBar1.Value = 0

701:            cn.RunQuery("delete * from hyperlinks where layer ='" & Replace(mvarCBOLayers.Text, "'", "''") & "'")
702:            rs = cn.GetRecordset("select * from hyperlinks")
704:            If Not rs Is Nothing Then
706:                pHLC = pFLayer

710:                mvarForm.ProgressBar1.Maximum = pHLC.HyperlinkCount + 1
712:                If Not pHLC Is Nothing Then
                        ' The progress bar maximum is HyperlinkCount + 1, so adding one per link
                        ' never passes it; for three links it stops at 3 of 4.
                        For cntr = 0 To pHLC.HyperlinkCount - 1

714:                        mvarForm.ProgressBar1.Value += 1


                            ' Each hyperlink becomes its own new row, which is committed by the
                            ' Update call after its fields are filled.
                            rs.AddNew()
                            'add some fields to make multiple datasets in database possible
                            pHL = pHLC.Hyperlink(cntr)
741:                        rs.Fields("hyperlink").Value = pHL.Link

743:                        rs.Fields("layer").Value = mvarCBOLayers.Text
                            ' The feature id ties the link back to its feature, and the workspace
                            ' path and dataset name tell apart same-named layers from different
                            ' sources.
                            rs.Fields("fid").Value = pHL.FeatureId
                            rs.Fields("workspacepath").Value = workdir
                            rs.Fields("dataset").Value = workfile

748:                        rs.Update()
                            ' Counted only after the row's Update call, so a failed row is not
                            ' included in the reported total.
                            intCount = intCount + 1
                            pHL = Nothing
                        Next
                    End If

                    pHLC = Nothing
                    ' The recordset is closed here, and the connection after the layer block, so
                    ' both are released before the button is disabled.
                    rs.Close()

                    GC.Collect()


761:                MsgBox("Number of Hyperlinks Found: " & Format(intCount), MsgBoxStyle.Information, "GeoSync XG Publisher")
                End If

780:        End If '    if not iLayer is nothing then

785:        mvarForm.ProgressBar1.Value = 0


790:        cn.CloseConnection()
            cn = Nothing
            GC.Collect()

795:        mvarcmdWrite3.Enabled = False

        Catch ex As Exception
            ' Releases whatever was opened before the failure; the recordset is closed only if it
            ' is still open.
            If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            If Not cn Is Nothing Then cn.CloseConnection()
            ' Any failure, including a layer that is not a feature layer, ends the export with its
            ' message. Rows already written stay in the table.
            MsgBox("Export stopped: " & ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try
    End Sub
End Class
