' Loads a publication's layer definitions and web-map list from an Access settings file, and
' handles the form's buttons and startup events. BuildMapLayers reads over a read-only ADO
' connection in two passes: it first creates one top-level layer per distinct name with its
' identify tabs, then applies option/value rows to every layer held by m_Import. ReadWebSettings
' merges WEBMAP rows into ListView2. The web-map buttons edit, save and load ListView2 rows, which
' always have text plus three sub-items. The Activated handler does its one-time setup under the
' m_Started flag.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports System.Runtime.InteropServices
Imports dotNetDataConnection5
Imports ADODB
Imports System.IO
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports IxtaVik.Shared5

Partial Friend Class frmXGPub41
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills m_Import from argGSSFile. The first pass adds layers and their tabs; the second pass
    ''' applies settings by looking each layer up again by name. If the connection fails, nothing is
    ''' added. Any exception ends the method without a message, which can leave m_Import partly
    ''' filled.
    ''' </summary>
    Friend Sub BuildMapLayers(ByVal argGSSFile As String)

        Try

            Dim pConn As New clsGsConn5
            Dim pRs, pSearchRs As ADODB.Recordset
            Dim pSQL As String
            Dim pLayer As clsXGLayer = Nothing

            Dim i As Integer

            ' Grouping by layer yields one row per distinct layer name, so each name becomes
            ' exactly one layer, however many settings rows it has.
            pSQL = "select layer from layersettings group by layer"

            With pConn
                .IsReadOnly = True
                .Password = "YOUR_DB_PASSWORD"
                ' The connection is closed in the Finally below only when it opened; on failure
                ' the method skips straight to clearing its references.
                If .ConnectADO_Access(argGSSFile) Then
                    Try

                    pRs = pConn.GetRecordset(pSQL)
                    If Not pRs Is Nothing Then
                        Do While Not pRs.EOF
                            ' i counts layers from 1 and is passed to CreateXGLayer, while
                            ' XGChildIndex stores the zero-based position. For example, the third
                            ' distinct name gets i = 3 and XGChildIndex = 2.
                            i = i + 1
                            pLayer = m_Import.CreateXGLayer(i, Nothing)

                            pLayer.XGLayerName = CStr(pRs.Fields("layer").Value)
                            ' A parent index of -1 and level 1 mark every layer built here as a
                            ' root entry in the layer tree.
                            pLayer.XGParentIndex = -1
                            pLayer.XGLevel = 1
                            pLayer.XGChildIndex = i - 1
                            m_Import.AddXGLayer(pLayer)
                            ' Get Tabs for this layer
                            With pLayer

                                ' Doubling single quotes keeps a name that contains an apostrophe
                                ' from ending the SQL literal early. Each row of opt_identify for
                                ' this layer becomes one tab.
                                pSearchRs = pConn.GetRecordset("select * from opt_identify where layer = '" & Replace(.XGLayerName, "'", "''") & "'")
                                If Not pSearchRs Is Nothing Then
                                    Do Until pSearchRs.EOF

                                        Dim aTab As clsXGLayerTab
                                        aTab = New clsXGLayerTab

                                        ' A null column leaves that tab property at its default,
                                        ' except connection, image path and default field, which
                                        ' are set to "" explicitly.
                                        If Not IsDBNull(pSearchRs.Fields("b_order").Value) Then aTab.TabOrder = CInt(pSearchRs.Fields("b_order").Value)
                                        If Not IsDBNull(pSearchRs.Fields("button").Value) Then aTab.TabName = CStr(pSearchRs.Fields("button").Value)
                                        If Not IsDBNull(pSearchRs.Fields("rel_database").Value) Then aTab.TabConnection = CStr(pSearchRs.Fields("rel_database").Value) Else aTab.TabConnection = ""
                                        If Not IsDBNull(pSearchRs.Fields("rel_field").Value) Then aTab.TabTableField = CStr(pSearchRs.Fields("rel_field").Value)
                                        If Not IsDBNull(pSearchRs.Fields("rel_table").Value) Then aTab.TabTable = CStr(pSearchRs.Fields("rel_table").Value)
                                        If Not IsDBNull(pSearchRs.Fields("shp_field").Value) Then aTab.TabShpField = CStr(pSearchRs.Fields("shp_field").Value)
                                        If Not IsDBNull(pSearchRs.Fields("image_path").Value) Then aTab.TabImagePath = CStr(pSearchRs.Fields("image_path").Value) Else aTab.TabImagePath = ""
                                        If Not IsDBNull(pSearchRs.Fields("defaultfield").Value) Then aTab.TabDefaultField = CStr(pSearchRs.Fields("defaultfield").Value) Else aTab.TabDefaultField = ""
                                        ' CBool turns the stored update flag into a Boolean. A
                                        ' value that cannot be converted throws, and the outer
                                        ' Catch then ends the whole build.
                                        If Not IsDBNull(pSearchRs.Fields("update").Value) Then aTab.TabUpdate = CBool(pSearchRs.Fields("update").Value)
                                        .AddTab(aTab)
                                        pSearchRs.MoveNext()

                                    Loop

                                End If
                            End With
                            pRs.MoveNext()

                        Loop

                        ' Now update with settings
                        Dim strOption As String

                        ' This second pass walks every layer m_Import holds, so settings are
                        ' applied only after all layers and tabs exist.
                        For i = 0 To m_Import.XGLayerCnt - 1

                            pLayer = m_Import.GetXGLayer(i)
                            ' pRs is reused here. The first-pass recordset is already at EOF, so
                            ' losing it loses nothing.
                            pRs = pConn.GetRecordset("select * from layersettings where layer = '" & Replace(pLayer.XGLayerName, "'", "''") & "'")
                            If Not pRs Is Nothing Then
                                Do Until pRs.EOF

                                    strOption = pRs.Fields("option").Value.ToString

                                    ' Options not listed here are ignored. The value column is
                                    ' read with CStr, so a null value for a listed option throws
                                    ' and ends the build.
                                    Select Case strOption
                                        Case "DEFAULTFIELD"
                                            pLayer.XGDefaultField = CStr(pRs.Fields("value").Value)
                                        Case "PHOTOPATH"
                                            pLayer.XGPhotoPath = CStr(pRs.Fields("value").Value)
                                        Case "XGIMAGEMANAGER"
                                            pLayer.XGImageLink = CStr(pRs.Fields("value").Value)
                                        Case "ALLOWID"
                                            ' Only "YES" in any letter case enables identify;
                                            ' every other value, including an empty one, sets
                                            ' AllowID to False.
                                            If pRs.Fields("VALUE").Value.ToString.ToUpper = "YES" Then
                                                pLayer.AllowID = True
                                            Else
                                                pLayer.AllowID = False
                                            End If
                                        Case "FULLDSN"
                                            pLayer.FullDSN = CStr(pRs.Fields("value").Value)
                                        Case "DATASETNAME"
                                            pLayer.DataSetName = CStr(pRs.Fields("VALUE").Value)
                                        Case "DATASOURCETYPE"
                                            pLayer.XGDataSourceType = CStr(pRs.Fields("VALUE").Value)
                                        Case "WORKSPACEPATH"
                                            pLayer.WorkspacePath = CStr(pRs.Fields("VALUE").Value)
                                        Case "SHAPETYPE"
                                            pLayer.XGShapeType = CStr(pRs.Fields("VALUE").Value)
                                    End Select

                                    pRs.MoveNext()

                                Loop
                            End If
                        Next
                        pRs = Nothing
                    End If
                    Finally
                    ' Runs even when reading throws, so the file is closed before the outer Catch
                    ' swallows the error.
                    .CloseConnection()
                    End Try
                End If
            End With
            pConn = Nothing
            pRs = Nothing

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Merges WEBMAP rows from the settings table into ListView2. Each value is
    ''' "checked|name|type|url|coordinate system". For example, "TRUE|Streets|ArcIMS|u|cs" adds a
    ''' checked row named Streets, unless that name is already listed. Any error stops reading
    ''' silently.
    ''' </summary>
    Private Sub ReadWebSettings(ByVal argGSS As String)

        Try

            ' Retrieve Web Settings
            Dim pGSConn As clsGsConn5
            Dim pRs As ADODB.Recordset

            pGSConn = New clsGsConn5
            With pGSConn

                .IsReadOnly = True
                .Password = "YOUR_DB_PASSWORD"
                If .ConnectADO_Access(argGSS) Then
                    Try

                    pRs = pGSConn.GetRecordset("select * from settings")
                    If Not pRs Is Nothing Then
                        Do While Not pRs.EOF
                            ' The option name is upper-cased, so "webmap" and "WEBMAP" both match.
                            Select Case UCase(pRs.Fields("option").Value)

                                Case "WEBMAP"
                                    Dim strValue As String = pRs.Fields("value").Value.ToString
                                    Dim strArray() As String = strValue.Split("|"c)
                                    Dim lvi_Item As ListViewItem
                                    Dim blnAdd As Boolean = True
                                    ' A name already in the list, compared case-insensitively,
                                    ' only has its check state updated; its type, URL and
                                    ' coordinate system stay unchanged.
                                    For Each lvi_Item In Me.ListView2.Items
                                        If lvi_Item.Text.ToUpper = strArray(1).ToUpper Then
                                            blnAdd = False
                                            ' Only "TRUE", in any case, checks the item; any other
                                            ' text unchecks it.
                                            If strArray(0).ToUpper = "TRUE" Then
                                                lvi_Item.Checked = True
                                            Else
                                                lvi_Item.Checked = False
                                            End If
                                            Exit For
                                        End If
                                    Next
                                    If blnAdd = True Then
                                        lvi_Item = Me.ListView2.Items.Add(strArray(1))
                                        If strArray(0).ToUpper = "TRUE" Then
                                            lvi_Item.Checked = True
                                        Else
                                            lvi_Item.Checked = False
                                        End If
                                        ' Sub-items are added in the order type, URL, coordinate
                                        ' system, which matches the SubItems(1) to (3) indexes
                                        ' used by the edit, save and selection handlers.
                                        lvi_Item.SubItems.Add(strArray(2))  ' type
                                        lvi_Item.SubItems.Add(strArray(3))  ' url
                                        lvi_Item.SubItems.Add(strArray(4))  ' coordinate system
                                    End If

                            End Select
                            pRs.MoveNext()

                        Loop

                    End If
                    Finally
                    ' Closes the settings file even when a malformed row throws.
                    .CloseConnection()
                    End Try

                End If
            End With

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Opens the packaging dialog modally and pre-fills it with the publication path only when that
    ''' file exists. The dialog is disposed after it closes.
    ''' </summary>
    Private Sub butPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPackage.Click
        Dim pfrmPackage As frmPackage
        Dim strFile As String
        strFile = Me.txtPubPath.Text
        pfrmPackage = New frmPackage
        pfrmPackage.StartPosition = FormStartPosition.CenterParent
        If System.IO.File.Exists(strFile) = True Then
            pfrmPackage.TextBox1.Text = strFile
        End If
        pfrmPackage.ShowDialog(Me)
        pfrmPackage.Dispose()
        pfrmPackage = Nothing
    End Sub

    Private Sub butSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSettings.Click

    End Sub

    ''' <summary>
    ''' Adds a placeholder row with all three sub-items, so later code that reads SubItems(1) to (3)
    ''' finds them.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

        Dim lvi_Item As ListViewItem

        lvi_Item = Me.ListView2.Items.Add("New Item")
        lvi_Item.SubItems.Add("ArcIMS")
        lvi_Item.SubItems.Add("http://")
        lvi_Item.SubItems.Add("GCS_WGS_1984")

    End Sub

    ''' <summary>
    ''' Copies the editor fields back into the first selected row, using the same column order that
    ''' ListView2_SelectedIndexChanged uses to fill them.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        If Me.ListView2.SelectedItems.Count > 0 Then
            Dim lvi_Item As ListViewItem
            lvi_Item = Me.ListView2.SelectedItems.Item(0)
            lvi_Item.Text = Me.TextBox11.Text
            lvi_Item.SubItems(1).Text = Me.ComboBox23.Text
            lvi_Item.SubItems(2).Text = Me.TextBox13.Text
            lvi_Item.SubItems(3).Text = Me.ComboBox24.Text
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first selected row, even when several are selected.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click

        Dim lvi_Item As ListViewItem
        If Me.ListView2.SelectedItems.Count > 0 Then
            Me.ListView2.Items.Remove(Me.ListView2.SelectedItems(0))
        End If

    End Sub

    ''' <summary>
    ''' Saves ListView2 as a .lst file: fields are joined with "|" and every row ends with "^". For
    ''' example, two rows give "A|t|u|c^B|t|u|c^". The checked state is not written. Errors are
    ''' shown in a message box.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        Try

            Dim sfd_Save As New SaveFileDialog
            Dim lvi_Item As ListViewItem
            Dim strSave As String
            Dim dr_Result As DialogResult
            Dim strFile As String
            Dim aWriter As StreamWriter
            sfd_Save.DefaultExt = "lst"
            sfd_Save.Filter = "Web Map List (*.lst)|*.lst"

            dr_Result = sfd_Save.ShowDialog()
            If dr_Result = Windows.Forms.DialogResult.OK Then
                strSave = ""
                For Each lvi_Item In Me.ListView2.Items
                    strSave = strSave & lvi_Item.Text & "|" & lvi_Item.SubItems(1).Text & "|" & lvi_Item.SubItems(2).Text & "|" & lvi_Item.SubItems(3).Text
                    strSave = strSave & "^"
                Next
                strFile = sfd_Save.FileName
                aWriter = New StreamWriter(strFile)
                ' The Finally closes the writer even if Write throws, so the file handle is
                ' released before the outer Catch runs.
                Try
                    aWriter.Write(strSave)
                Finally
                    aWriter.Close()
                End Try
            End If
        Catch ex As Exception
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces ListView2 with rows read from a .lst file in the format Button28 writes. Errors are
    ''' swallowed, and the list may already have been cleared by then.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click

        Try

            Dim ofd_open As New OpenFileDialog
            Dim lvi_Item As ListViewItem
            Dim dr_Result As DialogResult
            Dim strFile As String
            Dim aReader As StreamReader
            Dim strOpen As String
            Dim strArray() As String
            Dim strArray2() As String
            Dim strRow As String

            ofd_open.DefaultExt = "lst"
            ofd_open.Filter = "Web Map List (*.lst)|*.lst"
            dr_Result = ofd_open.ShowDialog()
            If dr_Result = Windows.Forms.DialogResult.OK Then
                strFile = ofd_open.FileName
                aReader = New System.IO.StreamReader(strFile)
                strOpen = aReader.ReadToEnd
                aReader.Close()
                ' The list is cleared before parsing, so the loaded file replaces the rows rather
                ' than adding to them.
                Me.ListView2.Items.Clear()
                ' A trailing "^" leaves an empty last element. The empty-name check below skips
                ' it, together with any row whose name is blank.
                strArray = strOpen.Split("^"c)
                For Each strRow In strArray
                    strArray2 = strRow.Split("|"c)
                    If Not strArray2(0) = "" Then
                        lvi_Item = Me.ListView2.Items.Add(strArray2(0))
                        lvi_Item.SubItems.Add(strArray2(1))
                        lvi_Item.SubItems.Add(strArray2(2))
                        lvi_Item.SubItems.Add(strArray2(3))
                    End If
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the reader path from the application path stored in the registry with GetSetting,
    ''' adds a trailing backslash if needed, and starts the reader with the publication path as its
    ''' argument.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim strPath As String = ""

        strPath = GetSetting("GeoSyncXG", "Startup", "ApplicationPath", "")

        If Not strPath.EndsWith("\") Then strPath = strPath & "\"
        strPath = strPath & "GeoSyncXG.exe"
        If System.IO.File.Exists(strPath) Then
            Process.Start(strPath, Me.txtPubPath.Text)
        Else
            MsgBox("Could not find XG Reader")
        End If


    End Sub

    ''' <summary>
    ''' Loads the selected row into the editor fields and enables the update and remove buttons.
    ''' With no selection, nothing changes.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        If Me.ListView2.SelectedItems.Count > 0 Then
            Dim lvi_Item As ListViewItem
            lvi_Item = Me.ListView2.SelectedItems.Item(0)
            Me.TextBox11.Text = lvi_Item.Text
            Me.ComboBox23.Text = lvi_Item.SubItems(1).Text
            Me.TextBox13.Text = lvi_Item.SubItems(2).Text
            Me.ComboBox24.Text = lvi_Item.SubItems(3).Text
            Me.Button26.Enabled = True
            Me.Button27.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the search-builder folder exists or was just created. It creates the
    ''' parent folder first when missing, and returns False on any exception.
    ''' </summary>
    Private Function CreateGeoSearchFolders() As Boolean

        Try

            If System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder")) Then
                Return True
            End If

            If Not System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers")) Then
                System.IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_xgpersonallayers"))
            End If

            System.IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder"))
            ' The final existence check, not the create call, decides the result.
            Return System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder"))

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Takes the last entry in the application's template list as the map document and passes it,
    ''' with m_MXDPath, to GetFileName. g_MXDFile is assigned even when there are no templates,
    ''' copying whatever m_MXDFile already holds.
    ''' </summary>
    Private Sub FindMXDFile()
        Try
            Dim strTemp As String = ""

            Dim gTemplates As ESRI.ArcGIS.Framework.ITemplates

            gTemplates = Me.m_application.Templates
            If gTemplates.Count > 0 Then
                m_MXDFile = gTemplates.Item(gTemplates.Count - 1)
                GetFileName(m_MXDFile, strTemp, m_MXDPath)
            End If
            g_MXDFile = m_MXDFile
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the Publisher extension is currently checked out. Any exception is reported
    ''' as esriLicenseUnavailable.
    ''' </summary>
    Private Function CheckforArcPublisher() As esriLicenseStatus

        Try
            Dim pAOInit As AoInitialize = New AoInitialize
            Dim pLicStatus As esriLicenseStatus = esriLicenseStatus.esriLicenseUnavailable

            pLicStatus = pAOInit.IsExtensionCheckedOut(esriLicenseExtensionCode.esriLicenseExtensionCodePublisher)
            Return pLicStatus
        Catch ex As Exception
            Return esriLicenseStatus.esriLicenseUnavailable
        End Try

    End Function

    ''' <summary>
    ''' Runs setup only on the first activation, because m_Started is set before any work. Later
    ''' activations do nothing, even if setup failed.
    ''' </summary>
    Private Sub frmXGPub41_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Try


            Dim pLicStatus As esriLicenseStatus
            Dim strReg As String = ""
            If m_Started = False Then

                m_Started = True
                'Check for ArcPublisher license.  Must do this here because
                'if done in AddIn module ASM crashed ArcMap.
                pLicStatus = CheckforArcPublisher()
                If Not pLicStatus = esriLicenseStatus.esriLicenseCheckedOut Then

                End If

                Me.Text = "GeoSync XG Publisher (" + Application.ProductVersion + ")"

                ' Setup requires the focus map to have a spatial reference; without one, the form
                ' shows an error and closes.
                If Not m_MxDoc.FocusMap.SpatialReference Is Nothing Then

                    m_MxDoc.RelativePaths = True

                    If CreateGeoSearchFolders() = False Then
                        MsgBox("Warning: Unable to create GeoSearchFolder. " + vbCrLf + "c:\_xgpersonallayers\geosearchbuilder", MsgBoxStyle.Information, "GeoSync XG Publisher")
                    End If

                    FindMXDFile()
                    ' The form is disabled with a wait cursor while the lists fill. If a step
                    ' throws, the Catch closes the form instead of restoring it.
                    Me.Enabled = False
                    Me.Cursor = Cursors.WaitCursor

                    ' gvarGold is read after PopulateLicenseSettings runs, so that call has to
                    ' stay ahead of the chkGold line.
                    PopulateLicenseSettings()
                    Me.chkGold.Visible = gvarGold
                    Me.butSettings.Visible = True
                    PopulateGeneralSettings()

                    ' The general settings are populated before the general list and layer tree
                    ' are filled.
                    FillGeneralList()
                    FillLayerTree()

                    Me.Cursor = Cursors.Default
                    Me.Enabled = True
                Else
                    MsgBox("SpatialReference not set.  Cannot continue.", MsgBoxStyle.Critical, "GeoSync XG Publisher")
                    Me.Close()
                End If

            End If

        Catch ex As Exception
            MsgBox("Error: " + ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
            Me.Close()
        End Try
    End Sub

    Private Sub frmXGPub41_AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AutoSizeChanged

    End Sub

    ''' <summary>
    ''' Sets the title on load; Activated sets the same title again on first activation.
    ''' </summary>
    Private Sub frmXGPub41_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.Text = "GeoSync XG Publisher (" + Application.ProductVersion + ")"
        Catch ex As Exception

        End Try

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ShowHelpTopic("http://www.help-site.example/index.php?option=com_content&view=article&id=123")
    End Sub

    ''' <summary>
    ''' Shows media setup modally, then rebuilds the layer tree so changes made in that dialog
    ''' appear.
    ''' </summary>
    Private Sub butMediaSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMediaSetup.Click
        Dim pfrmMediaSetup As frmMediaSetup
        pfrmMediaSetup = New frmMediaSetup
        pfrmMediaSetup.ShowDialog()
        pfrmMediaSetup.Dispose()
        pfrmMediaSetup = Nothing
        FillLayerTree()
    End Sub


End Class
