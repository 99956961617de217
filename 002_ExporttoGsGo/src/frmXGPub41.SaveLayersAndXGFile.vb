#Region "Imports"
Imports System.IO
Imports System.Data
Imports System.Data.OleDb

Imports ADODB
Imports IxtaVik.Shared5
Imports dotNetDataConnection5

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
#End Region
Partial Friend Class frmXGPub41
    Inherits System.Windows.Forms.Form

#Region "Class Level Variables"

#End Region


#Region "Save Functions"
    ''' <summary>
    ''' Appends one row per raster layer in the focus map to argADO, storing only the upper-cased
    ''' layer name in NAME. The True argument asks for a recursive enumeration, so raster layers
    ''' nested in group layers are included. Any exception ends the loop silently, and rows already
    ''' written by Update stay in the table.
    ''' </summary>
    Private Sub SaveImages(ByVal argADO As ADODB.Recordset)

        Dim pLayer As ILayer
        Dim pUID As UID
        Dim pEnumLayer As IEnumLayer = Nothing

        Try
            pEnumLayer = Nothing
            Dim pTools As New clsXGPubTools
            pUID = New UID
            pUID.Value = "{6CA416B1-E160-11D2-9F4E-00C04F6BC78E}" 'raster layer
            pEnumLayer = m_MxDoc.FocusMap.Layers(pUID, True)
            ' Reset puts the enumerator before its first layer, so the first Next returns the
            ' first layer rather than continuing from an earlier position.
            pEnumLayer.Reset()
            pLayer = pEnumLayer.Next
            Do Until pLayer Is Nothing
                ' Each layer is tested again before it is written, so only layers that implement
                ' IRasterLayer produce a row.
                If TypeOf pLayer Is ESRI.ArcGIS.Carto.IRasterLayer Then

                    argADO.AddNew()
                    argADO.Fields("NAME").Value = UCase(pLayer.Name)
                    argADO.Update()

                End If
                pLayer = pEnumLayer.Next()
            Loop
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes two option/opt_value rows: GOLDPWD holding m_GoldGuid and GOLDDATE holding the
    ''' current time. SaveXGFile calls this only when argGold is True and chkGold is checked. Errors
    ''' are swallowed, so if the first Update fails, the GOLDDATE row is never attempted.
    ''' </summary>
    Private Sub SaveGold(ByVal argADO As ADODB.Recordset)
        Try


            argADO.AddNew()
            argADO.Fields("option").Value = "GOLDPWD"
            argADO.Fields("opt_value").Value = m_GoldGuid
            argADO.Update()

            argADO.AddNew()
            argADO.Fields("option").Value = "GOLDDATE"
            ' Date.Now.ToString formats with the current culture, so the stored text depends on
            ' the regional settings of the machine that publishes.
            argADO.Fields("opt_value").Value = Date.Now.ToString
            argADO.Update()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds a "Quicksearches" node under the first root of treeImport, with one child per
    ''' quick-search entry in m_Import. Entries whose second field passes ValidXGLayer get image 2,
    ''' and the others get image 3. The same test later decides which entries
    ''' SaveQuickSearchSettings writes. Existing nodes are not cleared, so each call adds another
    ''' Quicksearches branch. If treeImport has no root node, Nodes(0) throws and the catch leaves
    ''' the tree unchanged.
    ''' </summary>
    Private Sub CheckQuickSearchSettings()

        Dim idx As Integer
        Dim node As TreeNode
        Dim pNodeQSearch As TreeNode
        Dim pNodeImport As TreeNode
        Dim searchsetting As String
        Dim searchsettingArr() As String
        Try
            pNodeQSearch = Nothing
            node = Nothing
            pNodeImport = Nothing
            pNodeImport = Me.treeImport.Nodes(0)
            pNodeQSearch = pNodeImport.Nodes.Add("Quicksearches")
            pNodeQSearch.ImageIndex = 1
            pNodeQSearch.SelectedImageIndex = 1
            If Not m_Import Is Nothing Then
                For idx = 0 To m_Import.XGQSearchToolsCnt - 1

                    searchsetting = m_Import.GetXGQSearchToolbyIndex(idx)
                    ' Entries are pipe-delimited: element 0 is the display text and element 1 is
                    ' the layer that is validated. For example, "Parcels|PARCELS|..." gives the
                    ' node text Parcels and checks PARCELS. An entry with no "|" has no element 1,
                    ' so the exception ends the whole loop.
                    searchsettingArr = searchsetting.Split("|")
                    If ValidXGLayer(searchsettingArr(1)) Then
                        node = pNodeQSearch.Nodes.Add(searchsettingArr(0))
                        node.ImageIndex = 2
                        node.SelectedImageIndex = 2
                    Else
                        node = pNodeQSearch.Nodes.Add(searchsettingArr(0))
                        node.ImageIndex = 3
                        node.SelectedImageIndex = 3
                    End If


                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Uses the same source and ValidXGLayer test as CheckQuickSearchSettings, so it writes exactly
    ''' the entries shown there with image 2. Each kept entry is stored whole, still pipe-delimited,
    ''' in value under option QUICKSEARCH. Entries that fail the test are dropped without notice.
    ''' SaveXGFile passes the same settings recordset used by SaveSettings, SaveMapTipSettings and
    ''' SaveWebMapSettings, so all of these rows share one table.
    ''' </summary>
    Private Sub SaveQuickSearchSettings(ByVal argADO As ADODB.Recordset)
        Dim idx As Integer
        Dim searchsetting As String
        Dim searchsettingArr() As String

        Try

            If Not m_Import Is Nothing Then
                For idx = 0 To m_Import.XGQSearchToolsCnt - 1

                    searchsetting = m_Import.GetXGQSearchToolbyIndex(idx)
                    searchsettingArr = searchsetting.Split("|")
                    If ValidXGLayer(searchsettingArr(1)) Then

                        argADO.AddNew()
                        argADO.Fields("option").Value = "QUICKSEARCH"
                        argADO.Fields("value").Value = searchsetting
                        argADO.Update()
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For every feature layer in the focus map, including those inside group layers, finds fields
    ''' with a coded-value domain. For each such domain it writes one row per code/value pair. Range
    ''' and string domains fall through their empty Case branches and write nothing. Unlike most
    ''' routines here, a failure shows a message box before returning.
    ''' </summary>
    Private Sub SaveDomains(ByVal argADO As ADODB.Recordset)

        Dim idx As Integer
        Dim lyrs As IEnumLayer = Nothing
        Dim pFeatLyr As IFeatureLayer = Nothing
        Dim pFlds As IFields = Nothing
        Dim pFld As IField = Nothing
        Dim pFC As IFeatureClass = Nothing
        Dim pLayer As ILayer
        Dim pUID As UID

        Dim pDom As ICodedValueDomain
        Dim pDS As IDataset
        Dim searchstring As String
        Dim pNames As clsGSStrings
        Dim pTools As clsXGPubTools

        Try
            lyrs = Nothing
            pFeatLyr = Nothing
            pFlds = Nothing
            pFld = Nothing
            pFC = Nothing
            pNames = New clsGSStrings
            ' Unique is set before any key is added, so every Add below runs with the collection
            ' in that mode.
            pNames.Unique = True

            pTools = New clsXGPubTools
            pUID = New UID
            pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
            lyrs = m_MxDoc.FocusMap.Layers(Nothing, True)
            lyrs.Reset()
            pLayer = lyrs.Next
            Do Until pLayer Is Nothing
                Debug.WriteLine(pLayer.Name)
                If Not argADO Is Nothing Then

                    If TypeOf pLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                        pFeatLyr = pLayer
                        pFC = pFeatLyr.FeatureClass
                        pFlds = pFC.Fields

                        ' pDS is the same layer object viewed as an IDataset; its
                        ' Workspace.PathName identifies the database the domain belongs to.
                        pDS = pFeatLyr

                        For idx = 0 To pFlds.FieldCount - 1
                            pFld = pFlds.Field(idx)
                            If Not pFld.Domain Is Nothing Then
                                Select Case pFld.Domain.Type
                                    Case esriDomainType.esriDTRange
                                    Case esriDomainType.esriDTCodedValue
                                        pDom = pFld.Domain
                                        ' The key joins the workspace path and the domain name,
                                        ' both upper-cased. For example, workspace D:\GIS\CITY.MDB
                                        ' and domain Zoning give "D:\GIS\CITY.MDB_ZONING". The
                                        ' same domain name in two different workspaces therefore
                                        ' gives two keys.
                                        searchstring = pDS.Workspace.PathName.ToUpper & "_" & pFld.Domain.Name.ToUpper
                                        ' Rows are written only when pNames.Add accepts the key. A
                                        ' rejected key is only logged to debug output, which keeps
                                        ' a domain shared by several fields or layers from being
                                        ' expanded again.
                                        If pNames.Add(searchstring) Then
                                            For cvidx = 0 To pDom.CodeCount - 1
                                                argADO.AddNew()
                                                argADO.Fields("esridomain").Value = pFld.Domain.Name
                                                argADO.Fields("workspacename").Value = pDS.Workspace.PathName
                                                ' In ICodedValueDomain, Name(i) is the description
                                                ' and Value(i) is the stored code. The code column
                                                ' therefore receives the description, and codevalue
                                                ' receives the stored value.
                                                argADO.Fields("code").Value = pDom.Name(cvidx)
                                                argADO.Fields("codevalue").Value = pDom.Value(cvidx)
                                                argADO.Update()
                                            Next
                                        Else
                                            Debug.WriteLine("rejected " & searchstring)
                                        End If
                                    Case esriDomainType.esriDTString
                                End Select
                            End If

                        Next
                    End If
                End If
                pLayer = lyrs.Next
            Loop
            ' References are cleared before GC.Collect so the objects they held can be reclaimed
            ' in that collection pass.
            pNames = Nothing
            pFld = Nothing
            GC.Collect()
        Catch ex As Exception
            MsgBox("Cannot save domains. (" & ex.Message & ")", MsgBoxStyle.Critical, "XG Publisher")

        End Try
    End Sub
    ''' <summary>
    ''' Walks layers the same way as SaveDomains but writes one row per field that uses a
    ''' coded-value domain. Each row links the domain to the upper-cased layer name, workspace path,
    ''' dataset name and upper-cased field name. There is no de-duplication, so a domain used by
    ''' three fields gives three rows. There is no Try block, so an exception propagates to
    ''' SaveXGFile. That caller's On Error handler is active only outside design mode.
    ''' </summary>
    Private Sub SaveFieldOptions(ByVal argADO As ADODB.Recordset)

        Dim idx As Integer
        Dim lyrs As IEnumLayer = Nothing
        Dim pFeatLyr As IFeatureLayer = Nothing
        Dim pFlds As IFields = Nothing
        Dim pFld As IField = Nothing
        Dim pFC As IFeatureClass = Nothing
        Dim pLayer As ILayer
        Dim pUID As UID

        Dim pDom As ICodedValueDomain

        Dim pDS As IDataset

        Dim pTools As New clsXGPubTools
        pUID = New UID
        pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
        lyrs = m_MxDoc.FocusMap.Layers(Nothing, True)
        lyrs.Reset()
        pLayer = lyrs.Next
        Do Until pLayer Is Nothing
            Debug.WriteLine(pLayer.Name)
            If Not argADO Is Nothing Then

                If TypeOf pLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                    pFeatLyr = pLayer
                    pFC = pFeatLyr.FeatureClass
                    pFlds = pFC.Fields

                    pDS = pFeatLyr

                    For idx = 0 To pFlds.FieldCount - 1
                        pFld = pFlds.Field(idx)
                        If Not pFld.Domain Is Nothing Then
                            Select Case pFld.Domain.Type
                                Case esriDomainType.esriDTRange
                                Case esriDomainType.esriDTCodedValue
                                    pDom = pFld.Domain
                                    argADO.AddNew()
                                    argADO.Fields("esridomain").Value = pFld.Domain.Name
                                    argADO.Fields("layer").Value = pFeatLyr.Name.ToUpper
                                    argADO.Fields("workspacename").Value = pDS.Workspace.PathName
                                    argADO.Fields("datasetname").Value = pDS.Name
                                    argADO.Fields("field").Value = pFld.Name.ToUpper
                                    argADO.Update()

                                Case esriDomainType.esriDTString
                            End Select
                        End If

                    Next
                End If
            End If
            pLayer = lyrs.Next
        Loop

        pFld = Nothing

    End Sub
    ''' <summary>
    ''' Writes one row per field of every feature layer, including layers inside groups, with layer
    ''' name, field name, field type and alias all upper-cased. For example, a field Owner with
    ''' alias "Owner Name" and type esriFieldTypeString becomes FIELD OWNER, TYPE
    ''' ESRIFIELDTYPESTRING, ALIAS OWNER NAME. On an error a message is shown and the loop stops,
    ''' but rows already written remain.
    ''' </summary>
    Private Sub SaveLayers(ByVal argADO As ADODB.Recordset)

        Dim idx As Integer
        Dim lyrs As IEnumLayer = Nothing
        Dim pFeatLyr As IFeatureLayer = Nothing
        Dim pFlds As IFields = Nothing
        Dim pFld As IField = Nothing
        Dim pFC As IFeatureClass = Nothing
        Dim pLayer As ILayer
        Dim pUID As UID

        Try
            lyrs = Nothing
            pFeatLyr = Nothing
            pFlds = Nothing
            pFld = Nothing
            pFC = Nothing

            Dim pTools As New clsXGPubTools
            pUID = New UID
            pUID.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}" 'feature layer
            lyrs = m_MxDoc.FocusMap.Layers(Nothing, True)
            lyrs.Reset()
            pLayer = lyrs.Next
            Do Until pLayer Is Nothing
                Debug.WriteLine(pLayer.Name)
                If Not argADO Is Nothing Then

                    If TypeOf pLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                        pFeatLyr = pLayer
                        pFC = pFeatLyr.FeatureClass
                        pFlds = pFC.Fields

                        For idx = 0 To pFlds.FieldCount - 1
                            pFld = pFlds.Field(idx)

                            argADO.AddNew()
                            argADO.Fields("LAYER").Value = pFeatLyr.Name.ToUpper
                            argADO.Fields("FIELD").Value = pFld.Name.ToUpper
                            ' Type.ToString gives the enumeration member name, not its number, so
                            ' the stored type is text such as ESRIFIELDTYPEINTEGER.
                            argADO.Fields("TYPE").Value = pFld.Type.ToString.ToUpper
                            argADO.Fields("ALIAS").Value = pFld.AliasName.ToString.ToUpper
                            argADO.Update()

                        Next
                    End If
                End If
                pLayer = lyrs.Next
            Loop
        Catch ex As Exception
            MsgBox("Cannot save layers. (" & ex.Message & ")", MsgBoxStyle.Critical, "XG Publisher")

        End Try

    End Sub

    ''' <summary>
    ''' Copies the GeoSearch file named by m_GeoSearchPath into an XGSearchEngine folder beside the
    ''' PMF file, replacing any earlier copy. The folder is created first, even when no file is then
    ''' copied. If the configured file is missing, the user may browse for another. Declining,
    ''' cancelling the browse or leaving m_GeoSearchPath empty ends the method without copying and
    ''' without a message.
    ''' </summary>
    Private Sub PublishGSEFile()
        Dim sSource, sTarget As String
        Dim dReply As DialogResult
        Dim sFile As String
        Dim sPMFFile As String

        Dim sPath, sFileName As String

        Try
            sTarget = ""
            sPMFFile = ""
            sFileName = ""
            sPath = ""
            sFile = ""
            sSource = ""

            sPMFFile = m_PMFFile


            ' GetFileName fills sFileName and sPath through its by-reference arguments. The folder
            ' name is appended to sPath with no separator added.
            Call GetFileName(sPMFFile, sFileName, sPath)


            sFile = sPath & "XGSearchEngine"

            If Not Directory.Exists(sFile) Then Directory.CreateDirectory(sFile)
            sFile = sFile & "\"



            sTarget = m_GeoSearchPath

            If sTarget = "" Then
                Exit Sub
            End If

            'If file on the network path does not exist, browse for the file
            If Not File.Exists(sTarget) Then
                dReply = MsgBox("Can't find GeoSearch File. " & vbCrLf & _
                                sTarget & vbCrLf & _
                                "Do you want to browse for this file?", MsgBoxStyle.YesNo, "XG Publisher")

                If dReply = System.Windows.Forms.DialogResult.Yes Then
                    sTarget = ""
                    ' On a successful browse, OpenFile fills sSource, and both sTarget and sSource
                    ' then hold the chosen path. Otherwise sTarget stays "", and the File.Exists
                    ' test below fails.
                    If OpenFile(".GSE", "c:\_XGPersonalLayers\GeoSearchBuilder", "GeoSearch File (*.gse)|*.gse", sSource) = True Then sTarget = sSource
                End If


            End If


            If File.Exists(sTarget) Then 'overwrite it

                ' At this point sSource holds the browsed path, or "" when no browse took place.
                If sTarget.ToUpper = sSource.ToUpper Then
                    '//do nothing.....file is already on the network...
                Else

                    GetFileName(sTarget, sFileName, sPath)

                    ' sSource is reused here as the destination: the XGSearchEngine folder plus
                    ' the GeoSearch file's own name. For example, a PMF in D:\Maps\ and a GSE at
                    ' E:\Search\city.gse give D:\Maps\XGSearchEngine\city.gse. When source and
                    ' destination are the same file, nothing is copied.
                    sSource = sFile & sFileName
                    If sSource.ToUpper = sTarget.ToUpper Then
                        '//do nothing....  the file needs to stay in the same argPath
                    Else
                        If File.Exists(sSource) Then
                            ' The old copy is deleted before copying, so a locked destination is
                            ' reported as a replace failure rather than as a publish failure.
                            If Not DeleteFile(sSource) Then
                                MsgBox("Cannot replace existing file. (" & sFileName & ")", MsgBoxStyle.Critical, "XG Publisher")
                                Exit Sub
                            End If
                        End If
                        If Not CopyFile(sTarget, sSource) Then
                            MsgBox("Cannot publish search file. (" & sTarget & ")", MsgBoxStyle.Critical, "XG Publisher")
                            Exit Sub
                        End If
                    End If

                End If
            End If


        Catch ex As Exception
            MsgBox("Cannot publish search file. (" & ex.Message & ")", MsgBoxStyle.Critical, "XG Publisher")

        End Try
    End Sub
    ''' <summary>
    ''' Wraps File.Copy with overwrite enabled, turning any exception into a False result so callers
    ''' can branch instead of catching.
    ''' </summary>
    Private Function CopyFile(ByVal argSource As String, ByVal argTarget As String) As Boolean
        Try
            File.Copy(argSource, argTarget, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Wraps File.Delete, returning False on any exception. File.Delete does not throw for a file
    ''' that does not exist, so that case returns True.
    ''' </summary>
    Private Function DeleteFile(ByVal argFile As String) As Boolean
        Try
            File.Delete(argFile)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one WEBMAP row per ListView2 item, checked or not. The value is the check state, the
    ''' item text and subitems 1 to 3, each followed by "|". For example, a checked item "Streets"
    ''' with subitems a, b and c gives "TRUE|Streets|a|b|c|". An item with fewer than four subitems
    ''' throws on SubItems(3), and the swallowed exception ends the loop.
    ''' </summary>
    Private Sub SaveWebMapSettings(ByVal argADO As ADODB.Recordset)
        Dim item As ListViewItem
        Dim strValue As String
        Try
            strValue = ""
            For Each item In ListView2.Items
                If item.Checked = True Then
                    strValue = "TRUE" & "|" & item.Text & "|"
                Else
                    strValue = "FALSE" & "|" & item.Text & "|"
                End If
                strValue = strValue & item.SubItems(1).Text & "|"
                strValue = strValue & item.SubItems(2).Text & "|"
                strValue = strValue & item.SubItems(3).Text & "|"


                argADO.AddNew()
                argADO.Fields("option").Value = UCase("WebMap")
                argADO.Fields("value").Value = strValue
                argADO.Update()

            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the Access settings database argMDB and fills its tables from the form and the current
    ''' map, reusing pADO for each table in turn. An admin password is saved first when the two
    ''' password boxes match. A mismatch aborts before anything else is written. A non-gold save
    ''' also publishes the GeoSearch file. The domain and field-option tables are written only when
    ''' they exist, and the XGGOLD rows only on a gold save with chkGold checked.
    ''' </summary>
    Private Sub SaveXGFile(ByVal argMDB As String, ByVal argGold As Boolean)
        ' The error handler is installed only outside design mode. In design mode, an error from
        ' this method or from a callee without its own Try reaches the caller instead.
        If Not gvarErr.Design Then
            On Error GoTo Error_in_SaveXGFile
        End If
        gvarErr.Clear()
        Dim pXGConn As New clsGsConn5
        Dim pADO As ADODB.Recordset
        pXGConn.Password = "<settings-db-password>"
        ' If the connection fails, nothing is written, but CloseConnection still runs below.
        If pXGConn.ConnectADO_Access(argMDB) Then
            'save password
            If txtPwd.Text <> "" Then
                ' The password is written only when both boxes are non-empty and equal. A filled
                ' password with an empty verify box is skipped without a message.
                If txtPwdVerify.Text <> "" Then
                    If txtPwdVerify.Text = txtPwd.Text Then
                        pADO = pXGConn.GetRecordset("admin_password")
                        pADO.AddNew()
                        pADO.Fields("password").Value = txtPwd.Text
                        pADO.Update()
                    Else
                        MsgBox("Password is not valid.", MsgBoxStyle.Critical, "DalneRex XG Publisher")
                        pXGConn.CloseConnection()
                        Exit Sub
                    End If
                End If
            End If
            If Not argGold Then PublishGSEFile()

            pADO = pXGConn.GetRecordset("SELECT * FROM Registrations")
            SaveRegistrations(pADO)

            ' This one settings recordset receives rows from SaveSettings and the three
            ' option-style routines that follow, each appending its own option values.
            pADO = pXGConn.GetRecordset("select * from settings")
            SaveSettings(pADO)
            SaveQuickSearchSettings(pADO)
            SaveMapTipSettings(pADO)
            SaveWebMapSettings(pADO)

            pADO = pXGConn.GetRecordset("select * from PROJECTION")
            SaveProjection(pADO)
            pADO = pXGConn.GetRecordset("select * from layersettings")
            SaveLayerSettings(pADO)

            pADO = pXGConn.GetRecordset("select * from opt_identify")
            SaveTabSettings(pADO)


            pADO = pXGConn.GetRecordset("SELECT * FROM SELECT_TOOLS")
            SaveSelectToolSettings(pADO)

            'legacy because of V2
            pADO = pXGConn.GetRecordset("SELECT * FROM XGLINKS")


            pADO = pXGConn.GetRecordset("select * from XGLAYERS")
            SaveLayers(pADO)

            If pXGConn.TableExists("xg_domains") Then
                pADO = pXGConn.GetRecordset("select * from XG_domains")
                SaveDomains(pADO)
            End If
            If pXGConn.TableExists("xg_fieldoptions") Then
                pADO = pXGConn.GetRecordset("select * from XG_FIELDOPTIONS")
                SaveFieldOptions(pADO)
            End If


            pADO = pXGConn.GetRecordset("select * from IMAGES")
            SaveImages(pADO)

            If argGold Then
                If chkGold.Checked Then
                    pADO = pXGConn.GetRecordset("select * from XGGOLD")
                    SaveGold(pADO)
                End If
            End If

        End If

        pXGConn.CloseConnection()
        pADO = Nothing
        pXGConn = Nothing
        Exit Sub
' Logs the error number with this routine's label, records it as the last error and closes the
' connection. Tables already updated before the error keep their rows.
Error_in_SaveXGFile:
        With gvarErr
            .LogErr(.Number, "frmXGPub41.Error_in_SaveXGFile", 0)
            .SetLastError(.Number)
        End With
        pXGConn.CloseConnection()
    End Sub


#End Region


    ''' <summary>
    ''' Opens the settings database read-only and returns the value column of the first settings row
    ''' whose option is 'GeoCodeDbOrigPath'. The result is "" when the connection fails, no row
    ''' matches or any exception occurs. A null value also gives "", since DBNull's ToString returns
    ''' an empty string.
    ''' </summary>
    Friend Function GetGeoCodeOrigPath(ByVal argGSSFile As String) As String
        Dim pXGConn As clsGsConn5
        Dim pADO As ADODB.Recordset
        Dim sql As String
        Dim sVal As String
        Try
            pXGConn = New clsGsConn5
            sVal = ""
            sql = "select * from settings where option = 'GeoCodeDbOrigPath'"
            pXGConn.IsReadOnly = True
            pXGConn.Password = "<settings-db-password>"
            If pXGConn.ConnectADO_Access(argGSSFile) Then
                pADO = pXGConn.GetRecordset(sql)
                If Not pADO Is Nothing Then
                    If pADO.EOF Then

                    Else
                        sVal = pADO.Fields("value").Value.ToString
                    End If
                End If
                pXGConn.CloseConnection()
            End If
            pXGConn = Nothing
            Return sVal
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Follows the same read-only pattern as GetGeoCodeOrigPath for option 'ZOOMCLOSE'. The value
    ''' is returned as raw text, and "" means missing or unreadable, so callers must parse it and
    ''' treat "" as unset.
    ''' </summary>
    Friend Function GetZoomClose(ByVal argGSSFile As String) As String
        Dim pXGConn As clsGsConn5
        Dim pADO As ADODB.Recordset
        Dim sql As String
        Dim sVal As String
        Try
            pXGConn = New clsGsConn5
            sVal = ""
            sql = "select * from settings where option = 'ZOOMCLOSE'"
            pXGConn.IsReadOnly = True
            pXGConn.Password = "<settings-db-password>"
            If pXGConn.ConnectADO_Access(argGSSFile) Then
                pADO = pXGConn.GetRecordset(sql)
                If Not pADO Is Nothing Then
                    If pADO.EOF Then

                    Else
                        sVal = pADO.Fields("value").Value.ToString
                    End If
                End If
                pXGConn.CloseConnection()
            End If
            pXGConn = Nothing
            Return sVal
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads every settings row and returns column 1 of the row whose column 0 equals PROJECTION in
    ''' any letter case. Because the loop runs to the end, the last matching row wins. Columns are
    ''' read by position, so the table's first two columns must be the option name and its value.
    ''' There is no Try block, and the connection is not set read-only, so errors propagate to the
    ''' caller.
    ''' </summary>
    Private Function GetGSEProjection(ByVal argFile) As String

        Dim sProjection As String = ""
        Dim pXGDBConn As clsGsConn5
        Dim pADO As ADODB.Recordset

        pXGDBConn = New clsGsConn5
        pXGDBConn.Password = "<settings-db-password>"
        ' When the connection fails, the method returns "", the same as when no PROJECTION row
        ' exists.
        If pXGDBConn.ConnectADO_Access(argFile) Then

            pADO = pXGDBConn.GetRecordset("select * from settings")

            Do Until pADO.EOF
                If pADO.Fields(0).Value.ToString.ToUpper = "PROJECTION" Then
                    sProjection = pADO.Fields(1).Value.ToString
                End If
                pADO.MoveNext()
            Loop

            pXGDBConn.CloseConnection()
        End If

        pADO = Nothing
        pXGDBConn = Nothing


        Return sProjection


    End Function

End Class
