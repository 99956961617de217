' Holds program-wide state and helpers that rebuild an in-memory list of map feature layers and
' attach media links and tabs read from an Access database. The state includes the settings
' object, the map, flags and the current map document path. RefreshXGLayerswithMedia walks every
' layer in the map and builds one record per valid feature layer. It then calls GetMediaLinkTabs,
' which finds the database through GetMediaSourcePath and GetTmpDBPath. CheckforRelativePath
' stores paths under the map document's folder with a "<PMFPATH>" placeholder, and GetTmpDBPath
' expands it back. Both depend on g_MXDFile and g_XGSettings being set first.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase

Module modXGConstant
    ' 
    'tracking variables 
    '
    Public gvarName As String
    Public gvarPMF As Boolean

    '2010.07.06
    Public gvarIMStr As String
    Public gvarIMFlag As Boolean
    Public gvarMap As ESRI.ArcGIS.Carto.IMap

    '3.0.8
    Public gvarIM2flag As Boolean
    Public gvarGoldDate As Date
    Public gvarGold As Boolean = False
    Public gvarGeoSearch As Boolean = False
    Public gvarPublisherDate As Date
    Public gvarTrial As Boolean
    Public g_XGSettings As IxtaVik.Shared5.clsXGSettings

    '3.0.9
    Public gvarEditing As Boolean = False
    Public gvarMedia As Boolean = False

    '3.2.1
    Public gvarPictometry As Boolean = False

    ''' <summary>
    ''' Path of the current map document; GetMXDBasePath derives from it the folder used for
    ''' placeholder expansion and for finding a media database next to the map.
    ''' </summary>
    Public g_MXDFile As String = ""

    Public g_XGRegister10 As New IxtaVik.Shared5.clsRegister10

    ''' <summary>
    ''' Root folder of the GeoSearch files, as clsXGGs last found it.
    ''' </summary>
    Public g_Rootpath As String = ""

    ''' <summary>
    ''' Opens a help page (an address) in the browser; an empty topic opens nothing.
    ''' </summary>
    Public Sub ShowHelpTopic(ByVal argTopic As String)
        ' An empty topic returns before Process.Start; a failure to start the browser is reported
        ' in a message box instead of being thrown.
        If argTopic = "" Then Exit Sub
        Try
            Process.Start(argTopic)
        Catch ex As Exception
            MsgBox("Cannot open help: " & argTopic, MsgBoxStyle.Information, "GeoSync XG")
        End Try
    End Sub

#Region "GeoSearch"

    ''' <summary>
    ''' Declares the ANSI entry point of the HTML Help API; the constants below are values for its
    ''' uCommand argument.
    ''' </summary>
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" _
        Alias "HtmlHelpA" (ByVal hwndCaller As Integer, _
        ByVal pszFile As String, ByVal uCommand As Integer, _
                           ByVal dwData As Integer) As Integer

    Public Const HH_DISPLAY_TOPIC As Integer = &H0
    Public Const HH_SET_WIN_TYPE As Integer = &H4
    Public Const HH_GET_WIN_TYPE As Integer = &H5
    Public Const HH_GET_WIN_HANDLE As Integer = &H6
    Public Const HH_DISPLAY_TEXT_POPUP As Integer = 14 ' /* display string resource id or text in a popup window */
    Public Const HH_HELP_CONTEXT As Integer = 15 ' /* display mapped numeric value in dwData */
    Public Const HH_TP_HELP_CONTEXTMENU As Integer = 16 ' /* text popup help, same as WinHelp HELP_CONTEXTMENU */
    Public Const HH_TP_HELP_WM_HELP As Integer = 17 ' /* text popup help, same as WinHelp HELP_WM_HELP */

#End Region


    ''' <summary>
    ''' Returns the folder value that GetFileName leaves in StrBasePath for g_MXDFile, or an empty
    ''' string when g_XGSettings is not set. Callers either trim a trailing backslash or append a
    ''' relative path directly, so the form of this value matters to them.
    ''' </summary>
    Function GetMXDBasePath() As String
        Dim strBaseName = ""
        Dim StrBasePath = ""
        If Not g_XGSettings Is Nothing Then
            GetFileName(g_MXDFile, strBaseName, StrBasePath)
        End If

        Return StrBasePath
    End Function

    ''' <summary>
    ''' Scans the settings' layers in order and returns the first whose dataset name and workspace
    ''' path both match, ignoring case. It returns Nothing when settings are missing, nothing
    ''' matches, or any access throws. argSource must be in the stored form, which may be
    ''' "&lt;PMFPATH&gt;\..." or the literal "SDE".
    ''' </summary>
    Friend Function GetXGLayerbyDataset(ByVal argSource As String, ByVal argDataset As String) As IxtaVik.Shared5.clsXGLayer
        Dim I As Integer
        Dim mXGLayer As IxtaVik.Shared5.clsXGLayer
        Try

            If g_XGSettings Is Nothing Then
                Return Nothing
            End If

            For I = 0 To g_XGSettings.XGLayerCnt - 1
                mXGLayer = g_XGSettings.GetXGLayer(I)
                If mXGLayer.DataSetName.ToUpper = argDataset.ToUpper And mXGLayer.WorkspacePath.ToUpper = argSource.ToUpper Then
                    Return mXGLayer
                End If
            Next

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reduces an ADO field type to one of four category names; any type not listed, such as
    ''' adNumeric or adGUID, yields an empty string.
    ''' </summary>
    Friend Function TranslateADOFieldType(ByVal argFld As ADODB.Field) As String
        Select Case argFld.Type
            Case ADODB.DataTypeEnum.adLongVarChar, ADODB.DataTypeEnum.adLongVarWChar
                Return "TEXT"
            Case ADODB.DataTypeEnum.adWChar, ADODB.DataTypeEnum.adVarWChar, ADODB.DataTypeEnum.adVarChar, ADODB.DataTypeEnum.adChar
                Return "TEXT"
            Case ADODB.DataTypeEnum.adWChar, ADODB.DataTypeEnum.adVarWChar, ADODB.DataTypeEnum.adVarChar, ADODB.DataTypeEnum.adChar
                Return "TEXT"
            Case ADODB.DataTypeEnum.adBinary
                Return "BINARY"
            Case ADODB.DataTypeEnum.adBoolean
                Return "BOOLEAN"
            Case ADODB.DataTypeEnum.adDate, ADODB.DataTypeEnum.adDBDate, ADODB.DataTypeEnum.adDBTime, ADODB.DataTypeEnum.adFileTime, ADODB.DataTypeEnum.adDBTimeStamp
                Return "DATE"
            Case ADODB.DataTypeEnum.adCurrency, ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adTinyInt, ADODB.DataTypeEnum.adVarNumeric
                Return "NUMBER"
            Case ADODB.DataTypeEnum.adBigInt, ADODB.DataTypeEnum.adDouble, ADODB.DataTypeEnum.adInteger
                Return "NUMBER"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Expands a leading "&lt;MXDPATH&gt;" or "&lt;PMFPATH&gt;" into the map document folder with
    ''' its trailing backslash trimmed. When a replacement happens, the whole string is upper-cased;
    ''' otherwise it comes back unchanged. Example: folder "C:\Maps\" and
    ''' "&lt;PMFPATH&gt;\Media\a.mdb" give "C:\MAPS\MEDIA\A.MDB".
    ''' </summary>
    Friend Function GetTmpDBPath(ByVal argMediaSourceDB As String) As String
        Dim mResult As String = ""

        If argMediaSourceDB.ToUpper.StartsWith("<MXDPATH>") Then
            mResult = GetMXDBasePath()
            mResult = mResult.TrimEnd(CChar("\"))
            argMediaSourceDB = argMediaSourceDB.ToUpper.Replace("<MXDPATH>", mResult)
        End If

        If argMediaSourceDB.ToUpper.StartsWith("<PMFPATH>") Then
            mResult = GetMXDBasePath()
            mResult = mResult.TrimEnd(CChar("\"))
            argMediaSourceDB = argMediaSourceDB.ToUpper.Replace("<PMFPATH>", mResult)
        End If
        Return argMediaSourceDB
    End Function

    ''' <summary>
    ''' Fills the given layer with media data and returns the same object on every path. The first
    ''' query sets the image link, photo path and HasXGImageLink from the first row whose
    ''' featureclass matches the dataset name, ignoring case. The second query adds one tab per
    ''' matching row. If the database cannot be opened, the layer comes back unchanged; on an error
    ''' it keeps whatever was set before the failure.
    ''' </summary>
    Friend Function GetMediaLinkTabs(ByVal argXGLayer As IxtaVik.Shared5.clsXGLayer) As IxtaVik.Shared5.clsXGLayer
        Dim md As dotNetDataConnection5.clsGsConn5 = Nothing
        Try

            Dim mSourceDBFile As String = GetMediaSourcePath()
            Dim mMediaLink As String = ""
            Dim mTab As IxtaVik.Shared5.clsXGLayerTab
            Dim mrst As ADODB.Recordset

            ' GetMediaSourcePath may return the placeholder form, so the file name is appended
            ' first and the result is then expanded. Example: "<PMFPATH>\XGMediaSources" becomes
            ' "<PMFPATH>\XGMediaSources\XGMediaSources.mdb", then
            ' "C:\MAPS\XGMEDIASOURCES\XGMEDIASOURCES.MDB" for folder "C:\Maps\".
            mSourceDBFile = CheckforSlash(mSourceDBFile) & "XGMediaSources.mdb"
            mSourceDBFile = GetTmpDBPath(mSourceDBFile)

            If Not mSourceDBFile Is Nothing Then
                md = New dotNetDataConnection5.clsGsConn5
                If md.ConnectADO_Access(mSourceDBFile) Then

                    ' Single quotes are doubled so the path stays inside the SQL string literal.
                    ' The value is compared exactly as stored, including the "<PMFPATH>" or "SDE"
                    ' forms that RefreshXGLayerswithMedia produces.
                    mrst = md.GetRecordset("select * from qryMediaSources where datasourcepath = '" & Replace(argXGLayer.WorkspacePath, "'", "''") & "'")
                    If Not mrst Is Nothing Then

                        Do Until mrst.EOF
                            ' The query filters only by workspace, so the dataset is matched here
                            ' without regard to case, and the loop stops at the first hit.
                            If mrst.Fields("featureclass").Value.ToString.ToUpper = argXGLayer.DataSetName.ToUpper Then
                                argXGLayer.XGImageLink = mrst.Fields("medialink").Value.ToString

                                argXGLayer.XGPhotoPath = mrst.Fields("imagepath").Value.ToString

                                ' A database null converts to an empty string through ToString, so
                                ' a missing link counts as no link.
                                If argXGLayer.XGImageLink = "" Then
                                    argXGLayer.HasXGImageLink = False
                                Else
                                    argXGLayer.HasXGImageLink = True
                                End If

                                mMediaLink = mrst.Fields("medialink").Value.ToString

                                Exit Do
                            End If
                            mrst.MoveNext()
                        Loop
                    End If

                    ' Ordering by b_order makes AddTab receive the tabs in button order; every
                    ' matching row becomes a tab, with no check for duplicates.
                    mrst = md.GetRecordset("select * from qryMediaTabs where datasourcepath = '" & Replace(argXGLayer.WorkspacePath, "'", "''") & "' order by b_order")
                    If Not mrst Is Nothing Then

                        Do Until mrst.EOF
                            If mrst.Fields("featureclass").Value.ToString.ToUpper = argXGLayer.DataSetName.ToUpper Then
                                mTab = New IxtaVik.Shared5.clsXGLayerTab

                                With mTab

                                    ' Raw field values are handed to the tab properties. A failure
                                    ' here jumps to the Catch, which closes the connection and
                                    ' keeps tabs already added.
                                    .TabConnection = mrst.Fields("rel_database").Value
                                    .TabName = mrst.Fields("button").Value
                                    .TabOrder = mrst.Fields("b_order").Value
                                    .TabShpField = mrst.Fields("shp_field").Value
                                    .TabDefaultField = mrst.Fields("defaultfield").Value
                                    .TabTable = mrst.Fields("rel_table").Value
                                    .TabTableField = mrst.Fields("rel_field").Value
                                    .TabUpdate = mrst.Fields("update").Value
                                    .AllowAdd = mrst.Fields("allowadd").Value
                                    .AllowDelete = mrst.Fields("allowdelete").Value
                                    .TabImagePath = mrst.Fields("image_path").Value

                                    argXGLayer.AddTab(mTab)
                                End With

                            End If
                            mrst.MoveNext()
                        Loop
                    End If

                    ' The connection is closed here only when it was opened; the Catch below
                    ' closes it on the error path.
                    md.CloseConnection()
                End If

                md = Nothing
                mrst = Nothing

            End If
            Return argXGLayer

        Catch ex As Exception
            If Not md Is Nothing Then
                Try
                    md.CloseConnection()
                Catch
                End Try
            End If
            Return argXGLayer
        End Try

    End Function

    ''' <summary>
    ''' Performs the same first lookup as GetMediaLinkTabs but only returns the medialink text. The
    ''' result is empty when there is no match, no database can be opened, or an error occurs.
    ''' </summary>
    Friend Function GetMediaLinkString(ByVal argSource As String, ByVal argDataset As String) As String
        Try
            Dim mSourceDBFile As String = GetMediaSourcePath()
            Dim mMediaLink As String = ""
            Dim mrst As ADODB.Recordset

            Dim md As dotNetDataConnection5.clsGsConn5

            mSourceDBFile = CheckforSlash(mSourceDBFile) & "XGMediaSources.mdb"
            mSourceDBFile = GetTmpDBPath(mSourceDBFile)

            If Not mSourceDBFile Is Nothing Then
                md = New dotNetDataConnection5.clsGsConn5
                If md.ConnectADO_Access(mSourceDBFile) Then

                    mrst = md.GetRecordset("select * from qryMediaSources where datasourcepath = '" & Replace(argSource, "'", "''") & "'")
                    If Not mrst Is Nothing Then

                        Do Until mrst.EOF
                            If mrst.Fields("featureclass").Value.ToString.ToUpper = argDataset.ToUpper Then
                                mMediaLink = mrst.Fields("medialink").Value.ToString

                                Exit Do
                            End If
                            mrst.MoveNext()
                        Loop
                    End If

                    md.CloseConnection()
                End If

                md = Nothing
                mrst = Nothing

            End If
            Return mMediaLink

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetSetting reads the per-user Visual Basic settings store and falls back to the given
    ''' default folder when the key is absent. The full database path is returned only if that file
    ''' exists; otherwise the result is Nothing.
    ''' </summary>
    Friend Function GetMediaSourceDB() As String
        'look in registry
        Dim str As String = GetSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", IO.Path.GetFullPath("C:\_xgpersonallayers\XGMediaSources"))
        str = CheckforSlash(str) & "XGMediaSources.mdb"
        If System.IO.File.Exists(str) Then
            Return str
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the same setting as GetMediaSourceDB, but as a bare folder, without a file name and
    ''' without checking that it exists.
    ''' </summary>
    Friend Function GetMediaSourcePath2() As String
        Return GetSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", IO.Path.GetFullPath("C:\_xgpersonallayers\XGMediaSources"))
    End Function

    ''' <summary>
    ''' Adds one trailing backslash unless one is already there: "C:\A" becomes "C:\A\", while
    ''' "C:\A\" is returned as is.
    ''' </summary>
    Friend Function CheckforSlash(ByVal argPath As String) As String
        On Error Resume Next
        If argPath.EndsWith("\") Then
            Return argPath
        Else
            argPath = argPath & "\"
            Return argPath
        End If
    End Function

    ''' <summary>
    ''' Replaces the map document folder in a path with "&lt;PMFPATH&gt;" when the path lies inside
    ''' that folder. Adding "\" to both sides keeps "C:\MapsOld" from matching the base "C:\Maps".
    ''' Example: base "C:\Maps\" and "c:\maps\data\city.gdb" give "&lt;PMFPATH&gt;\DATA\CITY.GDB".
    ''' An empty base or an outside path is returned unchanged.
    ''' </summary>
    Friend Function CheckforRelativePath(ByVal argTestPath As String) As String
        Dim mBaseString = ""
        mBaseString = GetMXDBasePath()

        mBaseString = mBaseString.TrimEnd(CChar("\"))

        If mBaseString <> "" AndAlso (argTestPath.ToUpper & "\").StartsWith(mBaseString.ToUpper & "\") Then
            argTestPath = argTestPath.ToUpper.Replace(mBaseString.ToUpper, "<PMFPATH>")
        End If

        Return argTestPath
    End Function


    ''' <summary>
    ''' Clears the settings' layer list and rebuilds it from every layer in the map; Layers(Nothing,
    ''' True) also enumerates layers inside group layers. Any exception ends the walk silently and
    ''' leaves the layers added so far. g_XGSettings must already exist, or nothing is rebuilt.
    ''' </summary>
    Friend Sub RefreshXGLayerswithMedia(ByVal argMap As IMap)
        Dim mFeatureLayer As IFeatureLayer = Nothing
        Try
            Dim mXGLayer As IxtaVik.Shared5.clsXGLayer = Nothing
            Dim mLayer As ESRI.ArcGIS.Carto.ILayer
            Dim mEnumLayer As ESRI.ArcGIS.Carto.IEnumLayer
            Dim mLayerNames As New ArrayList

            Dim mFc As IFeatureClass = Nothing
            Dim mds As IDataset = Nothing

            Dim mclsXGLyTools As New clsXGLyTools
            Dim mMap As IMap = Nothing
            Dim mTab As IxtaVik.Shared5.clsXGLayerTab = Nothing
            Dim mstr As String = ""

            g_XGSettings.ClearXGLayers()

            mMap = argMap
            mEnumLayer = mMap.Layers(Nothing, True)
            With g_XGSettings
                mLayer = mEnumLayer.Next()
                Do Until mLayer Is Nothing
                    If TypeOf mLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                        Debug.WriteLine(mLayer.Name & " :feature")
                        If mLayerNames.Contains(mLayer.Name) Then
                        Else
                            mLayerNames.Add(mLayer.Name)
                        End If
                        mstr = mclsXGLyTools.GetDisplayFieldbyLayer(mLayer)

                        ' Layers whose data source cannot be reached are skipped, since their
                        ' feature class and dataset cannot be read.
                        If mLayer.Valid = True Then
                            mFeatureLayer = CType(mLayer, IFeatureLayer)
                            mFc = mFeatureLayer.FeatureClass

                            mds = CType(mFc, ESRI.ArcGIS.Geodatabase.IDataset)

                            mXGLayer = New IxtaVik.Shared5.clsXGLayer
                            mXGLayer.XGLayerName = mLayer.Name
                            mXGLayer.ARLayer = mLayer
                            mXGLayer.XGShapeType = mFc.ShapeType.ToString
                            ' The data source type is upper-cased and reduced by prefix to a short
                            ' category. For example, "Shapefile Feature Class" becomes
                            ' "SHAPEFILE". A type matching none of the prefixes keeps its full
                            ' upper-case text.
                            mXGLayer.XGDataSourceType = mFeatureLayer.DataSourceType.ToUpper
                            If mXGLayer.XGDataSourceType.StartsWith("SHAPE") Then
                                mXGLayer.XGDataSourceType = "SHAPEFILE"
                            End If

                            If mXGLayer.XGDataSourceType.StartsWith("XY") Then
                                mXGLayer.XGDataSourceType = "XY"
                            End If

                            If mXGLayer.XGDataSourceType.StartsWith("FILE") Then
                                mXGLayer.XGDataSourceType = "FILE"
                            End If

                            If mXGLayer.XGDataSourceType.StartsWith("PERSONAL") Then
                                mXGLayer.XGDataSourceType = "PERSONAL"
                            End If

                            If mXGLayer.XGDataSourceType.StartsWith("SDE") Then
                                mXGLayer.XGDataSourceType = "SDE"
                            End If

                            ' SDE layers store the literal "SDE" as their workspace, so media
                            ' lookups and GetXGLayerbyDataset match on that word rather than on a
                            ' connection path.
                            If Not (mXGLayer.XGDataSourceType = "SDE") Then
                                mXGLayer.WorkspacePath = CheckforRelativePath(mds.Workspace.PathName)
                            Else
                                mXGLayer.WorkspacePath = "SDE"
                            End If

                            mXGLayer.DataSetName = mds.Name
                            mXGLayer.XGDefaultField = mclsXGLyTools.GetDisplayFieldbyLayer(mLayer)
                            mXGLayer.XGVisible = mLayer.Visible
                            mXGLayer.XGPhotoPath = ""
                            mXGLayer.XGImageLink = ""
                            ' Identification follows the layer's selectability, except that XY
                            ' layers are always allowed.
                            mXGLayer.AllowID = mFeatureLayer.Selectable
                            If mXGLayer.XGDataSourceType = "XY" Then
                                mXGLayer.AllowID = True
                            End If

                            Debug.WriteLine(mXGLayer.XGLayerName)
                            ' GetMediaLinkTabs looks rows up by WorkspacePath and DataSetName, so
                            ' both must be set before this call.
                            mXGLayer = GetMediaLinkTabs(mXGLayer)

                            .AddXGLayer(mXGLayer)
                        End If
                    End If
                    mLayer = mEnumLayer.Next()
                Loop
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Prefers a media database next to the map document. If
    ''' "&lt;folder&gt;xgmediasources\xgmediasources.mdb" exists, it returns the placeholder form
    ''' for GetTmpDBPath to expand; otherwise it returns the registry setting. The existence check
    ''' appends directly to the base path, so it relies on that path ending in a backslash.
    ''' </summary>
    Friend Function GetMediaSourcePath() As String
        Debug.WriteLine("Base: " & GetMXDBasePath())

        Dim mStr As String = GetMXDBasePath()
        If System.IO.File.Exists(mStr & "xgmediasources\xgmediasources.mdb") Then
            Return "<PMFPATH>\XGMediaSources"

        End If
        Return GetSetting("DalneRexXGTools", "MediaManager", "MediaSourcePath", IO.Path.GetFullPath("C:\_xgpersonallayers\XGMediaSources"))

    End Function

End Module
