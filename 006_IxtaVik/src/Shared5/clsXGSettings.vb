' Holds the runtime configuration of a map document and loads it from password-protected Access
' databases through clsGsConn5 connections and ADO recordsets. ReadSettings fills switches,
' registrations, select tools, web maps, quick searches, maptips and links from the database named
' by XGDocument. GetMapLayerSettings then adds per-layer options, identify tabs and coded-value
' domains to the clsXGLayer objects already registered with AddXGLayer. Values that begin with
' <PMFPATH>, and the geocode file, are resolved against the folder of PMFDocument, so XG,
' XGDocument and PMFDocument must be set before these loads. Hyperlink lookups read a separate
' database at the geocode path and cache its layer list on first use. GetXGApplication builds the
' active clsXGApplication from a per-application database, matching its tables against tabs that
' GetMapLayerSettings has already built.
Namespace Shared5
''' <summary>
''' Each list is kept as an array plus a separate count, grown one slot at a time with ReDim
''' Preserve. The count, not the array length, bounds every loop over these lists except the For
''' Each loops in GetMapLayerSettings, which walk the whole layer array.
''' </summary>
Public Class clsXGSettings

    ''' <summary>
    ''' When True, ReadSettings turns Pictometry off and GetMapLayerSettings makes every identify
    ''' tab non-updatable, whatever the databases say.
    ''' </summary>
    Private m_XGLite As Boolean = False
    Private m_GeoCode As Boolean
    ''' <summary>
    ''' Database opened by GetHyperlinks and CheckforHyperlinks. FindGeoCodePath also uses it as a
    ''' fallback folder, so ReadSettings replaces a folder stored here with the full path to the
    ''' geocode file.
    ''' </summary>
    Private m_GeoCodePath As String
    ''' <summary>
    ''' Document whose folder, as split out by GetFileName, replaces a leading &lt;PMFPATH&gt; in
    ''' photo, tab connection and image paths, and is searched first for the geocode file.
    ''' </summary>
    Private m_PMFDocument As String
    ''' <summary>
    ''' Access database read by ReadSettings, GetMapLayerSettings, CheckXGGoldReg and
    ''' CheckXGAuthentication.
    ''' </summary>
    Private m_XGDocument As String
    ''' <summary>
    ''' ReadSettings and GetMapLayerSettings only open the document database when this is True.
    ''' </summary>
    Private m_XG As Boolean
    Private m_IsGold As Boolean
    Private m_GoldPWD As String
    Private m_GoldDate As String
    ''' <summary>
    ''' Registered layers. Slots 0 to m_XGLayerCnt - 1 are filled by AddXGLayer; after
    ''' ClearXGLayers, slot 0 exists but holds Nothing.
    ''' </summary>
    Private m_XGLayers() As clsXGLayer
    Private m_XGLayerCnt As Integer
    Private m_XGLocPath As String
    ''' <summary>
    ''' Once ReadSettings has run, slots 0 and 1 hold the built-in Standard Identify and Features on
    ''' Screen tools, and database tools follow them.
    ''' </summary>
    Private m_XGSelectTools() As clsXGSelectTool
    Private m_XGSelectToolsCnt As Integer
    Private m_XGQSearchTools() As String
    Private m_XGQSearchToolsCnt As Integer
    Private m_XGWebMapCnt As Integer
    Private m_XGWebMaps() As String
    ''' <summary>
    ''' ReadSettings appends a GRAPHIC entry after any maptips taken from the settings table.
    ''' </summary>
    Private m_XGMaptips() As String
    Private m_XGMapTipsCnt As Integer
    Private m_GPSTracking As Boolean
    Private m_AdminPassword As String
    Private m_XGDefaultPMFFolder As String
    ''' <summary>
    ''' Late-bound object. ReadSettings sets it to Nothing whenever it reads a projection other than
    ''' UNK.
    ''' </summary>
    Private m_XGTransformer As Object
    Private m_XGLabelsValid As Boolean
    Private m_XGPictometry As Boolean
    Private m_XGScheduleDB As String
    Private m_XGScheduleEdit As Boolean = False
    Private m_XGPointsEdit As Boolean = False
    ''' <summary>
    ''' UNK means no projection has been read; ReadSettings never overwrites a stored value with
    ''' UNK.
    ''' </summary>
    Private m_XGProjection As String = "UNK"
    Private m_SDITracer As Boolean = False
    Private m_SDISQLCrafter As Boolean = False
    Private m_Asist As Boolean = False
    Private m_FullExtent As String
    ''' <summary>
    ''' Twenty flags filled by ReadSettings. Slots 0 and 6 default to 1, and slot 15 must be 1 for
    ''' the HASLINKS setting to take effect.
    ''' </summary>
    Private m_XGDocRegistrations() As Integer
    Private m_HasXGImager As Boolean = False
    Private m_HasLinks As Boolean = False
    Private m_AllowWebBrowser As Boolean = True
    Private m_AVLCAD As Boolean = False
    ''' <summary>
    ''' NONE is the no-toolbar value; ReadSettings stores NONE for empty values too.
    ''' </summary>
    Private m_CustomToolbar As String = "NONE"
    ''' <summary>
    ''' Pipe-separated scale thresholds read by GetZoomCloseLevel; ReadSettings restores this
    ''' default when the setting is empty or NONE.
    ''' </summary>
    Private m_ZoomClose As String = "5000|10000"
    ''' <summary>
    ''' Length of m_HyperlinkList. It is 0 only until the first CheckforHyperlinks call, and that
    ''' first call is what fills the cache.
    ''' </summary>
    Private m_HListCnt As Integer = 0
    ''' <summary>
    ''' Cache holding the UNKNOWNLAYER$$$$ marker at index 0, followed by each layer name found in
    ''' the hyperlinks table.
    ''' </summary>
    Private m_HyperlinkList() As String
    ''' <summary>
    ''' Set only by GetXGApplication, which leaves it Nothing unless the application database is
    ''' read and has version 4 or higher.
    ''' </summary>
    Private m_ActiveXGApp As IxtaVik.Shared5.clsXGApplication
    ''' <summary>
    ''' Root folder for GetXGApplication, which looks in its xgapplications subfolder. The value
    ''' must end with a backslash, because the subfolder name is appended directly.
    ''' </summary>
    Private m_XGPersonalLayersPath As String = "c:\_xgpersonallayers\"
    ''' <summary>
    ''' Each entry has the form linkname^gis_id^xglink and is filled only when HASLINKS is enabled.
    ''' </summary>
    Private m_XGLinks() As String
    Private m_PrintMapSettings() As String

    ''' <summary>
    ''' Password given, through XGpwd, to every clsGsConn5 connection in this class except the one
    ''' opened in GetXGApplication.
    ''' </summary>
    Private Const XGPassWord As String = "<database-password>"
    Private Const MODULE_NAME As String = "clsXGSettings."

    Public Property XGLite() As Boolean
        Get
            Return m_XGLite
        End Get
        Set(ByVal Value As Boolean)
            m_XGLite = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing until GetXGApplication succeeds.
    ''' </summary>
    Public ReadOnly Property ActiveXGApp() As clsXGApplication
        Get
            ActiveXGApp = m_ActiveXGApp
        End Get
        
    End Property
    Public Property Asist() As Boolean
        Get
            Asist = m_Asist
        End Get
        Set(ByVal Value As Boolean)
            m_Asist = Value
        End Set
    End Property
    Public Property SDISQLCrafter() As Boolean
        Get
            SDISQLCrafter = m_SDISQLCrafter
        End Get
        Set(ByVal Value As Boolean)
            m_SDISQLCrafter = Value
        End Set
        
    End Property
    Public Property SDITracer() As Boolean
        Get
            SDITracer = m_SDITracer
        End Get
        Set(ByVal Value As Boolean)
            m_SDITracer = Value
        End Set
        
    End Property
    Public Property AVLCAD() As Boolean
        Get
            AVLCAD = m_AVLCAD
        End Get
        Set(ByVal Value As Boolean)
            m_AVLCAD = Value
        End Set
    End Property
    Public Property XGPersonalLayersPath() As String
        Get
            XGPersonalLayersPath = m_XGPersonalLayersPath
        End Get
        Set(ByVal Value As String)
            m_XGPersonalLayersPath = Value
        End Set
    End Property
    Public Property CustomToolbar() As String
        Get
            CustomToolbar = m_CustomToolbar
        End Get
        Set(ByVal Value As String)
            m_CustomToolbar = Value
        End Set
    End Property
    Public Property XGProjection() As String
        Get
            XGProjection = m_XGProjection
        End Get
        Set(ByVal Value As String)
            m_XGProjection = Value
        End Set
    End Property
    Public Property XGScheduleDB() As String
        Get
            XGScheduleDB = m_XGScheduleDB
        End Get
        Set(ByVal Value As String)
            m_XGScheduleDB = Value
        End Set
    End Property
    Public Property XGScheduleEdit() As Boolean
        Get
            XGScheduleEdit = m_XGScheduleEdit
        End Get
        Set(ByVal Value As Boolean)
            m_XGScheduleEdit = Value
        End Set
    End Property
    Public Property XGPointsEdit() As Boolean
        Get
            XGPointsEdit = m_XGPointsEdit
        End Get
        Set(ByVal Value As Boolean)
            m_XGPointsEdit = Value
        End Set
    End Property
    Public Property AllowWebBrowser() As Boolean
        Get
            AllowWebBrowser = m_AllowWebBrowser
        End Get
        Set(ByVal Value As Boolean)
            m_AllowWebBrowser = Value
        End Set
    End Property
    Public Property IsGold() As Boolean
        Get
            IsGold = m_IsGold
        End Get
        Set(ByVal Value As Boolean)
            m_IsGold = Value
        End Set
    End Property

    Private m_Authentication As String = ""

    ''' <summary>
    ''' Empty unless CheckXGAuthentication found an AUTHENTICATION setting other than NONE.
    ''' </summary>
    Public ReadOnly Property Authentication() As String
        Get
            Return m_Authentication
        End Get
    End Property

    ''' <summary>
    ''' Filled by CheckXGGoldReg from the GOLDPWD row of the xggold table.
    ''' </summary>
    Public ReadOnly Property GoldPWD() As String
        Get
            GoldPWD = m_GoldPWD
        End Get
        
    End Property
    ''' <summary>
    ''' Filled by CheckXGGoldReg from the GOLDDATE row of the xggold table.
    ''' </summary>
    Public ReadOnly Property GoldDate() As String
        Get
            GoldDate = m_GoldDate
        End Get
    End Property
    Public Property PrintMapSettings() As String()
        Get
            PrintMapSettings = m_PrintMapSettings
        End Get
        Set(ByVal Value As String())
            m_PrintMapSettings = Value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed by each GetMapLayerSettings call, which resets it to False before reading layer
    ''' options.
    ''' </summary>
    Public ReadOnly Property HasXGImager() As Boolean
        Get
            HasXGImager = m_HasXGImager
        End Get
    End Property
    ''' <summary>
    ''' Set by ReadSettings only when registration slot 15 is 1 and the HASLINKS setting is YES; it
    ''' is never cleared afterwards.
    ''' </summary>
    Public ReadOnly Property HasLinks() As Boolean
        Get
            HasLinks = m_HasLinks
        End Get
    End Property
    ''' <summary>
    ''' Nothing unless ReadSettings found HASLINKS enabled.
    ''' </summary>
    Public ReadOnly Property XGLinks() As String()
        Get
            XGLinks = m_XGLinks
        End Get
    End Property
    ''' <summary>
    ''' Nothing until ReadSettings opens the document database or SetXGRegistrations supplies an
    ''' array.
    ''' </summary>
    Public ReadOnly Property XGDocRegistrations() As Integer()
        Get
            XGDocRegistrations = m_XGDocRegistrations
        End Get
    End Property
    Public Property FullExtent() As String
        Get
            FullExtent = m_FullExtent
        End Get
        Set(ByVal Value As String)
            m_FullExtent = Value
        End Set
    End Property
    ''' <summary>
    ''' Left empty by ReadSettings when the admin_password table gives no row.
    ''' </summary>
    Public ReadOnly Property AdminPassword() As String
        Get
            AdminPassword = m_AdminPassword
        End Get
    End Property
    Public ReadOnly Property XGpwd() As String
        Get
            XGpwd = XGPassWord
        End Get
    End Property
    Public ReadOnly Property GPSTracking() As Boolean
        Get
            GPSTracking = m_GPSTracking
        End Get
    End Property
    Public ReadOnly Property XGPictometry() As Boolean
        Get
            XGPictometry = m_XGPictometry
        End Get
    End Property
    Public Property XGLabelsValid() As Boolean
        Get
            XGLabelsValid = m_XGLabelsValid
        End Get
        Set(ByVal Value As Boolean)
            m_XGLabelsValid = Value
        End Set
    End Property
    Public Property XGDefaultPMFFolder() As String
        Get
            XGDefaultPMFFolder = m_XGDefaultPMFFolder
        End Get
        Set(ByVal Value As String)
            m_XGDefaultPMFFolder = Value
        End Set
    End Property
    Public Property XGTransformer() As Object
        Get
            XGTransformer = m_XGTransformer
        End Get
        Set(ByVal Value As Object)
            m_XGTransformer = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns every non-null hyperlink stored in the geocode database for one feature, matched on
    ''' the layer name and on the fid column equal to argID. The result is Nothing, not an empty
    ''' array, when the database cannot be opened, has no hyperlinks table, or holds no matching
    ''' row. Callers must therefore test for Nothing before reading the length.
    ''' </summary>
    Public Function GetHyperlinks(ByVal argXGLayer As clsXGLayer, ByVal argID As Integer) As String()
        Dim rs As ADODB.Recordset = Nothing
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim sSQL As String
        Dim hypList() As String = Nothing
        Dim hypCnt As Integer = 0
        GsConn5 = New dotNetDataConnection5.clsGsConn5
        GsConn5.Password = XGpwd
        GsConn5.IsReadOnly = True
        If GsConn5.ConnectADO_Access(m_GeoCodePath) = True Then
            If GsConn5.TableExists("hyperlinks") Then
                ' Doubling single quotes keeps a layer name such as Owner's Parcels inside the SQL
                ' string literal. The id is an Integer, so it is appended as plain digits.
                sSQL = "select * from hyperlinks where layer = '" & Replace(argXGLayer.XGLayerName, "'", "''") & "' and fid = " & argID.ToString
                rs = GsConn5.GetRecordset(sSQL)
                If (Not rs Is Nothing) Then
                    Do While Not rs.EOF
                        If IsDBNull(rs.Fields("hyperlink").Value) = False Then
                            hypCnt = hypCnt + 1
                            ' The array grows only for kept rows, so a null hyperlink leaves no
                            ' gap in the result.
                            ReDim Preserve hypList(hypCnt - 1)
                            hypList(hypCnt - 1) = rs.Fields("hyperlink").Value
                        End If

                        rs.MoveNext()
                    Loop
                End If
            End If
            GsConn5.CloseConnection()
        End If
        GsConn5 = Nothing
        rs = Nothing
        System.GC.Collect()
        Return hypList
    End Function

    ''' <summary>
    ''' Reports whether a layer name appears in the hyperlinks table of the geocode database,
    ''' comparing names without regard to case, and also writes the answer to
    ''' argXGLayer.HasHyperlinks. The first call loads the layer names into m_HyperlinkList; later
    ''' calls only scan that cache, so rows added to the database afterwards are not seen by this
    ''' instance.
    ''' </summary>
    Public Function CheckforHyperlinks(ByVal argXGLayer As clsXGLayer) As Boolean
        Dim rs As ADODB.Recordset = Nothing
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim sSQL As String
        ' The marker entry makes m_HListCnt at least 1 after the first call. The database is
        ' therefore queried only once, even when it cannot be opened or has no hyperlinks table.
        If m_HListCnt = 0 Then
            m_HListCnt += 1
            ReDim Preserve Me.m_HyperlinkList(m_HListCnt - 1)
            m_HyperlinkList(m_HListCnt - 1) = "UNKNOWNLAYER$$$$"
            GsConn5 = New dotNetDataConnection5.clsGsConn5
            GsConn5.Password = XGpwd
            GsConn5.IsReadOnly = True
            ' The flag is reset only on the first call; later calls can set it to True but never
            ' back to False.
            argXGLayer.HasHyperlinks = False
            If GsConn5.ConnectADO_Access(m_GeoCodePath) = True Then
                If GsConn5.TableExists("hyperlinks") Then
                    ' Grouping by layer, workspace path and dataset can list the same layer name
                    ' more than once. Duplicates change nothing, because the scan below only sets
                    ' a flag.
                    sSQL = "select layer, workspacepath, dataset from hyperlinks group by layer, workspacepath, dataset"
                    rs = GsConn5.GetRecordset(sSQL)
                    If (Not rs Is Nothing) Then
                        Do While Not rs.EOF
                            m_HListCnt += 1
                            ReDim Preserve Me.m_HyperlinkList(m_HListCnt - 1)
                            m_HyperlinkList(m_HListCnt - 1) = rs.Fields("layer").Value

                            rs.MoveNext()
                        Loop
                    End If
                End If
                GsConn5.CloseConnection()
            End If
            GsConn5 = Nothing
            rs = Nothing
            System.GC.Collect()
        End If
        ' The scan also covers the marker at index 0, so a layer actually named UNKNOWNLAYER$$$$
        ' would match it.
        For h As Integer = 0 To m_HListCnt - 1
            If Me.m_HyperlinkList(h).ToUpper = argXGLayer.XGLayerName.ToUpper Then
                argXGLayer.HasHyperlinks = True
            End If
        Next
        CheckforHyperlinks = argXGLayer.HasHyperlinks
    End Function
    ''' <summary>
    ''' Sets one option from a name and value pair, matching the name without regard to case;
    ''' unknown names are ignored. Boolean options go through CBool, so True, False, 1 or 0 are
    ''' accepted. A value such as Yes throws an InvalidCastException to the caller, whereas
    ''' ReadSettings reads YES and NO.
    ''' </summary>
    Public Sub SetParameter(ByVal argVar As String, ByVal argVal As String)
        Select Case argVar.ToLower
            Case "geocode"
                m_GeoCode = CBool(argVal)
            Case "geocodepath"
                ' Stored as given. ReadSettings, by contrast, resolves its GEOCODEPATH setting
                ' through FindGeoCodePath.
                m_GeoCodePath = argVal
            Case "gps tracking"
                m_GPSTracking = CBool(argVal)
            Case "pictometry"
                m_XGPictometry = CBool(argVal)
            Case "fullextent"
                m_FullExtent = argVal
            Case "webbrowser"
                m_AllowWebBrowser = CBool(argVal)
            Case "customtoolbar"
                m_CustomToolbar = argVal
            Case "zoomclose"
                ' Not validated here; GetZoomCloseLevel later reads it as pipe-separated numbers.
                m_ZoomClose = argVal
            Case "sdi sql crafter"
                m_SDISQLCrafter = CBool(argVal)
            Case "sdi tracer"
                m_SDITracer = CBool(argVal)
            Case "asist db"
                m_Asist = CBool(argVal)
            Case "projection"
                m_XGProjection = argVal
        End Select


    End Sub
    ''' <summary>
    ''' Replaces the array reference. A later ReadSettings call that opens the document database
    ''' allocates a fresh array over it.
    ''' </summary>
    Public Sub SetXGRegistrations(ByVal argReg() As Integer)
        m_XGDocRegistrations = argReg
    End Sub
    Public Property XGLocPath() As String
        Get
            XGLocPath = m_XGLocPath
        End Get
        Set(ByVal Value As String)
            m_XGLocPath = Value
        End Set
    End Property

    Public ReadOnly Property XGWebMapCnt() As Integer
        Get
            XGWebMapCnt = m_XGWebMapCnt
        End Get
    End Property
    Public ReadOnly Property XGMaptipsCnt() As Integer
        Get
            XGMaptipsCnt = m_XGMapTipsCnt
        End Get
    End Property
    Public ReadOnly Property XGQSearchToolsCnt() As Integer
        Get
            XGQSearchToolsCnt = m_XGQSearchToolsCnt
        End Get
    End Property
    Public ReadOnly Property XGSelectToolsCnt() As Integer
        Get
            XGSelectToolsCnt = m_XGSelectToolsCnt
        End Get
    End Property
    Public ReadOnly Property XGLayerCnt() As Integer
        Get
            XGLayerCnt = m_XGLayerCnt
        End Get
    End Property


    Public Property XG() As Boolean
        Get
            XG = m_XG
        End Get
        Set(ByVal Value As Boolean)
            m_XG = Value
        End Set
    End Property
    Public Property XGDocument() As String
        Get
            XGDocument = m_XGDocument
        End Get
        Set(ByVal Value As String)
            m_XGDocument = Value
        End Set
    End Property
    Public Property PMFDocument() As String
        Get
            PMFDocument = m_PMFDocument
        End Get
        Set(ByVal Value As String)
            m_PMFDocument = Value
        End Set
    End Property
    Public Property GeoCode() As Boolean
        Get
            GeoCode = m_GeoCode
        End Get
        Set(ByVal Value As Boolean)
            m_GeoCode = Value
        End Set
    End Property
    Public Property GeoCodePath() As String
        Get
            GeoCodePath = m_GeoCodePath
        End Get
        Set(ByVal Value As String)
            m_GeoCodePath = Value
        End Set
    End Property
    ''' <summary>
    ''' Picks the next zoom-close scale for the current map scale from m_ZoomClose, using at most
    ''' its first four values as band edges. With the default 5000|10000, a level of 3000 returns
    ''' 5000 and 7000 returns 10000. A level of 10000 or more returns the first value, 5000, because
    ''' anything at or above the largest value falls back to ZC1. A level that falls into no band
    ''' returns 5000.
    ''' </summary>
    Public Function GetZoomCloseLevel(ByVal argCurrentLevel As Double) As Double
        Dim ZCA() As String
        Dim i As Integer
        Dim ZC1 As Double = 0
        Dim ZC2 As Double = 0
        Dim ZC3 As Double = 0
        Dim ZC4 As Double = 0
        Dim ZCMax As Double = 0
        Dim ZC As Double = 0
        Dim ZCMaxID As Integer = 0
        ' Under Resume Next, an entry that does not convert to a number leaves ZC at its previous
        ' value instead of raising an error.
        On Error Resume Next
        ZCA = m_ZoomClose.Split("|")
        For i = 0 To ZCA.Length - 1
            ZC = ZCA(i)
            ' A zero entry counts as 5000, so 0|20000 behaves like 5000|20000.
            If ZC = 0 Then ZC = 5000
            ' ZCMaxID is the 1-based position of the first largest value, and bands are only tried
            ' up to that position. In 10000|5000, for example, only the first band exists, so any
            ' level below 10000 returns 10000.
            If ZC > ZCMax Then
                ZCMax = ZC
                ZCMaxID = i + 1
            End If
            ' Values past the fourth still count toward the maximum but are not stored. If the
            ' largest value is fifth, levels at or above ZC4 match no band and get 5000.
            Select Case i
                Case 0
                    ZC1 = ZC
                Case 1
                    ZC2 = ZC
                Case 2
                    ZC3 = ZC
                Case 3
                    ZC4 = ZC
            End Select
        Next
        ' ZCMaxID stays 0 only when no entry is above zero, for example when every value is
        ' negative.
        If ZCMaxID > 0 Then
            If argCurrentLevel >= ZCMax Then
                GetZoomCloseLevel = ZC1
                Exit Function
            Else
                For i = 0 To ZCMaxID - 1
                    Select Case i
                        Case 0
                            If argCurrentLevel < ZC1 Then
                                GetZoomCloseLevel = ZC1
                                Exit Function
                            End If
                        Case 1
                            ' Bands are half-open: a level equal to ZC1 belongs to the second
                            ' band, not the first.
                            If argCurrentLevel >= ZC1 And argCurrentLevel < ZC2 Then
                                GetZoomCloseLevel = ZC2
                                Exit Function
                            End If
                        Case 2
                            If argCurrentLevel >= ZC2 And argCurrentLevel < ZC3 Then
                                GetZoomCloseLevel = ZC3
                                Exit Function
                            End If
                        Case 3
                            If argCurrentLevel >= ZC3 And argCurrentLevel < ZC4 Then
                                GetZoomCloseLevel = ZC4
                                Exit Function
                            End If
                    End Select
                Next
            End If
        Else
            GetZoomCloseLevel = 5000
            Exit Function
        End If
        ' Reached when the level lies below the maximum but outside every stored band.
        GetZoomCloseLevel = 5000
    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to XGWebMapCnt - 1. There is no error handler here, so any other
    ''' index raises to the caller.
    ''' </summary>
    Public Function GetXGWebMapbyIndex(ByVal argIndex As Integer) As String
        GetXGWebMapbyIndex = m_XGWebMaps(argIndex)
    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to XGMaptipsCnt - 1, and any other index raises to the caller.
    ''' </summary>
    Public Function GetXGMaptipbyIndex(ByVal argIndex As Integer) As String
        GetXGMaptipbyIndex = m_XGMaptips(argIndex)
    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to XGQSearchToolsCnt - 1, and any other index raises to the caller.
    ''' </summary>
    Public Function GetXGQSearchToolbyIndex(ByVal argIndex As Integer) As String
        GetXGQSearchToolbyIndex = m_XGQSearchTools(argIndex)
    End Function
    ''' <summary>
    ''' Appends without a duplicate check; ReadSettings calls it once for each QUICKSEARCH settings
    ''' row.
    ''' </summary>
    Public Function AddXGQSearchTool(ByVal argQSearch As String) As Integer
        m_XGQSearchToolsCnt = m_XGQSearchToolsCnt + 1
        ReDim Preserve m_XGQSearchTools(m_XGQSearchToolsCnt - 1)
        m_XGQSearchTools(m_XGQSearchToolsCnt - 1) = argQSearch
    End Function
    ''' <summary>
    ''' Appends without a duplicate check; ReadSettings calls it for each MAPTIP row and once more
    ''' for the GRAPHIC entry.
    ''' </summary>
    Public Function AddXGMaptip(ByVal argMaptip As String) As Integer
        m_XGMapTipsCnt = m_XGMapTipsCnt + 1
        ReDim Preserve m_XGMaptips(m_XGMapTipsCnt - 1)
        m_XGMaptips(m_XGMapTipsCnt - 1) = argMaptip
    End Function
    ''' <summary>
    ''' Appends without a duplicate check; ReadSettings calls it once for each WEBMAP settings row.
    ''' </summary>
    Public Function AddXGWebMap(ByVal argWebMap As String) As Integer
        m_XGWebMapCnt = m_XGWebMapCnt + 1
        ReDim Preserve m_XGWebMaps(m_XGWebMapCnt - 1)
        m_XGWebMaps(m_XGWebMapCnt - 1) = argWebMap
    End Function
    ''' <summary>
    ''' Copies each registered layer's visibility from its ARLayer into XGVisible. Returns True if
    ''' at least one layer changed, and False when none changed or no layers are registered.
    ''' </summary>
    Public Function UpdateLayerVisibility() As Boolean
        Dim LYR As clsXGLayer
        Dim vIsDif As Boolean = False
        For i As Integer = 0 To XGLayerCnt - 1
            LYR = GetXGLayer(i)
            If LYR.XGVisible <> LYR.ARLayer.Visible Then
                vIsDif = True
                LYR.XGVisible = LYR.ARLayer.Visible
            End If
        Next
        Return vIsDif
    End Function
    Public Function AddXGTool(ByVal argTool As clsXGSelectTool) As Integer
        ' When gvarErr.Design is False, an error jumps to pro_error, is logged through LogErr and
        ' SetLastError, and the call returns normally. When Design is True, no handler is set and
        ' the error reaches the caller. The same pattern is used by the methods below.
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()

        m_XGSelectToolsCnt = m_XGSelectToolsCnt + 1
        ReDim Preserve m_XGSelectTools(m_XGSelectToolsCnt - 1)
        m_XGSelectTools(m_XGSelectToolsCnt - 1) = argTool
        Exit Function
pro_error:
        AddXGTool = 0
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_AddXGTool", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' An index outside 0 to XGSelectToolsCnt - 1 gives Nothing after logging, or raises when
    ''' gvarErr.Design is True.
    ''' </summary>
    Public Function GetXGSelectTool(ByVal argIndex As Integer) As clsXGSelectTool
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()

        GetXGSelectTool = m_XGSelectTools(argIndex)
        Exit Function
pro_error:
        GetXGSelectTool = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetXGSelectTool", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' After ClearXGLayers, the first add reuses the empty slot 0, because the count restarts at 0
    ''' and ReDim Preserve keeps the bound at 0.
    ''' </summary>
    Public Function AddXGLayer(ByVal argLayer As clsXGLayer) As Integer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()

        m_XGLayerCnt = m_XGLayerCnt + 1
        ReDim Preserve m_XGLayers(m_XGLayerCnt - 1)
        m_XGLayers(m_XGLayerCnt - 1) = argLayer
        Exit Function
pro_error:
        AddXGLayer = 0
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_AddXGLayer", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' An index outside 0 to XGLayerCnt - 1 gives Nothing after logging, or raises when
    ''' gvarErr.Design is True.
    ''' </summary>
    Public Function GetXGLayer(ByVal argIndex As Integer) As clsXGLayer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()

        GetXGLayer = m_XGLayers(argIndex)
        Exit Function
pro_error:
        GetXGLayer = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetXGLayer", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' Compares names without regard to case and does not stop at a match, so with duplicate names
    ''' the last registered layer wins. No match returns Nothing.
    ''' </summary>
    Public Function GetXGLayerbyName(ByVal argName As String) As clsXGLayer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        GetXGLayerbyName = Nothing
        For i As Integer = 0 To m_XGLayerCnt - 1
            If UCase(m_XGLayers(i).XGLayerName) = UCase(argName) Then
                GetXGLayerbyName = m_XGLayers(i)
            End If
        Next
        Exit Function
pro_error:
        GetXGLayerbyName = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetXGLayerbyName", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' Unlike GetXGLayerbyName, this comparison is case-sensitive: the name must equal XGAddress
    ''' Events exactly. If several layers match, the last one wins.
    ''' </summary>
    Public Function GetXGAddressLayer() As clsXGLayer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        GetXGAddressLayer = Nothing
        For i As Integer = 0 To m_XGLayerCnt - 1
            If m_XGLayers(i).XGLayerName = "XGAddress Events" Then
                GetXGAddressLayer = m_XGLayers(i)
            End If
        Next
        Exit Function
pro_error:
        GetXGAddressLayer = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetXGAddressLayer", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' Case-sensitive exact match on XGFeatureMarker Events; if several layers match, the last one
    ''' wins.
    ''' </summary>
    Public Function GetXGMarkerLayer() As clsXGLayer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        GetXGMarkerLayer = Nothing
        For i As Integer = 0 To m_XGLayerCnt - 1
            If m_XGLayers(i).XGLayerName = "XGFeatureMarker Events" Then
                GetXGMarkerLayer = m_XGLayers(i)
            End If
        Next
        Exit Function
pro_error:
        GetXGMarkerLayer = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetXGMarkerLayer", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' Builds a clsXGLayer around a late-bound map layer without registering it; registration is a
    ''' separate AddXGLayer call. A Nothing layer gives an unnamed, non-group layer. AllowID starts
    ''' True, and GetMapLayerSettings may turn it off later.
    ''' </summary>
    Public Function CreateXGLayer(ByVal argIndex As Integer, ByVal argLayer As Object) As clsXGLayer
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        Dim vLayer As New clsXGLayer
        With vLayer
            .ARLayer = argLayer
            If .ARLayer Is Nothing Then
                .XGIsGroup = False
                .XGLayerName = ""
            Else
                ' IsGroupLayer and Name are resolved at run time, because ARLayer is typed as
                ' Object.
                .XGIsGroup = .ARLayer.IsGroupLayer
                .XGLayerName = .ARLayer.Name
            End If
            .XGLayerIndex = argIndex
            .AllowID = True
        End With
        Return vLayer
pro_error:
        CreateXGLayer = Nothing
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_CreateXGLayer", 0)
            .SetLastError(.Number)
            
        End With
    End Function
    ''' <summary>
    ''' Resets the count to 0. ReDim with that count as the upper bound still leaves a one-element
    ''' array holding Nothing, so count-based loops see no layers while For Each loops meet one
    ''' empty slot.
    ''' </summary>
    Public Sub ClearXGLayers()
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()

        m_XGLayerCnt = 0
        ReDim m_XGLayers(m_XGLayerCnt)
        Exit Sub
pro_error:
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_ClearXGLayers", 0)
            .SetLastError(.Number)
            
        End With
    End Sub
    ''' <summary>
    ''' Applies options from the document database to every registered layer in three passes.
    ''' Layersettings rows set per-layer options, opt_identify rows become identify tabs, and
    ''' xg_fieldoptions joined with xg_domains become coded-value domains. Layers must already be
    ''' registered, and the hyperlink check reads the database at m_GeoCodePath. Nothing is read
    ''' unless m_XG is True and the document opens.
    ''' </summary>
    Public Sub GetMapLayerSettings()
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim rs As ADODB.Recordset
        Dim xgLyr As clsXGLayer
        Dim xgLrTab As clsXGLayerTab
        Dim xgDom As clsXGDomain
        Dim xgCode As clsCode

        Dim sPath As String = ""
        Dim sFullName As String = ""
        Dim idx As Integer = 0


        ' Reset before the passes, so only the layers seen in this call decide the flag.
        m_HasXGImager = False
        If m_XG = True Then
            GsConn5 = New dotNetDataConnection5.clsGsConn5
            GsConn5.Password = XGpwd
            GsConn5.IsReadOnly = True
            If GsConn5.ConnectADO_Access(m_XGDocument) = True Then
                For Each xgLyr In m_XGLayers
                    ' Empty slots left by ClearXGLayers are skipped.
                    If xgLyr Is Nothing Then Continue For
                    ' Cleared per layer, so a link from an earlier call does not survive once the
                    ' option is removed.
                    xgLyr.XGImageLink = ""
                    rs = GsConn5.GetRecordset("select * from layersettings where layer ='" & Replace(xgLyr.XGLayerName, "'", "''") & "'")
                    Do Until rs.EOF
                        If Not xgLyr Is Nothing Then
                            System.Diagnostics.Debug.WriteLine(xgLyr.XGLayerName & ", " & UCase(rs.Fields("option").Value.ToString))
                            Select Case UCase(rs.Fields("option").Value.ToString)
                                Case "PHOTOPATH"
                                    ' NONE clears the photo path. Any other value is upper-cased
                                    ' first, which makes the <PMFPATH> prefix check below
                                    ' case-insensitive.
                                    If rs.Fields("value").Value = "NONE" Then
                                        xgLyr.XGPhotoPath = ""
                                    Else
                                        xgLyr.XGPhotoPath = UCase(rs.Fields("value").Value)
                                    End If
                                    If xgLyr.XGPhotoPath.StartsWith("<PMFPATH>") = True Then
                                        ' The prefix is nine characters, so Mid from position 10
                                        ' takes the rest. With the PMF folder C:\MAPS and the
                                        ' value <PMFPATH>PHOTOS, the result is C:\MAPS\PHOTOS\:
                                        ' the relative part always ends up with one leading and
                                        ' one trailing backslash. A bare <PMFPATH> with nothing
                                        ' after it is left as is.
                                        If Len(xgLyr.XGPhotoPath) > 9 Then
                                            GetFileName(m_PMFDocument, sFullName, sPath)
                                            sPath = sPath.TrimEnd("\")
                                            sFullName = Mid(xgLyr.XGPhotoPath, 10)
                                            If sFullName.StartsWith("\") Then
                                            Else
                                                sFullName = "\" & sFullName
                                            End If
                                            If sFullName.EndsWith("\") Then
                                            Else
                                                sFullName = sFullName & "\"
                                            End If
                                            xgLyr.XGPhotoPath = sPath & sFullName
                                        End If
                                    End If
                                Case "ALLOWID"
                                    ' Only the value NO disables identify; every other value
                                    ' enables it.
                                    If rs.Fields("VALUE").Value = "NO" Then
                                        xgLyr.AllowID = False
                                    Else
                                        xgLyr.AllowID = True
                                    End If
                                Case "DEFAULTFIELD"
                                    xgLyr.XGDefaultField = rs.Fields("value").Value
                                Case "XGPERSONALLAYER"
                                    xgLyr.XGPersonalLayerPath = rs.Fields("value").Value

                                Case "SHAPETYPE"
                                    xgLyr.XGShapeType = rs.Fields("value").Value
                                Case "WORKSPACEPATHNAME"
                                    xgLyr.WorkspacePath = rs.Fields("value").Value
                                Case "DATASETNAME"
                                    xgLyr.DataSetName = rs.Fields("value").Value
                                Case "DATASOURCETYPE"
                                    xgLyr.XGDataSourceType = rs.Fields("value").Value
                                Case "XGIMAGEMANAGER"
                                    ' The value is accepted only when it contains at least one
                                    ' pipe, such as A|B, and the whole value is stored as the
                                    ' link.
                                    If IsDBNull(rs.Fields("VALUE").Value) = False Then
                                        Dim imParam() As String
                                        Dim imVal As String
                                        imVal = rs.Fields("value").Value
                                        imParam = imVal.Split("|")
                                        If imParam.Length > 1 Then
                                            m_HasXGImager = True
                                            xgLyr.HasXGImageLink = True
                                            xgLyr.XGImageLink = rs.Fields("VALUE").Value
                                        End If
                                    End If
                                Case "FULLDSN"
                                    If IsDBNull(rs.Fields("value").Value) = False Then
                                        xgLyr.FullDSN = rs.Fields("value").Value
                                    Else
                                        xgLyr.FullDSN = ""
                                    End If
                            End Select
                        End If
                        ' This check runs once per settings row of the layer, so a layer with no
                        ' layersettings rows is never checked. A hyperlinked layer without an
                        ' image manager link gets MEDIAVIEWER.
                        If CheckforHyperlinks(xgLyr) = True Then
                            xgLyr.HasXGImageLink = True
                            If xgLyr.XGImageLink = "" Then
                                xgLyr.XGImageLink = "MEDIAVIEWER"
                                m_HasXGImager = True
                            End If
                        End If
                        rs.MoveNext()
                    Loop
                Next
                ' Each opt_identify row, taken in b_order order, adds one tab to the layer it
                ' names; rows naming unregistered layers are skipped.
                rs = GsConn5.GetRecordset("select * from opt_identify order by b_order")
                If (Not rs Is Nothing) Then
                    Do While Not rs.EOF
                        xgLyr = GetXGLayerbyName(UCase(rs.Fields("layer").Value))
                        If (Not xgLyr Is Nothing) Then
                            xgLrTab = New clsXGLayerTab
                            xgLrTab.TabName = rs.Fields("button").Value
                            xgLrTab.TabConnection = rs.Fields("rel_database").Value
                            ' The prefix test upper-cases the connection first. It gets the same
                            ' <PMFPATH> expansion as photo paths, except that no trailing
                            ' backslash is added.
                            If xgLrTab.TabConnection.ToUpper.StartsWith("<PMFPATH>") = True Then
                                If Len(xgLrTab.TabConnection) > 9 Then
                                    GetFileName(m_PMFDocument, sFullName, sPath)
                                    sPath = sPath.TrimEnd("\")
                                    sFullName = Mid(xgLrTab.TabConnection, 10)
                                    If sFullName.StartsWith("\") Then
                                    Else
                                        sFullName = "\" & sFullName
                                    End If
                                    xgLrTab.TabConnection = sPath & sFullName
                                End If
                            End If
                            xgLrTab.TabTable = rs.Fields("rel_table").Value
                            xgLrTab.TabTableField = rs.Fields("rel_field").Value
                            xgLrTab.TabShpField = rs.Fields("shp_field").Value
                            xgLrTab.TabOrder = rs.Fields("b_order").Value
                            xgLrTab.TabUpdate = rs.Fields("update").Value
                            ' XGLite overrides the update flag read from the row.
                            If m_XGLite = True Then xgLrTab.TabUpdate = False
                            ' IMAGE_PATH and DEFAULTFIELD are optional columns, checked with
                            ' FieldExists so databases without them still load.
                            If GsConn5.FieldExists(rs, "IMAGE_PATH") = True Then
                                If IsDBNull(rs.Fields("image_path").Value) = False Then
                                    xgLrTab.TabImagePath = rs.Fields("image_path").Value
                                    ' Unlike the connection test above, this prefix test is
                                    ' case-sensitive, because the image path is not upper-cased.
                                    If xgLrTab.TabImagePath.StartsWith("<PMFPATH>") = True Then
                                        If Len(xgLrTab.TabImagePath) > 9 Then
                                            GetFileName(m_PMFDocument, sFullName, sPath)

                                            sPath = sPath.TrimEnd("\")
                                            sFullName = Mid(xgLrTab.TabImagePath, 10)
                                            If sFullName.StartsWith("\") Then
                                            Else
                                                sFullName = "\" & sFullName
                                            End If
                                            If sFullName.EndsWith("\") Then
                                            Else
                                                sFullName = sFullName & "\"
                                            End If
                                            xgLrTab.TabImagePath = sPath & sFullName
                                        End If
                                    End If
                                End If
                            End If
                            If GsConn5.FieldExists(rs, "DEFAULTFIELD") = True Then
                                If IsDBNull(rs.Fields("DEFAULTFIELD").Value) = False Then xgLrTab.TabDefaultField = rs.Fields("defaultfield").Value

                            End If

                            xgLyr.AddTab(xgLrTab)
                        End If
                        rs.MoveNext()
                    Loop
                End If
                ' Domains are optional. The join pairs each field option with the codes of the
                ' domain that has the same domain name and workspace.
                If GsConn5.TableExists("xg_fieldoptions") = True Then
                    Dim sSQL As String
                    sSQL = "SELECT XG_FIELDOPTIONS.LAYER, XG_FIELDOPTIONS.FIELD, XG_FIELDOPTIONS.DATASETNAME, "
                    sSQL = sSQL & "XG_FIELDOPTIONS.WORKSPACENAME, XG_FIELDOPTIONS.ESRIDOMAIN, XG_DOMAINS.CODEVALUE, XG_DOMAINS.CODE"
                    sSQL = sSQL & " FROM XG_DOMAINS INNER JOIN XG_FIELDOPTIONS ON (XG_DOMAINS.ESRIDOMAIN = XG_FIELDOPTIONS.ESRIDOMAIN) AND (XG_DOMAINS.WORKSPACENAME = XG_FIELDOPTIONS.WORKSPACENAME) "
                    For Each xgLyr In m_XGLayers
                        ' Group layers and empty slots are skipped.
                        If Not xgLyr Is Nothing AndAlso xgLyr.XGIsGroup = False Then
                            ' Ordering by field groups each field's codes together. The loop
                            ' relies on that order and starts a new domain only when the field
                            ' name changes. For rows ROADTYPE 1, ROADTYPE 2 and ZONE A, it creates
                            ' two domains, holding two codes and one code.
                            rs = GsConn5.GetRecordset(sSQL & " where XG_FIELDOPTIONS.LAYER = '" & Replace(xgLyr.XGLayerName, "'", "''") & "' " & "order by field")
                            If (Not rs Is Nothing) Then
                                xgDom = Nothing
                                Do While Not rs.EOF
                                    ' The first row of a layer always starts a domain; later rows
                                    ' start one only when the field differs, ignoring case.
                                    If (xgDom Is Nothing) Then
                                        xgDom = xgLyr.AddXGDomain
                                        xgDom.FieldName = rs.Fields("field").Value
                                    End If
                                    If UCase(rs.Fields("field").Value) <> xgDom.FieldName.ToUpper Then
                                        xgDom = xgLyr.AddXGDomain
                                        xgDom.FieldName = rs.Fields("field").Value
                                    End If
                                    xgCode = xgDom.AddCode
                                    xgCode.Code = rs.Fields("code").Value
                                    xgCode.CodeValue = rs.Fields("codevalue").Value
                                    rs.MoveNext()
                                Loop
                            End If
                        End If
                    Next
                End If
            End If

            rs = Nothing
            GsConn5.CloseConnection()
        End If
        GsConn5 = Nothing
        rs = Nothing
        System.GC.Collect()
        Exit Sub
pro_error:
        ' The error path closes the connection. Layers already updated before the error keep their
        ' changes.
        If Not GsConn5 Is Nothing Then GsConn5.CloseConnection()
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_GetMapLayerSettings", 0)
            .SetLastError(.Number)
            
        End With
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads application-wide settings from the document database. Two built-in select tools, with
    ''' ids 0 and 1, are always added first, even when m_XG is False and nothing else is read.
    ''' Nothing here clears the tool, web map, quick search or maptip lists, so each further call
    ''' appends to them again.
    ''' </summary>
    Public Sub ReadSettings()
        If gvarErr.Design = False Then On Error GoTo pro_error
        gvarErr.Clear()
        Dim xgSelectTool As clsXGSelectTool
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim rs As ADODB.Recordset
        Dim sOption As String
        Dim xgLink As String
        Dim vCnt As Integer

        ' Both built-in tools buffer the mouse location by 0, return ALL for the first return
        ' layer and NONE for the other four.
        xgSelectTool = New clsXGSelectTool
        With xgSelectTool
            .XGBuffer = 0
            .XGMethod = "BUFFER"
            .XGToolID = 0
            .XGToolName = "Standard Identify"
            .XGFeatureLayer = "MOUSE"
            .AddReturnLayer("ALL")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
        End With
        AddXGTool(xgSelectTool)
        xgSelectTool = New clsXGSelectTool
        With xgSelectTool
            .XGBuffer = 0
            .XGMethod = "BUFFER"
            .XGToolID = 1
            .XGToolName = "Features on Screen"
            .XGFeatureLayer = "MOUSE"
            .AddReturnLayer("ALL")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
            .AddReturnLayer("NONE")
        End With
        AddXGTool(xgSelectTool)
        If m_XG = False Then
            Exit Sub
        End If
        GsConn5 = New dotNetDataConnection5.clsGsConn5
        GsConn5.Password = XGpwd
        GsConn5.IsReadOnly = True
        If GsConn5.ConnectADO_Access(m_XGDocument) = True Then
            ' Twenty slots, 0 to 19. Without a registrations row, slots 0 and 6 are 1 and the rest
            ' are 0. A row overwrites slots 1 to 19, so slot 0 always stays 1.
            ReDim m_XGDocRegistrations(19)
            m_XGDocRegistrations(0) = 1
            m_XGDocRegistrations(6) = 1
            If GsConn5.TableExists("registrations") Then
                rs = GsConn5.GetRecordset("registrations")
                If (Not rs Is Nothing) Then
                    If rs.EOF = False Then
                        m_XGDocRegistrations(1) = rs.Fields("reg1").Value
                        m_XGDocRegistrations(2) = rs.Fields("reg2").Value
                        m_XGDocRegistrations(3) = rs.Fields("reg3").Value
                        m_XGDocRegistrations(4) = rs.Fields("reg4").Value
                        m_XGDocRegistrations(5) = rs.Fields("reg5").Value
                        m_XGDocRegistrations(6) = rs.Fields("reg6").Value
                        m_XGDocRegistrations(7) = rs.Fields("reg7").Value
                        m_XGDocRegistrations(8) = rs.Fields("reg8").Value
                        m_XGDocRegistrations(9) = rs.Fields("reg9").Value
                        m_XGDocRegistrations(10) = rs.Fields("reg10").Value
                        m_XGDocRegistrations(11) = rs.Fields("reg11").Value
                        m_XGDocRegistrations(12) = rs.Fields("reg12").Value
                        m_XGDocRegistrations(13) = rs.Fields("reg13").Value
                        m_XGDocRegistrations(14) = rs.Fields("reg14").Value
                        m_XGDocRegistrations(15) = rs.Fields("reg15").Value
                        m_XGDocRegistrations(16) = rs.Fields("reg16").Value
                        m_XGDocRegistrations(17) = rs.Fields("reg17").Value
                        m_XGDocRegistrations(18) = rs.Fields("reg18").Value
                        m_XGDocRegistrations(19) = rs.Fields("reg19").Value
                    End If
                End If
            End If
            ' Read without a TableExists check; if GetRecordset gives Nothing, the password stays
            ' empty.
            rs = GsConn5.GetRecordset("admin_password")

            m_AdminPassword = ""
            If (Not rs Is Nothing) Then
                If rs.EOF = False Then
                    m_AdminPassword = rs.Fields("password").Value
                End If
            End If
            ' Rows with a null value are skipped entirely, so a null never clears a setting.
            ' Option names are compared upper-cased, and switches count as on only when their
            ' value upper-cases to YES.
            rs = GsConn5.GetRecordset("settings")
            Do Until rs.EOF
                If IsDBNull(rs.Fields("value").Value) = False Then
                    sOption = UCase(rs.Fields("option").Value.ToString)
                    Select Case sOption
                        Case "HASLINKS"
                            ' Registrations are read before the settings rows, so slot 15 is
                            ' already known here; links stay off unless it is 1.
                            If m_XGDocRegistrations(15) = 1 Then
                                If UCase(rs.Fields("value").Value) = "YES" Then
                                    m_HasLinks = True
                                End If
                            End If
                        Case "WEBBROWSER"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_AllowWebBrowser = True
                            Else
                                m_AllowWebBrowser = False
                            End If
                        Case "CUSTOMTOOLBAR"
                            ' An empty or NONE toolbar value is stored as NONE; any other value
                            ' keeps its original case.
                            If UCase(rs.Fields("value").Value) = "" Or UCase(rs.Fields("value").Value) = "NONE" Then
                                m_CustomToolbar = "NONE"
                            Else
                                m_CustomToolbar = rs.Fields("value").Value
                            End If
                        Case "ZOOMCLOSE"
                            If UCase(rs.Fields("value").Value) = "" Or UCase(rs.Fields("value").Value) = "NONE" Then
                                m_ZoomClose = "5000|10000"
                            Else
                                m_ZoomClose = rs.Fields("value").Value
                            End If
                        Case "ASIST DB"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_Asist = True
                            Else
                                m_Asist = False
                            End If
                        Case "SDI TRACER"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_SDITracer = True
                            Else
                                m_SDITracer = False
                            End If
                        Case "SDI SQL CRAFTER"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_SDISQLCrafter = True
                            Else
                                m_SDISQLCrafter = False
                            End If
                        Case "GEOCODE"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_GeoCode = True
                            Else
                                m_GeoCode = False
                            End If
                        Case "FULLEXTENT"
                            m_FullExtent = rs.Fields("VALUE").Value
                        Case "PICTOMETRY"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_XGPictometry = True
                            Else
                                m_XGPictometry = False
                            End If
                            ' XGLite wins over the Pictometry setting.
                            If m_XGLite = True Then
                                m_XGPictometry = False
                            End If
                        Case "GEOCODEPATH"
                            ' Resolved against PMFDocument and the current m_GeoCodePath, so
                            ' PMFDocument must be set before ReadSettings runs.
                            m_GeoCodePath = FindGeoCodePath(rs.Fields("value").Value)
                        Case "GPS TRACKING"
                            If UCase(rs.Fields("value").Value) = "YES" Then
                                m_GPSTracking = True
                            Else
                                m_GPSTracking = False
                            End If
                        Case "PROJECTION"
                            ' UNK keeps the current projection. Any other value replaces it and
                            ' sets the stored transformer to Nothing.
                            If rs.Fields("VALUE").Value <> "UNK" Then
                                m_XGProjection = rs.Fields("value").Value
                                m_XGTransformer = Nothing
                            End If
                        Case "XGLAYERS"
                            m_XGLocPath = rs.Fields("value").Value
                        Case "WEBMAP"
                            AddXGWebMap(rs.Fields("value").Value)
                        Case "QUICKSEARCH"
                            AddXGQSearchTool(rs.Fields("VALUE").Value)
                        Case "MAPTIP"
                            AddXGMaptip(rs.Fields("VALUE").Value)
                    End Select
                End If
                rs.MoveNext()
            Loop
            ' Appended after all settings rows on every call with an open document database.
            AddXGMaptip("GRAPHIC|GRAPHIC|GRAPHIC|")
            If m_HasLinks = True Then
                ' [order] is bracketed because ORDER is an SQL keyword. Entries are rebuilt from
                ' index 0, so for example Permits, 12 and permits.htm become
                ' Permits^12^permits.htm.
                rs = GsConn5.GetRecordset("select * from xglinks order by [order]")
                Do Until rs.EOF
                    vCnt = vCnt + 1
                    ReDim Preserve m_XGLinks(vCnt - 1)
                    xgLink = rs.Fields("linkname").Value & "^" & Format(rs.Fields("gis_id").Value, "") & "^" & rs.Fields("xglink").Value
                    m_XGLinks(vCnt - 1) = xgLink
                    rs.MoveNext()
                Loop
            End If
            rs = GsConn5.GetRecordset("select_tools")
            Do Until rs.EOF
                xgSelectTool = New clsXGSelectTool
                With xgSelectTool
                    .XGBuffer = rs.Fields("buffer").Value
                    ' Method and feature layer are upper-cased; the tool name keeps its case.
                    .XGMethod = UCase(rs.Fields("method").Value)
                    ' Database ids are shifted up by one, so row id 1 becomes tool id 2, after the
                    ' two built-ins.
                    .XGToolID = rs.Fields("id").Value + 1
                    .XGToolName = rs.Fields("toolname").Value
                    .XGFeatureLayer = UCase(rs.Fields("featurelayer").Value)
                    .AddReturnLayer(rs.Fields("returnlayer1").Value)
                    .AddReturnLayer(rs.Fields("returnlayer2").Value)
                    .AddReturnLayer(rs.Fields("returnlayer3").Value)
                    .AddReturnLayer(rs.Fields("returnlayer4").Value)
                    .AddReturnLayer(rs.Fields("returnlayer5").Value)
                End With
                AddXGTool(xgSelectTool)
                rs.MoveNext()
            Loop
            rs = Nothing
            GsConn5.CloseConnection()
        End If
        GsConn5 = Nothing
        Exit Sub
pro_error:
        ' Tools and settings read before the error stay in place; only the connection is closed.
        If Not GsConn5 Is Nothing Then GsConn5.CloseConnection()
        With gvarErr
            .LogErr(.Number, "clsXGSettings.Error_in_ReadSettings", 0)
            .SetLastError(.Number)
            
        End With

    End Sub
    ''' <summary>
    ''' Returns the full path of a geocode file. It uses the copy in the XGSearchEngine folder next
    ''' to PMFDocument if that file exists, and otherwise the file inside m_GeoCodePath with one
    ''' backslash in between. With m_GeoCodePath C:\GEO and no local copy, gc.mdb resolves to
    ''' C:\GEO\gc.mdb. Errors are suppressed by Resume Next rather than raised.
    ''' </summary>
    Public Function FindGeoCodePath(ByVal argGCFile As String) As String
        Dim sTmp As String
        Dim sName As String = ""
        Dim sPath As String = ""
        On Error Resume Next
        Dim sFullPath As String = ""

        sFullPath = m_GeoCodePath
        GetFileName(Me.m_PMFDocument, sName, sPath)
        ' sPath from GetFileName is joined directly to XGSearchEngine\, without the TrimEnd used
        ' in GetMapLayerSettings.
        sTmp = sPath & "XGSearchEngine\" & argGCFile
        If System.IO.File.Exists(sTmp) Then
            sFullPath = sPath & "xgsearchengine\" & argGCFile
        Else
            If m_GeoCodePath.EndsWith("\") Then
                sFullPath = m_GeoCodePath & argGCFile
            Else
                sFullPath = m_GeoCodePath & "\" & argGCFile
            End If
        End If
        FindGeoCodePath = sFullPath
    End Function
    ''' <summary>
    ''' Reads GOLDPWD and GOLDDATE from the xggold table. Returns True, and sets IsGold, only when
    ''' both values are non-empty; a Nothing value counts as empty in the VB comparison. IsGold is
    ''' never reset to False here, and values from an earlier call persist when rows are missing or
    ''' the database does not open. A missing xggold table returns False at once.
    ''' </summary>
    Public Function CheckXGGoldReg() As Boolean
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim rs As ADODB.Recordset
        GsConn5 = New dotNetDataConnection5.clsGsConn5
        Dim sOption As String
        Dim sVal As String
        Dim sVal1 As String
        GsConn5.Password = XGpwd
        GsConn5.IsReadOnly = True
        If GsConn5.ConnectADO_Access(m_XGDocument) = True Then
            If GsConn5.TableExists("xggold") = False Then
                GsConn5.CloseConnection()
                Return False
            End If
            rs = GsConn5.GetRecordset("xggold")
            Do Until rs.EOF
                sOption = UCase(rs.Fields("option").Value.ToString)
                If sOption = "GOLDPWD" Then
                    sVal1 = rs.Fields("OPT_VALUE").Value
                    m_GoldPWD = sVal1
                ElseIf sOption = "GOLDDATE" Then
                    sVal = rs.Fields("opt_value").Value
                    m_GoldDate = sVal
                End If
                rs.MoveNext()
            Loop
            GsConn5.CloseConnection()
        End If

        If m_GoldPWD <> "" And m_GoldDate <> "" Then
            m_IsGold = True
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Clears Authentication, then scans the settings table for the first AUTHENTICATION row whose
    ''' value is neither null nor NONE. It stores that value and returns True. Otherwise it returns
    ''' False with Authentication left empty, including when the database does not open.
    ''' </summary>
    Public Function CheckXGAuthentication() As Boolean
        m_Authentication = ""
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim rs As ADODB.Recordset
        GsConn5 = New dotNetDataConnection5.clsGsConn5
        Dim sOption As String
        GsConn5.Password = XGpwd
        GsConn5.IsReadOnly = True
        If GsConn5.ConnectADO_Access(m_XGDocument) = True Then
            rs = GsConn5.GetRecordset("settings")
            Do Until rs.EOF
                sOption = UCase(rs.Fields("option").Value.ToString)
                If sOption = "AUTHENTICATION" Then
                    If Not IsDBNull(rs.Fields("value").Value) Then
                        If rs.Fields("value").Value <> "NONE" Then
                            m_Authentication = rs.Fields("value").Value
                            GsConn5.CloseConnection()
                            rs = Nothing
                            GsConn5 = Nothing
                            Return True
                        End If
                    End If
                End If
                rs.MoveNext()
            Loop
            GsConn5.CloseConnection()
        End If
        GsConn5 = Nothing
        rs = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Loads the application stored in folder argAppFolder into ActiveXGApp. Returns True only when
    ''' the tblXGApplication table is read and its version is 4 or higher. The database file is the
    ''' personal layers path, then xgapplications, the folder, and the id with .mdb, where the id is
    ''' the folder name after its first six characters. Any exception closes the connection and
    ''' returns False.
    ''' </summary>
    Public Function GetXGApplication(ByVal argAppFolder As String) As Boolean
        Dim sDBPath As String
        Dim xgApp As clsXGApplication
        Dim rs As ADODB.Recordset
        Dim GsConn5 As dotNetDataConnection5.clsGsConn5
        Dim xgVersion As String
        Dim vIsApp As Boolean
        Dim sOpt As String
        Dim sID As String
        Dim sTable As String
        Dim xgAppSetting As clsXGAppSettings
        Dim xgLayer As clsXGLayer
        Dim xgAppLayer As clsXGLayer
        Dim xgTab As clsXGLayerTab
        Dim sConn As String
        Try
            m_ActiveXGApp = Nothing
            xgLayer = Nothing
            xgTab = Nothing
            sOpt = ""
            vIsApp = False
            rs = Nothing

            sID = ""
            sTable = ""
            xgAppLayer = Nothing

            ' Folder APPDIR42 gives id 42 and the file APPDIR42\42.mdb. A name shorter than six
            ' characters throws in Substring and is caught below; a name of exactly six gives an
            ' empty id.
            sID = argAppFolder.Substring(6)



            Dim sAppFolder As String = m_XGPersonalLayersPath & "xgapplications\"
            sDBPath = sAppFolder & argAppFolder & "\" & sID & ".mdb"

            ' Opened without the shared password or the read-only flag set on the other
            ' connections in this class.
            GsConn5 = New dotNetDataConnection5.clsGsConn5
            If GsConn5.ConnectADO_Access(sDBPath) = True Then
                If GsConn5.TableExists("tblXGApplication") = True Then

                    rs = GsConn5.GetRecordset("select * from tblxgapplication")
                    If rs Is Nothing = False Then
                        m_ActiveXGApp = New clsXGApplication
                        With m_ActiveXGApp
                            .Version = "0"
                            .AppDB = sDBPath
                            If rs.EOF = False Then

                                ' The first pass reads scalar options together with tool, custom
                                ' tool and sync rows, so that Connection and UidPwd are complete
                                ' before the second pass builds table settings from them.
                                Do Until rs.EOF
                                    ' A row with a null option reuses the option of the row before
                                    ' it, because sOpt is not cleared between rows.
                                    If IsDBNull(rs.Fields("xgoption").Value) = False Then sOpt = rs.Fields("xgoption").Value
                                    Select Case sOpt.ToUpper
                                        Case "LOGIN"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .UidPwd = rs.Fields("xgvalue").Value
                                        Case "VERSION"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .Version = rs.Fields("xgvalue").Value
                                        Case "XGPROTOOLS"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .XGProTools = rs.Fields("xgvalue").Value
                                        Case "COPYDB"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .CopyDB = rs.Fields("xgvalue").Value
                                        Case "MEDIAMANAGERIMPORT"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .MediaManagerImport = rs.Fields("xgvalue").Value
                                        Case "APPLICATIONNAME"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then .AppName = rs.Fields("xgvalue").Value
                                        Case "TOOL"
                                            xgAppSetting = .AddTool
                                            xgAppSetting.XGOption = sOpt
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then xgAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            xgAppSetting.TableTool = rs.Fields("tools").Value
                                            xgAppSetting.AppID = rs.Fields("id").Value
                                        Case "CUSTOMTOOL"
                                            xgAppSetting = .AddCustomTool
                                            xgAppSetting.XGOption = sOpt
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then xgAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            If IsDBNull(rs.Fields("xgalias").Value) = False Then xgAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            If IsDBNull(rs.Fields("xglayername").Value) = False Then xgAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            xgAppSetting.AppID = rs.Fields("id").Value
                                        Case "SYNC"
                                            xgAppSetting = .AddSyncTable
                                            xgAppSetting.XGOption = sOpt
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then xgAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            xgAppSetting.AppID = rs.Fields("id").Value
                                        Case "CONNECT"
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then
                                                .Connection = rs.Fields("xgvalue").Value
                                                ' ME points the data path at this application
                                                ' database; any other connection is used
                                                ' upper-cased.
                                                Select Case .Connection.ToUpper
                                                    Case "ME"
                                                        .DBPath = sDBPath
                                                    Case Else
                                                        .DBPath = .Connection.ToUpper
                                                End Select
                                            End If
                                    End Select
                                    rs.MoveNext()
                                Loop
                                ' The login text is appended directly onto the data path, and the
                                ' result is trimmed.
                                .DBPath = .DBPath & .UidPwd
                                .DBPath = .DBPath.Trim

                                ' Rewinds the same recordset for the second pass.
                                rs.MoveFirst()
                                Do Until rs.EOF
                                    If IsDBNull(rs.Fields("xgoption").Value) = False Then sOpt = rs.Fields("xgoption").Value
                                    Select Case sOpt.ToUpper
                                        Case "TABLE"
                                            xgAppSetting = .AddTable
                                            xgAppSetting.XGOption = sOpt
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then xgAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            xgAppSetting.AppID = rs.Fields("id").Value
                                            If IsDBNull(rs.Fields("xgtype").Value) = False Then xgAppSetting.XGType = rs.Fields("xgtype").Value
                                            If IsDBNull(rs.Fields("xgalias").Value) = False Then xgAppSetting.XGAlias = rs.Fields("xgalias").Value
                                            If IsDBNull(rs.Fields("xglayername").Value) = False Then xgAppSetting.XGLayer = rs.Fields("xglayername").Value
                                            If IsDBNull(rs.Fields("addfield").Value) = False Then xgAppSetting.AddField = rs.Fields("addfield").Value
                                            If IsDBNull(rs.Fields("addfieldvalue").Value) = False Then xgAppSetting.AddFieldValue = rs.Fields("addfieldvalue").Value
                                            If IsDBNull(rs.Fields("addform").Value) = False Then xgAppSetting.AddForm = rs.Fields("addform").Value
                                            If IsDBNull(rs.Fields("editform").Value) = False Then xgAppSetting.EditForm = rs.Fields("editform").Value
                                            If IsDBNull(rs.Fields("allowadd").Value) = False Then xgAppSetting.AllowAdd = rs.Fields("allowadd").Value
                                            If IsDBNull(rs.Fields("view").Value) = False Then xgAppSetting.TableView = rs.Fields("view").Value
                                            If IsDBNull(rs.Fields("tools").Value) = False Then xgAppSetting.TableTool = rs.Fields("tools").Value
                                            If IsDBNull(rs.Fields("esridataset").Value) = False Then xgAppSetting.ESRIDataSet = rs.Fields("esridataset").Value
                                            If IsDBNull(rs.Fields("allowdelete").Value) = False Then xgAppSetting.AllowDelete = rs.Fields("allowdelete").Value
                                            If IsDBNull(rs.Fields("allowupdate").Value) = False Then xgAppSetting.AllowUpdate = rs.Fields("allowupdate").Value
                                            If GsConn5.FieldExists(rs, "icon") = True Then
                                                If IsDBNull(rs.Fields("icon").Value) = False Then xgAppSetting.Icon = rs.Fields("icon").Value
                                            End If
                                            ' Table settings are tied to registered layers by
                                            ' name, so GetMapLayerSettings must already have built
                                            ' the layer tabs for LINKEDTABLE matching to find
                                            ' anything.
                                            xgLayer = GetXGLayerbyName(xgAppSetting.XGLayer)
                                            Dim GISDatabase As String
                                            ' GISDatabase uses the connection as written, without
                                            ' the login, whereas DBPath above is upper-cased and
                                            ' carries the login. The tab match below ignores case.
                                            If UCase(.Connection) = "ME" Then
                                                GISDatabase = sDBPath
                                            Else
                                                GISDatabase = .Connection
                                            End If

                                            If Not xgLayer Is Nothing Then
                                                ' LINKEDTABLE attaches the first existing tab whose
                                                ' connection and table both match, and pushes the
                                                ' application's update and key-field settings onto
                                                ' that tab.
                                                If xgAppSetting.XGType = "LINKEDTABLE" Then
                                                    For Each xgTab In xgLayer.XGTabs
                                                        If xgTab.TabConnection.ToUpper = GISDatabase.ToUpper Then
                                                            If xgTab.TabTable.ToUpper = xgAppSetting.XGValue.ToUpper Then
                                                                xgAppSetting.XGTab = xgTab
                                                                xgTab.TabUpdate = xgAppSetting.AllowUpdate
                                                                xgTab.KeyAddField = xgAppSetting.AddField
                                                                xgTab.KeyAddFieldValue = xgAppSetting.AddFieldValue
                                                                Exit For
                                                            End If
                                                        End If
                                                    Next
                                                ElseIf xgAppSetting.XGType = "XYSOURCE" Then
                                                    If xgLayer.XGDataSourceType = "XY" Then
                                                        xgAppLayer = New clsXGLayer
                                                        xgAppLayer.ARLayer = xgLayer.ARLayer
                                                        xgAppLayer.WorkspacePath = xgLayer.WorkspacePath
                                                        xgAppLayer.DataSetName = xgLayer.DataSetName
                                                        xgAppLayer.XGDefaultField = xgLayer.XGDefaultField
                                                        xgAppLayer.XGShapeType = xgLayer.XGShapeType
                                                        xgAppLayer.XGLayerName = xgLayer.XGLayerName
                                                        xgTab = New clsXGLayerTab
                                                        xgTab.TabConnection = .DBPath
                                                        xgTab.TabName = xgLayer.XGLayerName
                                                        xgTab.TabTable = xgAppSetting.XGValue
                                                        xgTab.TabShpField = "muid_g"
                                                        xgTab.TabTableField = "muid_g"
                                                        xgTab.TabUpdate = True
                                                        xgAppLayer.AddTab(xgTab)
                                                        xgAppSetting.XGTab = xgTab
                                                        xgTab.TabUpdate = xgAppSetting.AllowUpdate
                                                        xgTab.KeyAddField = xgAppSetting.AddField
                                                        xgTab.KeyAddFieldValue = xgAppSetting.AddFieldValue
                                                    End If
                                                End If

                                                ' LayerMatch marks a setting whose ESRI dataset
                                                ' equals the layer's dataset name, ignoring case.
                                                If xgAppSetting.ESRIDataSet.ToUpper = xgLayer.DataSetName.ToUpper Then
                                                    xgAppSetting.LayerMatch = True
                                                End If

                                            End If
                                        Case "REPORT"
                                            xgAppSetting = .AddReport
                                            xgAppSetting.XGOption = sOpt
                                            If IsDBNull(rs.Fields("xgvalue").Value) = False Then xgAppSetting.XGValue = rs.Fields("xgvalue").Value
                                            xgAppSetting.AppID = rs.Fields("id").Value
                                        Case Else
                                    End Select
                                    rs.MoveNext()
                                Loop
                                ' Reached only when the table had at least one row; an empty table
                                ' leaves vIsApp False.
                                vIsApp = True

                            End If
                            ' Version starts as 0, so a table without a VERSION row is rejected.
                            ' Val reads the leading number, so 4.2 passes and 3 fails.
                            If Val(.Version) < 4 Then vIsApp = False

                        End With

                    End If
                    ' A rejected application leaves ActiveXGApp as Nothing rather than partly
                    ' filled.
                    If vIsApp = False Then m_ActiveXGApp = Nothing
                    rs = Nothing
                    GsConn5.CloseConnection()
                    GsConn5 = Nothing
                Else
                    GsConn5.CloseConnection()
                    GsConn5 = Nothing
                    Return False
                End If
            Else
                Return False
            End If
            GsConn5 = Nothing
            System.GC.Collect()
            Return vIsApp
        Catch ex As Exception
            If Not GsConn5 Is Nothing Then GsConn5.CloseConnection()
            Return False
        End Try
    End Function
    Public Sub New()
        MyBase.New()

    End Sub
End Class
End Namespace
