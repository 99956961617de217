' Holds the application-wide state and shared helpers of the map client. Module fields carry the
' signed-in user's blob service, the open project, folder roots and edit flags, and most routines
' read these fields instead of taking parameters, so they must be set first. Field options are
' kept in a gsgofieldoptions table over ODBC, scoped by account only for the "ma" and "ma2" client
' types. Other routines read schemas and rows from ODBC, Access and dBase sources, write a
' temporary DBF table, and create or read the project settings XML through blob storage. The rest
' convert between tile, UTM, WKB and text geometry forms, and most failures turn into Nothing, "",
' -1, False or an empty list.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net
Imports Newtonsoft.Json
Imports System.Text
Imports System.Data.Odbc
Imports System.Drawing.Imaging
Imports System.IO.Directory
Imports System.Drawing.Drawing2D
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.Win32
Imports System.Data.Services.Client
Imports NorvoTor.GalveRio
Imports System.Security.Cryptography

Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.MapProviders
Imports GMap.NET.Projections
Imports System.Data.OleDb
Imports System.Net.Mail

Module modGsGOAM
    ''' <summary>
    ''' Describes one relate source; its members parallel Settings columns that BuildGseXMLDataset
    ''' creates, such as the connection string, the table, the x and y source fields and the integer
    ''' ODBC and XML edit flags.
    ''' </summary>
    Public Structure GsRelate
        Dim Name As String
        Dim CS As String
        Dim table As String
        Dim XF As String
        Dim YF As String
        Dim odbcEdit As Integer
        Dim xmlEdit As Integer
        Dim MUIDG As String
        Dim LayerField As String
        Dim RelateField As String
        Dim PrintTemplate As String
        Dim DS As DataSet
        Dim isGIS As Boolean
    End Structure
    ''' <summary>
    ''' One pair that ReadChangeList reads from a "report|feature" record of changelist.txt.
    ''' </summary>
    Friend Structure ChangeList
        Dim reportMUID_G As String
        Dim featureMUID_G As String
    End Structure
    Friend Structure GValve
        Dim ID As String
        Dim X As Double
        Dim y As Double
        Dim Type As String
        Dim Open As Boolean
    End Structure
    Friend Structure PCluster
        Dim muidg As String
        Dim pixel As PNT2D
        Dim ll As PNT2D
        Dim geometry As String
        Dim geotype As String
        Dim min As PNT2D
        Dim max As PNT2D
    End Structure
    Public Structure Road911
        Dim p0 As PNT2D
        Dim p1 As PNT2D
        Dim d As Double
        Dim sta As Double
        Dim nm As String
        Dim id As Integer
        Dim flg As Boolean
        Dim msaglow As Integer
        Dim msaghigh As Integer
        Dim order As Integer
        Dim com_l As String
        Dim com_r As String
    End Structure
    Public Structure ODBCConnection
        Dim DSN As String
        Dim UID As String
        Dim PWD As String
        Dim Name As String
        Dim Desc As String
        Dim CS As String
    End Structure

    ''' <summary>
    ''' Property bag for a linked location: each property only reads or writes its backing field,
    ''' with no validation, so callers decide what every value means.
    ''' </summary>
    Friend Class LinkObject
        Private m_Latitude As Double = 0
        Private m_Longitude As Double = 0
        Private m_MuidG As String = ""
        Private m_LinkSource As String = ""
        Private m_Ds As DataSet = Nothing
        Private m_Address As String = ""
        Private m_State As String = ""
        Private m_City As String = ""
        Private m_Source As String = ""
        Private m_Country As String = ""

        Friend Property Country() As String
            Get
                Return m_Country
            End Get
            Set(ByVal Value As String)
                m_Country = Value
            End Set
        End Property
        Friend Property Address() As String
            Get
                Return m_Address
            End Get
            Set(ByVal Value As String)
                m_Address = Value
            End Set
        End Property
        Friend Property City() As String
            Get
                Return m_City
            End Get
            Set(ByVal Value As String)
                m_City = Value
            End Set
        End Property
        Friend Property State() As String
            Get
                Return m_State
            End Get
            Set(ByVal Value As String)
                m_State = Value
            End Set
        End Property
        Friend Property Source() As String
            Get
                Return m_Source
            End Get
            Set(ByVal Value As String)
                m_Source = Value
            End Set
        End Property
        Friend Property DS() As DataSet
            Get
                Return m_Ds
            End Get
            Set(ByVal Value As DataSet)
                m_Ds = Value
            End Set
        End Property
        ''' <summary>
        ''' Puts all ten backing fields back to the values their declarations give, so a reused
        ''' instance reads like a newly created one; the DataSet reference is only dropped, not
        ''' disposed.
        ''' </summary>
        Friend Sub ResetLinkObject()
            m_Latitude = 0
            m_Longitude = 0
            m_MuidG = ""
            m_LinkSource = ""
            m_Address = ""
            m_City = ""
            m_Source = ""
            m_State = ""
            m_Country = ""
            m_Ds = Nothing
        End Sub
        Friend Property LinkSource() As String
            Get
                Return m_LinkSource
            End Get
            Set(ByVal Value As String)
                m_LinkSource = Value
            End Set
        End Property
        Friend Property MUIDG() As String
            Get
                Return m_MuidG
            End Get
            Set(ByVal Value As String)
                m_MuidG = Value
            End Set
        End Property
        Friend Property Latitude() As Double
            Get
                Return m_Latitude
            End Get
            Set(ByVal value As Double)
                m_Latitude = value
            End Set
        End Property
        Friend Property Longitude() As Double
            Get
                Return m_Longitude
            End Get
            Set(ByVal value As Double)
                m_Longitude = value
            End Set
        End Property
        Friend Sub ReadGPSXML()

        End Sub
    End Class

    ''' <summary>
    ''' Blob service of the signed-in user; its GoUser supplies the WebID and client type that the
    ''' path and field-option helpers read, and its connection state gates CheckforMapSettings and
    ''' GetSnapshotList.
    ''' </summary>
    Friend g_Blob As GalveRio.GsGoBlobService
    Friend g_DeviceID As String
    Friend SyncLocalFolders As Boolean = False 'turn off sync 2015-07-30
    Friend g_MediaSync As Boolean = False
    Friend g_Map As frmZMap = Nothing
    Friend g_LocalDBName As String = ""
    Private m_PostConnection As String = ""
    Friend g_OSGEOPath As String = ""
    Friend g_PostLayers As New List(Of String)
    Friend g_PostSRID As String = ""
    Friend g_Ver As Integer = 2
    Friend g_StorageAvailable As Boolean = True
    Friend g_frmPub As frm3dTools = Nothing
    ''' <summary>
    ''' Project folder for settings: GetMapSettingDS and CheckforMapSettings read and write
    ''' gosettings.xml inside it, while ReadChangeList and SendEmail use the folder part that
    ''' GetFileName splits from it.
    ''' </summary>
    Friend g_RootWebIDPath As String
    Friend g_GroupFilter As String = "no filter"
    Friend g_Local3D As Integer = 0
    Friend g_FolderCnt As Long = 0
    Friend g_CurFolder As Long = 0
    Friend g_FilterPolygon As GMapPolygon = Nothing
    Friend g_FilterPolygons As List(Of GMapPolygon) = Nothing
    Friend g_FilterPolygonMax As List(Of PNT2D) = Nothing
    Friend g_FilterPolygonMin As List(Of PNT2D) = Nothing
    Friend g_DB As String = ""

    ''' <summary>
    ''' Filled by ReadChangeList, which clears it first, so after a read it holds only the records
    ''' of the current changelist.txt.
    ''' </summary>
    Friend g_ChangeList As New List(Of ChangeList)

    ''' <summary>
    ''' Key passed to Decrypt when GsGO_CS builds the connection credentials.
    ''' </summary>
    Friend g_EncKey As String = "YOUR_ENC"
    ''' <summary>
    ''' Replaces the [WEBID] token in the account database name that GsGO_CS builds.
    ''' </summary>
    Friend g_Acct As String = ""
    ''' <summary>
    ''' GsGO_CS forms the GIS1 database name as this value followed by "-gis1".
    ''' </summary>
    Friend g_GoUID As String = ""
    Friend g_Expires As Date = "1/1/2000"

    Friend g_RootMediaMapFolder As String = ""
    ''' <summary>
    ''' Decides where the field-option helpers read the client type and account: from the signed-in
    ''' user when True, from the open project otherwise; GetMapSettingDS reads the settings file
    ''' only when True.
    ''' </summary>
    Friend g_IsManager As Boolean = True
    ''' <summary>
    ''' Open project, or Nothing when none is open; CheckforMapSettings then writes its defaults to
    ''' the project record it looks up, and GetMapSetting ignores project overrides.
    ''' </summary>
    Friend g_GoProject As GalveRio.GoProjectEntity = Nothing
    Friend g_GoPlan As String = ""
    Friend g_AllowODBCEdit As Boolean = True
    Friend g_AllowXMLEdit As Boolean = True
    Friend g_NoLocalSQL As Boolean = False

    Friend g_LocalSourcePath As String = ""
    Friend g_NetSourcePath As String = ""
    Friend g_LocalWebPath As String = ""
    Friend g_PotreeVersion As String = "1.5"
    Friend g_HasZTools As Boolean = False
    Friend g_DRCnt As Integer = 0
    Friend g_Expired As Boolean = True
    Friend g_Connected As Boolean = False
    ''' <summary>
    ''' Comma-separated column names that FilterSQLiteFields strips from each table it filters.
    ''' </summary>
    Friend g_SQLiteFilterFields As String = ""
    Friend g_IsGlobal As Boolean = False
    Friend g_IsSharedFrom As Boolean = False
    Friend g_MaxLastCount As Integer = 0
    Friend g_MaxLastUpdated As Date
    Friend g_MediaLog As DataSet = Nothing
    Friend g_ODBCList As List(Of ODBCConnection)
    ''' <summary>
    ''' Names of the shared point-cloud folders, rebuilt from scratch on each call to
    ''' GetGlobal3dList.
    ''' </summary>
    Friend g_GlobalCloudList As List(Of String)
    Friend g_LinkObject As LinkObject
    Friend g_ArcGISExportFolder As String = ""
    Friend g_QGISExportFolder As String = ""
    Friend g_SnapshotFolder As String = ""
    Friend g_DeedProject As String = ""


    ''' <summary>
    ''' Removes columns from the first table of argDS in place and returns the same DataSet: first
    ''' the names in g_SQLiteFilterFields, then those in argLyFilter. Names are trimmed, so "owner,
    ''' notes" removes owner and notes, and names that DataTableColumnExists rejects are skipped. An
    ''' exception stops removal part-way, and the set comes back with the columns removed up to that
    ''' point.
    ''' </summary>
    Friend Function FilterSQLiteFields(ByVal argDS As DataSet, Optional argLyFilter As String = "") As DataSet
        Dim flds As String = g_SQLiteFilterFields
        Dim fld As String()
        fld = flds.Split(",")
        Try
            For Each s As String In fld
                If DataTableColumnExists(argDS.Tables(0), s.Trim) Then
                    argDS.Tables(0).Columns.Remove(s.Trim)
                End If
            Next
            ' The layer list is applied only when one is given; with an empty argLyFilter the
            ' global list is the only filter.
            If argLyFilter <> "" Then
                fld = argLyFilter.Split(",")
                For Each s As String In fld
                    If DataTableColumnExists(argDS.Tables(0), s.Trim) Then
                        argDS.Tables(0).Columns.Remove(s.Trim)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return argDS
    End Function
    ''' <summary>
    ''' Builds the per-user network folder g_NetSourcePath\WebID and creates it on every call before
    ''' returning the path. Any exception, for example when g_Blob or its GoUser is not set yet,
    ''' yields "".
    ''' </summary>
    Friend Function GetNetSourcPath() As String
        Try
            CreateFolder(g_NetSourcePath & "\" & g_Blob.GoUser.WebID.ToString)
            Return g_NetSourcePath & "\" & g_Blob.GoUser.WebID.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same layout under g_LocalSourcePath, but the folder is not created here; the result is ""
    ''' when the user cannot be read.
    ''' </summary>
    Friend Function GetLocalSourcPath() As String
        Try
            Return g_LocalSourcePath & "\" & g_Blob.GoUser.WebID
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Adds an Integer column _age to the first table and fills it with the current year minus the
    ''' value in column argYear. A row keeps -1 when its year cell is null or non-numeric, or when
    ''' the difference exceeds 120; a year later than the current one gives a negative age, which is
    ''' kept. Nothing changes when argYear is empty, the table has no rows or the column is absent.
    ''' </summary>
    Friend Function AddSQLiteAgeField(ByVal argDS As DataSet, argYear As String) As DataSet
        If argYear <> "" Then
            If argDS.Tables(0).Rows.Count > 0 Then
                Try
                    If DataTableColumnExists(argDS.Tables(0), argYear) Then
                        Dim yr As Integer = Date.Now.Year
                        Dim dr As DataRow
                        Dim age As Double
                        ' If _age already exists, this Add throws and the catch returns the set
                        ' unchanged.
                        argDS.Tables(0).Columns.Add("_age", GetType(Integer))

                        For Each dr In argDS.Tables(0).Rows
                            dr("_age") = -1
                            If Not IsDBNull(dr(argYear)) Then
                                If IsNumeric(dr(argYear)) Then
                                    age = yr - dr(argYear)
                                    ' Example: a year cell 130 below the current year gives 130,
                                    ' which exceeds 120 and becomes -1; a cell 45 below gives 45.
                                    If age > 120 Then age = -1
                                    dr("_age") = CInt(age)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
        Return argDS
    End Function
    ''' <summary>
    ''' Converts a map tile index to the latitude and longitude of the tile's top-left corner. The
    ''' OpenStreetMap provider's projection turns the tile index into global pixel coordinates.
    ''' clsCacheTiles.PixelXYtoLL then maps those pixels at argZoom into y and x, which are returned
    ''' as Y and X.
    ''' </summary>
    Friend Function TileXYtoLL(ByVal argX As Integer, ByVal argY As Integer, ByVal argZoom As Integer) As PNT2D
        Dim p As GMapProvider = GMap.NET.MapProviders.OpenStreetOsmProvider.Instance
        Dim tile As New GPoint(argX, argY)
        Dim ctm As New clsCacheTiles()
        Dim Zoom As Integer = argZoom
        ' With 256-pixel tiles, tile (3, 5) becomes pixel (768, 1280); this step does not use the
        ' zoom, which matters only for the pixel-to-degree conversion below.
        Dim prjpx As GPoint = p.Projection.FromTileXYToPixel(tile)
        Dim x As Double = 0
        Dim y As Double = 0
        ctm.PixelXYtoLL(prjpx.X, prjpx.Y, Zoom, y, x)
        Dim pnt As PNT2D
        pnt.X = x
        pnt.Y = y
        Return pnt
    End Function
    ''' <summary>
    ''' Empties argFolder: deletes its files, then for each direct subfolder deletes that
    ''' subfolder's files and removes it recursively, together with anything deeper. argFolder
    ''' itself remains. Each failure is swallowed, so an item that cannot be removed stays behind
    ''' without notice while the rest is deleted; a missing argFolder does nothing.
    ''' </summary>
    Friend Sub ClearPointCloudFolder(ByVal argFolder As String)
        Try
            Dim folder As String
            folder = argFolder
            Dim sFiles() As String = System.IO.Directory.GetFiles(folder)

            For Each f As String In sFiles
                DeleteFile2(f)
            Next
            sFiles = System.IO.Directory.GetDirectories(folder)
            Dim f2() As String
            For Each d As String In sFiles
                f2 = System.IO.Directory.GetFiles(d)
                For Each f As String In f2
                    DeleteFile2(f)
                Next
                Try
                    System.IO.Directory.Delete(d, True)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub
    Friend Function CanElevate() As Boolean

    End Function
    ''' <summary>
    ''' Returns the MaxLength of the first string column in the schema's first table whose caption
    ''' equals argColName, ignoring case. Columns of other types are skipped even when the name
    ''' matches, and -1 is returned when nothing matches or on error. A matched column whose length
    ''' was never set also reports -1, the DataColumn default.
    ''' </summary>
    Friend Function GetColMaxLength(ByVal argColName As String, ByVal argDsSchema As DataSet) As Integer
        Try
            Dim dtype As String
            For Each dc As DataColumn In argDsSchema.Tables(0).Columns
                dtype = dc.DataType.Name.ToLower
                Select Case dtype
                    Case "string"
                        If dc.Caption.ToLower = argColName.ToLower Then
                            Return dc.MaxLength
                        End If
                    Case Else

                End Select
            Next
        Catch ex As Exception

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Loads changelist.txt from the folder part of g_RootWebIDPath into g_ChangeList. Records are
    ''' separated by commas and fields by "|": "r1|f1,r2|f2" gives two entries, a record without "|"
    ''' is skipped, and fields after the second are ignored. A missing file leaves the list empty;
    ''' read errors are logged through AddGsGOErr.
    ''' </summary>
    Friend Sub ReadChangeList()
        Dim tmp As String
        Dim fn As String
        Dim fp As String
        g_ChangeList.Clear()
        Dim d As String
        Try
            GetFileName(g_RootWebIDPath, fn, fp)
            If File.Exists(fp & "changelist.txt") Then
                d = File.ReadAllText(fp & "changelist.txt")
                Dim rec As String() = d.Split(",")
                For Each r As String In rec
                    Dim flds As String() = r.Split("|")
                    If flds.Length > 1 Then
                        Dim ch As ChangeList
                        ch.reportMUID_G = flds(0)
                        ch.featureMUID_G = flds(1)
                        g_ChangeList.Add(ch)
                    End If
                Next
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "ReadChangeList", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens an ODBC connection from the full connection string in Database and returns its Tables
    ''' schema, or its Views schema when getViews is True. Any failure, including a bad connection
    ''' string, returns Nothing.
    ''' </summary>
    Public Function modGetOdbcCNSchema(ByVal Database As String, ByVal argPWD As String, Optional getViews As Boolean = False) As DataTable
        Dim d As String
        Dim cn As OleDb.OleDbConnection

        Try
            d = ""
            d = Database
            Dim tmp As DataTable
            Dim NA(3) As String
            Dim odbCN2 As Odbc.OdbcConnection
            odbCN2 = New Odbc.OdbcConnection(d)
            odbCN2.Open()
            If getViews Then
                tmp = odbCN2.GetSchema("Views")
            Else
                tmp = odbCN2.GetSchema("Tables")
            End If
            Return tmp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a zone-qualified UTM point into decimal degrees, with longitude in X and latitude in
    ''' Y. The UTM object receives the northing (pnt2d.Y) before the easting (pnt2d.X), then the
    ''' zone.
    ''' </summary>
    Friend Function ProjectUTMtoLL2(ByVal argUTM As DeedUTM) As PNT2D
        Dim pnt As PNT2D
        Dim utm As New GPS.UTM(argUTM.pnt2d.Y, argUTM.pnt2d.X, argUTM.iZone)
        pnt.X = Convert.ToDouble(utm.Longitude.GetDecimalCoordinate)
        pnt.Y = Convert.ToDouble(utm.Latitude.GetDecimalCoordinate)
        Return pnt
    End Function
    ''' <summary>
    ''' Inverse of ProjectUTMtoLL2: X is read as longitude and Y as latitude, and the result holds
    ''' the easting in X, the northing in Y and the zone that the GPS library picks for the point.
    ''' </summary>
    Friend Function ProjectLLtoUTMDeed(ByVal argLL As PNT2D) As DeedUTM
        Dim lat As GPS.Coordinate = New GPS.Coordinate(argLL.Y, GPS.CoordinateType.Latitude)
        Dim lng As GPS.Coordinate = New GPS.Coordinate(argLL.X, GPS.CoordinateType.Longitude)
        Dim pnt As DeedUTM
        Dim utm As GPS.UTM = New GPS.UTM(lat, lng)
        pnt.pnt2d.X = utm.Easting
        pnt.pnt2d.Y = utm.Northing
        pnt.iZone = utm.Zone
        Return pnt
    End Function
    ''' <summary>
    ''' Same projection as ProjectLLtoUTMDeed, but only the easting and northing come back, as
    ''' single-precision values; the zone is dropped, so ProjectUTMtoLL2 needs the zone from
    ''' elsewhere to reverse this result.
    ''' </summary>
    Friend Function ProjectLLtoUTM(ByVal argLL As System.Drawing.PointF) As PointF
        Dim lat As GPS.Coordinate = New GPS.Coordinate(argLL.Y, GPS.CoordinateType.Latitude)
        Dim lng As GPS.Coordinate = New GPS.Coordinate(argLL.X, GPS.CoordinateType.Longitude)
        Dim pnt As PointF
        Dim utm As GPS.UTM = New GPS.UTM(lat, lng)
        pnt = New PointF(utm.Easting, utm.Northing)
        Return pnt
    End Function

    ''' <summary>
    ''' Writes argOption into gsgofieldoptions for argField: it adds a row when none exists and
    ''' otherwise changes the first matching row. For client types "ma" and "ma2" the lookup and the
    ''' new row are scoped to the account's webid, so each account keeps its own option; other types
    ''' share one row per field name.
    ''' </summary>
    Friend Sub UpdateODBCFieldOption(ByVal CS As String, ByVal argField As String, ByVal argOption As String)
        Try
            CS = CS
            Dim client As String = ""
            Dim acct As String = ""
            ' Managers are identified through the signed-in user's blob record and others through
            ' the open project, so g_Blob.GoUser or g_GoProject must be set for the matching case;
            ' otherwise the catch logs the error.
            If g_IsManager Then
                client = g_Blob.GoUser.IxtaVikType.ToLower
                acct = g_Blob.GoUser.WebID
            Else
                client = g_GoProject.IxtaVikType.ToLower
                acct = g_GoProject.WebID
            End If
            Dim adapter As OdbcDataAdapter
            If client = "ma" Or client = "ma2" Then
                ' Single quotes in the field name and the account are doubled so they stay inside
                ' the SQL string literals.
                adapter = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(acct, "'", "''") & "'", New Odbc.OdbcConnection(CS))
            Else
                adapter = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", New Odbc.OdbcConnection(CS))
            End If
            If Not adapter Is Nothing Then
                Dim ds As DataSet = New DataSet
                adapter.Fill(ds, "tmp")
                ' When Update runs, the builder derives insert and update statements from the
                ' select; bracket quoting lets column names that clash with keywords through.
                ' Deriving an update needs the table's key among the selected columns.
                Dim builder As OdbcCommandBuilder = New OdbcCommandBuilder(adapter)
                builder.QuotePrefix = "["
                builder.QuoteSuffix = "]"
                Dim t As DataTable = ds.Tables(0)
                Dim r As DataRow
                ' An empty result means the field has no option yet: a new row is added here, and
                ' Update sends it as an INSERT.
                If t.Rows.Count = 0 Then
                    r = t.Rows.Add()
                Else
                    r = t.Rows(0)
                End If
                r("gsfieldname") = argField
                r("gsfieldoption") = argOption
                If client = "ma" Or client = "ma2" Then
                    r("webid") = acct
                End If
                adapter.Update(ds, "tmp")
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "UpdateODBCFieldOption_1", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the stored option and alias of argField, scoped the same way as UpdateODBCFieldOption.
    ''' dsFound tells whether GetODBCDataSet returned a dataset at all and fldFound whether a row
    ''' matched, so callers can tell a missing table from a missing field. The option defaults to ""
    ''' and the alias to argField; each is replaced only by a non-null value from the first matching
    ''' row.
    ''' </summary>
    Friend Function GetODBCFieldOption2(ByVal CS As String, ByVal argField As String, ByRef dsFound As Boolean, ByRef fldFound As Boolean, ByRef fldAlias As String) As String
        Dim d As String = ""
        dsFound = False
        fldFound = False
        fldAlias = argField
        Try
            Dim client As String = ""
            Dim acct As String = ""
            If g_IsManager Then
                client = g_Blob.GoUser.IxtaVikType.ToLower
                acct = g_Blob.GoUser.WebID
            Else
                client = g_GoProject.IxtaVikType.ToLower
                acct = g_GoProject.WebID
            End If
            Dim ds As DataSet

            If client = "ma" Or client = "ma2" Then
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(acct, "'", "''") & "'", "tmp")
            Else
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", "tmp")
            End If

            If Not ds Is Nothing Then
                dsFound = True
                Dim t As DataTable = ds.Tables(0)
                If t.Rows.Count > 0 Then
                    fldFound = True
                    If Not IsDBNull(t.Rows(0).Item("gsfieldoption")) Then
                        d = t.Rows(0).Item("gsfieldoption")
                    End If
                    If Not IsDBNull(t.Rows(0).Item("gsfieldalias")) Then
                        fldAlias = t.Rows(0).Item("gsfieldalias")
                    End If
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "GetODBCFieldOption2_1", ex.Message)
        End Try
        Return d
    End Function
    ''' <summary>
    ''' Runs lasinfo.exe from the potree folder beside the application, which writes the boundary of
    ''' the LAS file argLas to _temp\lidar_info.txt under g_RootData, then returns that text. A
    ''' missing argLas returns "". The process starts hidden and is waited on, so the call blocks
    ''' until the tool finishes.
    ''' </summary>
    Friend Function ReadLasPolygon(ByVal argLas As String) As String
        Dim lasInfo As String = ""
        If File.Exists(argLas) Then
            Dim lsFileName As String = CheckforSlash(g_RootData) & "_temp\lidar_info.txt"
            Dim strCommand As String = """" & argLas & """" & " -no_check -boundary" & " -o " & """" & lsFileName & """"

            ' run lasinfo.exe to generate lasinfo.txt
            Dim p As New Process
            ' The previous output is deleted first so that text left by an earlier file cannot be
            ' read back as this file's boundary.
            DeleteFile2(lsFileName)
            Try
                p.StartInfo.Arguments = strCommand
                p.StartInfo.FileName = Application.StartupPath & "\potree\lasinfo.exe"
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.Start()
                p.WaitForExit()

            Catch ex As Exception

            End Try
            p.Dispose()
            p = Nothing
            ' This read sits outside the Try, so when the tool wrote no output, the exception from
            ' File.ReadAllText reaches the caller.
            lasInfo = File.ReadAllText(lsFileName)

        End If
        Return lasInfo
    End Function
    ''' <summary>
    ''' Returns True for the listed system columns, compared without case, and False for any other
    ''' name. Each listed Case has no body, so a match drops out of the Select to Return True:
    ''' "GSID" and "FlagDelete" give True, "owner" gives False. The list differs from
    ''' IsMapLayerColumn's; gsid and projectid appear only here, and x, y and geo appear only there.
    ''' </summary>
    Friend Function IsFieldProtected(ByVal argField As String) As Boolean
        Select Case argField.ToLower
            Case "muid_g", "x1", "y1", "minx", "miny", "maxx", "maxy", "m_arc", "m_arctype", "geometrytype"
            Case "geometry", "gslength", "gsarea", "flagdelete", "flagreview", "gsid"
            Case "projectid", "gpsinfo"
            Case "lastupdated", "created", "formid", "deviceid", "reportdate", "flagprocess", "linkid"
            Case "flagactive", "xlong", "ylat", "recorddate"
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Saves both the option and the alias of argField, with the same webid scoping as
    ''' UpdateODBCFieldOption. An existing row is changed by two UPDATE statements keyed on its
    ''' gsid, one statement per column. With no row, a new one is inserted through the command
    ''' builder carrying the name, option, alias and, for "ma" and "ma2", the webid.
    ''' </summary>
    Friend Sub UpdateODBCFieldOption2(ByVal CS As String, ByVal argField As String, ByVal argOption As String, ByVal argFldAlias As String)
        Try
            CS = CS
            Dim client As String = ""
            Dim acct As String = ""
            If g_IsManager Then
                client = g_Blob.GoUser.IxtaVikType.ToLower
                acct = g_Blob.GoUser.WebID
            Else
                client = g_GoProject.IxtaVikType.ToLower
                acct = g_GoProject.WebID
            End If
            Dim adapter As OdbcDataAdapter
            If client = "ma" Or client = "ma2" Then
                adapter = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(acct, "'", "''") & "'", New Odbc.OdbcConnection(CS))
            Else
                adapter = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", New Odbc.OdbcConnection(CS))
            End If
            If Not adapter Is Nothing Then
                Dim ds As DataSet = New DataSet
                adapter.Fill(ds, "tmp")
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim man As New OdbcDataAdapter
                    Dim co As New Odbc.OdbcConnection(CS)
                    Try
                        co.Open()
                        man.UpdateCommand = co.CreateCommand
                        ' gsid is placed into the statement unquoted, so it has to be numeric,
                        ' while quotes in the option and alias are doubled. No transaction wraps
                        ' the two statements, so if the second fails, the first stays applied.
                        man.UpdateCommand.CommandText = "update gsgofieldoptions set gsfieldoption = '" & Replace(argOption, "'", "''") & "' where gsid = " & ds.Tables(0).Rows(0).Item("gsid")
                        man.UpdateCommand.ExecuteNonQuery()
                        man.UpdateCommand = co.CreateCommand
                        man.UpdateCommand.CommandText = "update gsgofieldoptions set gsfieldalias = '" & Replace(argFldAlias, "'", "''") & "' where gsid = " & ds.Tables(0).Rows(0).Item("gsid")
                        man.UpdateCommand.ExecuteNonQuery()

                        co.Close()
                        co.Dispose()
                    Catch ex As Exception
                        AddGsGOErr("modGalveRio", "UpdateODBCFieldOption2_1", ex.Message)
                        Debug.WriteLine(ex.Message)
                    End Try
                Else
                    ' This branch runs only when the select returned no rows, so a new row is
                    ' added below and Update sends an INSERT.
                    Dim builder As OdbcCommandBuilder = New OdbcCommandBuilder(adapter)
                    builder.QuotePrefix = "["
                    builder.QuoteSuffix = "]"
                    Dim t As DataTable = ds.Tables(0)
                    Dim r As DataRow
                    If t.Rows.Count = 0 Then
                        r = t.Rows.Add()
                    Else
                        r = t.Rows(0)
                    End If
                    r("gsfieldname") = argField
                    r("gsfieldoption") = argOption
                    r("gsfieldalias") = argFldAlias
                    If client = "ma" Or client = "ma2" Then
                        r("webid") = acct
                    End If
                    adapter.Update(ds, "tmp")
                End If

            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "UpdateODBCFieldOption2_2", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Same lookup, scoping and flags as GetODBCFieldOption2 but without the alias; returns "" when
    ''' no row matches or the option is null.
    ''' </summary>
    Friend Function GetODBCFieldOption(ByVal CS As String, ByVal argField As String, ByRef dsFound As Boolean, ByRef fldFound As Boolean) As String
        Dim d As String = ""
        dsFound = False
        fldFound = False
        Try

            Dim client As String = ""
            Dim acct As String = ""
            If g_IsManager Then
                client = g_Blob.GoUser.IxtaVikType.ToLower
                acct = g_Blob.GoUser.WebID
            Else
                client = g_GoProject.IxtaVikType.ToLower
                acct = g_GoProject.WebID
            End If
            Dim ds As DataSet

            If client = "ma" Or client = "ma2" Then
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(acct, "'", "''") & "'", "tmp")
            Else
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", "tmp")
            End If

            If Not ds Is Nothing Then
                dsFound = True
                Dim t As DataTable = ds.Tables(0)
                If t.Rows.Count > 0 Then
                    fldFound = True
                    If Not IsDBNull(t.Rows(0).Item("gsfieldoption")) Then
                        d = t.Rows(0).Item("gsfieldoption")
                    End If
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "GetODBCFieldOption_1", ex.Message)
        End Try
        Return d
    End Function
    ''' <summary>
    ''' Lists the user tables of an Access .mdb file through the Jet OLE DB provider, or returns
    ''' Nothing on failure.
    ''' </summary>
    Friend Function GetListofMDBTables(ByVal argMDB As String) As DataTable
        Try

            Dim schemaTable As DataTable = Nothing
            Dim myConnection As OleDbConnection = New OleDbConnection()
            myConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + argMDB
            Dim NA(3) As String

            ' The four restriction slots are catalog, schema, table name and table type; setting
            ' only the type to "Table" leaves out views and system tables.
            NA(3) = "Table"

            myConnection.Open()
            schemaTable = myConnection.GetSchema("Tables", NA)
            myConnection.Close()
            Return schemaTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Friend Function GenerateProjectID() As String
        Dim p As String = Date.Now.Year
        'reduce to one digit year
        p = Mid(p, p.Length, 1)
        p &= Date.Now.DayOfYear.ToString.PadLeft(3, "0") & "-"
        p = GenerateRandomNumber()
        'now convert the random number numbers to letters
        Dim ch As String = "CBMTXNKGHP"
        Dim c() As Char = ch.ToCharArray
        Dim s As String = ""
        For i As Integer = 0 To p.Length - 3
            s &= c(Mid(p, i + 1, 1))
        Next
        p = s & "-"
        p &= GenerateRandomNumber()
        Return p
    End Function

    ''' <summary>
    ''' Sends a mail through the SMTP server named in notify.smtp.ini, which lives in
    ''' GsNotifications under the folder part of g_RootWebIDPath. Without that file nothing is sent
    ''' and no error surfaces. A failure while reading the settings, building the message or sending
    ''' is swallowed too, so callers get no signal either way.
    ''' </summary>
    Friend Sub SendEmail(ByVal argSubject As String, ByVal argTo As String, ByVal argFrom As String, ByVal argBody As String, Optional ByVal IsHTML As Boolean = False, Optional argMUIDG As String = "")
        Dim d As String = g_RootWebIDPath
        Dim fn As String
        Dim fp As String
        GetFileName(d, fn, fp)
        d = fp & "GsNotifications\"
        If System.IO.File.Exists(d & "notify.smtp.ini") Then
            Try
                Dim SMTPserver As String = ReadINI(d & "notify.smtp.ini", "[smtpserver]")
                Dim SMTPport As String = ReadINI(d & "notify.smtp.ini", "[smtpport]")
                Dim SMTPuser As String = ReadINI(d & "notify.smtp.ini", "[username]")
                Dim SMTPpwd As String = ReadINI(d & "notify.smtp.ini", "[userpassword]")

                'send email using smtpport
                Dim msg As MailMessage = New MailMessage

                With msg
                    .IsBodyHtml = IsHTML
                    ' argTo holds comma-separated addresses, each added as its own recipient; a
                    ' malformed address throws here and the whole mail is dropped.
                    Dim t As String() = argTo.Split(",")
                    For Each a As String In t
                        .[To].Add(a)
                    Next

                    .From = New MailAddress(argFrom, "GeoSync GO")
                    .Body = argBody
                    .Subject = argSubject
                End With
                Dim client As SmtpClient = New SmtpClient(SMTPserver)
                ' The port text from the ini is converted implicitly; a non-numeric value throws,
                ' and the mail is not sent.
                client.Port = SMTPport
                client.DeliveryMethod = SmtpDeliveryMethod.Network
                ' SSL is required, and the ini's user name and password are used in place of the
                ' Windows account's credentials.
                client.EnableSsl = True
                client.UseDefaultCredentials = False
                client.Credentials = New NetworkCredential(SMTPuser, SMTPpwd)

                client.Send(msg)

            Catch ex As Exception

            End Try


        End If
    End Sub
    ''' <summary>
    ''' Returns False for the listed system and geometry columns, compared without case, and True
    ''' for any other name. Each listed Case has an empty body, so a match drops out to Return
    ''' False: "X" or "GeoList" gives False, and "owner" gives True.
    ''' </summary>
    Friend Function IsMapLayerColumn(ByVal argName As String) As Boolean
        Select Case argName.ToLower
            Case "muid_g", "linkid", "gsarea", "gslength", "x", "y"
            Case "gpsinfo", "xlong", "ylat", "flagdelete", "flagactive", "flagreview", "edittable"
            Case "lastupdated", "created", "reportdate", "formid", "deviceid", "gpslat", "gpslong", "geo", "geom"
            Case "flagprocess", "geometry", "geometrytype", "geolist", "minx", "miny", "maxx", "maxy", "x1", "y1"
            Case Else
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Lists the user columns of argTable in the GIS1 database as "name^TypeName^MaxLength", for
    ''' example "Owner^String^50" or "Depth^Double^-1". Columns are read in table order, the scan
    ''' stops at the first muid_g column, and IsMapLayerColumn drops system names. Any failure,
    ''' including a schema that comes back as Nothing, returns an empty list.
    ''' </summary>
    Friend Function CreateFieldsListGIS1(ByVal argTable As String) As List(Of String)
        Dim flds As New List(Of String)
        Try
            Dim dsSchema As DataSet = Nothing
            ' The condition gsid = -1 matches no rows, so only the column layout is fetched;
            ' argTable is placed into the SQL as given.
            Dim sql As String = "select * from " & argTable & " where gsid = -1"

            dsSchema = GetODBCDataSetSchema(GsGO_CS(True), sql, argTable)
            For Each dc As DataColumn In dsSchema.Tables(0).Columns
                If dc.Caption.ToLower = "muid_g" Then Exit For
                If IsMapLayerColumn(dc.Caption) Then
                    flds.Add(dc.Caption & "^" & dc.DataType.Name & "^" & dc.MaxLength.ToString)
                End If


            Next
            Return flds
        Catch ex As Exception

        End Try
        flds.Clear()
        Return flds
    End Function
    ''' <summary>
    ''' Same as CreateFieldsListGIS1, but reads the account database that GsGO_CS builds from
    ''' g_Acct.
    ''' </summary>
    Friend Function CreateFieldsListWF(ByVal argTable As String) As List(Of String)
        Dim flds As New List(Of String)
        Try
            Dim dsSchema As DataSet = Nothing
            Dim sql As String = "select * from " & argTable & " where gsid = -1"

            dsSchema = GetODBCDataSetSchema(GsGO_CS(False), sql, argTable)

            For Each dc As DataColumn In dsSchema.Tables(0).Columns
                If dc.Caption.ToLower = "muid_g" Then Exit For
                If IsMapLayerColumn(dc.Caption) Then
                    flds.Add(dc.Caption & "^" & dc.DataType.Name & "^" & dc.MaxLength.ToString)
                End If
            Next
            Return flds
        Catch ex As Exception

        End Try
        flds.Clear()
        Return flds
    End Function

    ''' <summary>
    ''' Creates an empty two-table DataSet for a layer. GsLayer gets the caller's fields followed by
    ''' fixed geometry and flag columns, and Settings gets one column per layer setting. Each entry
    ''' of flds is "name^type" or a bare name, and empty entries are skipped. A failure, such as a
    ''' caller field that repeats a fixed column like geometry, returns Nothing.
    ''' </summary>
    Public Function BuildGseXMLDataset(ByVal flds() As String) As DataSet
        Try
            Dim ds As New DataSet
            Dim tbl As DataTable = ds.Tables.Add("GsLayer")
            Dim f As String()
            For Each sf As String In flds
                If Not sf = "" Then
                    f = sf.Split("^")
                    If f.Length > 1 Then

                        ' Only the literal tokens "(number)" and "(date)", in any letter case,
                        ' give Double and DateTime; every other type text, "Owner^Double"
                        ' included, gives a String column.
                        Select Case f(1).ToLower
                            Case "(number)"
                                tbl.Columns.Add(f(0), GetType(System.Double))
                            Case "(date)"
                                tbl.Columns.Add(f(0), GetType(System.DateTime))
                            Case Else
                                tbl.Columns.Add(f(0), GetType(System.String))
                        End Select
                    Else
                        tbl.Columns.Add(sf, GetType(System.String))
                    End If
                End If
            Next
            ' The fixed columns follow the caller's fields and start with muid_g, the column at
            ' which CreateFieldsListGIS1 and CreateFieldsListWF stop reading.
            tbl.Columns.Add("muid_g", GetType(String))
            tbl.Columns.Add("x1", GetType(Double))
            tbl.Columns.Add("y1", GetType(Double))
            tbl.Columns.Add("minx", GetType(Double))
            tbl.Columns.Add("miny", GetType(Double))
            tbl.Columns.Add("maxx", GetType(Double))
            tbl.Columns.Add("maxy", GetType(Double))
            tbl.Columns.Add("m_arc", GetType(Object))
            tbl.Columns.Add("m_arctype", GetType(String))
            tbl.Columns.Add("geometry", GetType(String))
            tbl.Columns.Add("geometrytype", GetType(String))
            tbl.Columns.Add("gslength", GetType(Double))
            tbl.Columns.Add("gsarea", GetType(Double))
            tbl.Columns.Add("FlagReview", GetType(String))
            'build settings table
            tbl = ds.Tables.Add("Settings")
            tbl.Columns.Add("SearchPrompt", GetType(String))
            tbl.Columns.Add("Description", GetType(String))
            tbl.Columns.Add("Projection", GetType(String))
            tbl.Columns.Add("MinimumZoom", GetType(Integer))
            tbl.Columns.Add("MaximumZoom", GetType(Integer))
            tbl.Columns.Add("AllowClientExport", GetType(Integer))
            tbl.Columns.Add("MaxDrawFeatures", GetType(Integer))
            tbl.Columns.Add("sDate", GetType(Date))
            tbl.Columns.Add("geometrytype", GetType(String))
            tbl.Columns.Add("geometry", GetType(String))
            tbl.Columns.Add("minx", GetType(Double))
            tbl.Columns.Add("miny", GetType(Double))
            tbl.Columns.Add("maxx", GetType(Double))
            tbl.Columns.Add("maxy", GetType(Double))
            tbl.Columns.Add("connectionstring", GetType(String))
            tbl.Columns.Add("table", GetType(String))
            tbl.Columns.Add("xsourcefield", GetType(String))
            tbl.Columns.Add("ysourcefield", GetType(String))
            tbl.Columns.Add("allowodbcedit", GetType(Integer))
            tbl.Columns.Add("allowxmledit", GetType(Integer))

            tbl.Columns.Add("relates", GetType(String))
            tbl.Columns.Add("filter", GetType(String))
            tbl.Columns.Add("group", GetType(String))

            tbl.Columns.Add("workflowid", GetType(String))
            tbl.Columns.Add("autopublish", GetType(Integer))
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the text after the first "]" that follows a "[": "[a]b" gives "b", anything before
    ''' the "[" is dropped, and so is any text after a second "]". Text without "[" is returned as
    ''' it is. A "[" with no later "]" fails the index, and the catch also returns the input.
    ''' </summary>
    Friend Function StripBlobName(ByVal argName As String) As String
        '[file_community]Conts_Utility_Locations_Water_Supply_Wells_in_Kentucky22
        Dim d As String()
        Try
            d = argName.Split("[")
            If d.Length > 1 Then
                d = d(1).Split("]")
                If d.Length > 0 Then Return d(1)
            End If
            Return argName
        Catch ex As Exception
            Return argName
        End Try

    End Function
    ''' <summary>
    ''' Executes argSQL as a non-query on a new ODBC connection; a failed open and a failed command
    ''' are both swallowed, so callers cannot tell whether the statement ran.
    ''' </summary>
    Private Sub RunQuery(ByVal argCS As String, ByVal argSQL As String)
        Dim cmd As OdbcCommand
        Dim cn As Odbc.OdbcConnection = New Odbc.OdbcConnection(argCS)
        Dim ds As DataSet
        Try
            cn.Open()
            Try
                cmd = New OdbcCommand(argSQL, cn)
                cmd.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Copies the shared point clouds into g_RootData\_temp\pointclouds\global. It connects a
    ''' separate blob service instance, not g_Blob, and calls QueryGoUser for the global3d account.
    ''' Each folder under 3dviewer/xml becomes a local subfolder that receives cloud.js plus the
    ''' annotations, settings and data XML files. g_GlobalCloudList collects the folder names.
    ''' </summary>
    Friend Sub GetGlobal3dList()
        Dim bs As GsGoBlobService
        Dim tmp As String = g_RootData & "\_temp"
        CreateFolder(tmp)
        tmp &= "\pointclouds"
        CreateFolder(tmp)
        tmp &= "\global"
        CreateFolder(tmp)
        bs = New GsGoBlobService
        ' The list is replaced before connecting, so a failed connection leaves it empty rather
        ' than holding names from an earlier call.
        g_GlobalCloudList = Nothing
        g_GlobalCloudList = New List(Of String)
        If bs.ConnecttoAzure Then
            bs.QueryGoUser("global3d", "global3d-62")
            bs.Create3dContainer()
            ' Folder names come from the xml tree, and the same name is used to fetch cloud.js
            ' from the pointclouds tree, so both trees must use the same folder names.
            Dim list As List(Of String) = bs.QueryBlobsFolders3d("3dviewer/xml")
            For Each b As String In list
                CreateFolder(tmp & "\" & b)
                g_GlobalCloudList.Add(b)
                bs.Download3DTo("3dviewer/pointclouds/" & b, "cloud.js", tmp & "\" & b, "")
                bs.Download3DTo("3dviewer/xml/" & b, "3d_annotations.xml", tmp & "\" & b, "")
                bs.Download3DTo("3dviewer/xml/" & b, "3d_settings.xml", tmp & "\" & b, "")
                bs.Download3DTo("3dviewer/xml/" & b, "3d_data.xml", tmp & "\" & b, "")
            Next
        End If
        bs = Nothing
    End Sub

    ''' <summary>
    ''' Creates an empty dBase IV table temp9x.dbf in g_RootData\_temp from the columns of
    ''' argDTSchema, deleting any earlier file first. The table is created with a GsID Double
    ''' column, and each other schema column is then added by its own ALTER TABLE, so a column whose
    ''' statement fails is simply missing. False is returned only when a step outside the inner Try
    ''' blocks throws.
    ''' </summary>
    Friend Function CreateDBFfromDT5(ByVal argDTSchema As DataTable, ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Dim cn As OleDbConnection
        Dim path As String
        Dim myCreateCommand As OleDbCommand
        Dim cnString As String
        Dim dt As DataTable
        Dim colCnt As Integer = 0
        Dim curPtr As Integer = 0
        Dim flds As String = ""
        Dim aliasFld As String = ""
        Dim strCreateCommand As String
        Dim cntXML As Integer = 0
        Dim maxLen() As Integer
        Dim lenCnt As Integer
        Dim dc As DataColumn

        Dim dr As DataRow
        Try
            path = CheckforSlash(g_RootData) & "_temp\temp9x.dbf"
            DeleteFile2(path)
            cnString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp;Extended Properties=dBase IV"
            cn = New OleDbConnection(cnString)
            cn.Open()
            ' maxLen(i) ends as the longest text of column i over all rows, with a null counted as
            ' 1; when argDT has no rows, every width stays 0.
            ReDim maxLen(argDT.Columns.Count - 1)
            For Each dr1 As DataRow In argDT.Rows
                For i As Integer = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(dr1.Item(i)) Then
                        lenCnt = dr1.Item(i).ToString.Length
                    Else
                        lenCnt = 1
                    End If
                    If lenCnt > maxLen(i) Then maxLen(i) = lenCnt
                Next
            Next
            ' GsID is created here, which is why the loop below skips gsid.
            strCreateCommand = "create table temp9x.dbf (GsID double) "
            cntXML = 1


            aliasFld = ""
            curPtr = 0
            myCreateCommand = New OleDbCommand(strCreateCommand, cn)
            Try
                myCreateCommand.ExecuteNonQuery()
                myCreateCommand.Dispose()
                myCreateCommand = Nothing
            Catch ex As Exception

            End Try
            ' maxLen is indexed by curPtr, which counts only the non-gsid schema columns, so each
            ' schema column takes the width of the argDT column at that position; the two tables
            ' must line up in that order.
            For Each dc In argDTSchema.Columns
                If Not dc.Caption.ToLower = "gsid" Then
                    strCreateCommand = "ALTER TABLE temp9x.dbf Add "
                    aliasFld = dc.Caption
                    aliasFld = aliasFld.Replace(" ", "-")
                    ' dBase field names hold at most 10 characters. After spaces become hyphens, a
                    ' longer name keeps 8 characters plus the column counter, or 7 once the
                    ' counter reaches 100, so "Description Long" as the third added column becomes
                    ' "Descript3".
                    If aliasFld.Length > 10 Then
                        If cntXML <= 99 Then
                            aliasFld = Left(aliasFld, 8) & cntXML.ToString
                        Else
                            aliasFld = Left(aliasFld, 7) & cntXML.ToString
                        End If

                    End If
                    aliasFld = "[" & aliasFld & "]"

                    ' A string column gets its measured width, capped at 250; an Object column
                    ' gets a fixed Char(250); a date is stored as Char(50) text; any other type
                    ' becomes Double.
                    If dc.DataType Is GetType(System.String) Then
                        If maxLen(curPtr) < 250 Then '250 for dbf 4
                            colCnt += maxLen(curPtr)
                            strCreateCommand = strCreateCommand & aliasFld & " Char(" & maxLen(curPtr).ToString & "),"
                        Else
                            colCnt += 250 '250 for dbf 4
                            strCreateCommand = strCreateCommand & aliasFld & " Char(250),"
                        End If
                    Else
                        If dc.DataType Is GetType(Object) Then
                            colCnt += 250 '250 for dbf 4
                            strCreateCommand = strCreateCommand & aliasFld & " Char(250),"


                        Else
                            If dc.DataType Is GetType(DateTime) Then 'only need 22 characters
                                colCnt += 50
                                strCreateCommand = strCreateCommand & aliasFld & " Char(50),"
                            Else
                                colCnt += 8
                                strCreateCommand = strCreateCommand & aliasFld & " Double,"
                            End If
                        End If
                    End If
                    cntXML += 1
                    curPtr += 1
                    strCreateCommand = strCreateCommand.TrimEnd(",")

                    myCreateCommand = New OleDbCommand(strCreateCommand, cn)
                    Try
                        myCreateCommand.ExecuteNonQuery()
                        myCreateCommand.Dispose()
                        myCreateCommand = Nothing
                    Catch ex As Exception

                    End Try
                End If
            Next

            cn.Close()
            cn.Dispose()
            cn = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Writes the same temp9x.dbf as CreateDBFfromDT5 but as dBase III, in one CREATE TABLE that
    ''' includes every schema column, gsid too. A [GsImage] Char(250) column is added when
    ''' argGsImage is True. If the create fails, a message box shows the error and False is
    ''' returned.
    ''' </summary>
    Friend Function CreateDBFfromDT2(ByVal argDTSchema As DataTable, ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Dim cn As OleDbConnection
        Dim path As String
        Dim myCreateCommand As OleDbCommand
        Dim cnString As String
        Dim dt As DataTable
        Dim colCnt As Integer = 0
        Dim curPtr As Integer = 0
        Dim flds As String = ""
        Dim aliasFld As String = ""
        Dim strCreateCommand As String
        Dim cntXML As Integer = 0
        Dim maxLen() As Integer
        Dim lenCnt As Integer
        Dim dc As DataColumn

        Dim dr As DataRow
        Try
            path = CheckforSlash(g_RootData) & "_temp\temp9x.dbf"
            DeleteFile2(path)
            cnString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp;Extended Properties=dBase III"
            cn = New OleDbConnection(cnString)
            cn.Open()
            ReDim maxLen(argDT.Columns.Count - 1)
            For Each dr1 As DataRow In argDT.Rows
                For i As Integer = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(dr1.Item(i)) Then
                        lenCnt = dr1.Item(i).ToString.Length
                    Else
                        lenCnt = 1
                    End If
                    If lenCnt > maxLen(i) Then maxLen(i) = lenCnt
                Next
            Next
            strCreateCommand = "create table temp9x.dbf ("
            cntXML = 1


            aliasFld = ""
            curPtr = 0
            ' Naming and widths follow CreateDBFfromDT5. Here maxLen(curPtr) pairs the n-th schema
            ' column with the n-th argDT column, so both tables must list their columns in the
            ' same order.
            For Each dc In argDTSchema.Columns
                aliasFld = dc.Caption
                aliasFld = aliasFld.Replace(" ", "-")
                If aliasFld.Length > 10 Then
                    If cntXML <= 99 Then
                        aliasFld = Left(aliasFld, 8) & cntXML.ToString
                    Else
                        aliasFld = Left(aliasFld, 7) & cntXML.ToString
                    End If

                End If
                aliasFld = "[" & aliasFld & "]"

                If dc.DataType Is GetType(System.String) Then
                    If maxLen(curPtr) < 250 Then '250 for dbf 4
                        colCnt += maxLen(curPtr)
                        strCreateCommand = strCreateCommand & aliasFld & " Char(" & maxLen(curPtr).ToString & "),"
                    Else
                        colCnt += 250 '250 for dbf 4
                        strCreateCommand = strCreateCommand & aliasFld & " Char(250),"
                    End If
                Else
                    If dc.DataType Is GetType(Object) Then
                        colCnt += 250 '250 for dbf 4
                        strCreateCommand = strCreateCommand & aliasFld & " Char(250),"


                    Else
                        If dc.DataType Is GetType(DateTime) Then 'only need 22 characters
                            colCnt += 50
                            strCreateCommand = strCreateCommand & aliasFld & " Char(50),"
                        Else
                            colCnt += 8
                            strCreateCommand = strCreateCommand & aliasFld & " Double,"
                        End If
                    End If
                End If
                cntXML += 1
                curPtr += 1
            Next
            If argGsImage Then
                strCreateCommand &= "[GsImage] Char(250),"

            End If
            ' Removes the comma after the last column before the list is closed.
            strCreateCommand = strCreateCommand.TrimEnd(",")
            strCreateCommand &= ")"
            myCreateCommand = New OleDbCommand(strCreateCommand, cn)
            Try
                myCreateCommand.ExecuteNonQuery()
                myCreateCommand.Dispose()
                myCreateCommand = Nothing
            Catch ex As Exception
                MsgBox("Error: Create DBF Failed. " & ex.Message)
                cn.Close()
                cn.Dispose()
                cn = Nothing
                Return False
            End Try

            cn.Close()
            cn.Dispose()
            cn = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Creates temp9x.dbf (dBase III) from argDT alone, which supplies both names and widths, so
    ''' columns and measured lengths line up. Strings are capped at 100, Object columns get
    ''' Char(100), dates become real DateTime fields and other types Double; argGsImage adds
    ''' [GsImage] Char(200). A failed create is swallowed, and True is still returned.
    ''' </summary>
    Friend Function CreateDBFfromDT(ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Dim cn As OleDbConnection
        Dim path As String
        Dim myCreateCommand As OleDbCommand
        Dim cnString As String
        Dim colCnt As Integer = 0
        Dim curPtr As Integer = 0
        Dim aliasFld As String = ""
        Dim strCreateCommand As String
        Dim cntXML As Integer = 0
        Dim maxLen() As Integer
        Dim lenCnt As Integer
        Dim dc As DataColumn

        Try
            path = CheckforSlash(g_RootData) & "_temp\temp9x.dbf"
            DeleteFile2(path)
            cnString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp;Extended Properties=dBase III"
            cn = New OleDbConnection(cnString)
            cn.Open()
            ReDim maxLen(argDT.Columns.Count - 1)
            For Each dr1 As DataRow In argDT.Rows
                For i As Integer = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(dr1.Item(i)) Then
                        lenCnt = dr1.Item(i).ToString.Length
                    Else
                        lenCnt = 1
                    End If
                    If lenCnt > maxLen(i) Then maxLen(i) = lenCnt
                Next
            Next
            strCreateCommand = "create table temp9x.dbf ("
            cntXML = 1

            aliasFld = ""
            curPtr = 0
            For Each dc In argDT.Columns
                aliasFld = dc.Caption
                aliasFld = aliasFld.Replace(" ", "-")
                ' Unlike CreateDBFfromDT5 there is no 7-character case: a long name keeps 8
                ' characters plus the counter, so "Description" as column 12 becomes "Descript12".
                If aliasFld.Length > 10 Then aliasFld = Left(aliasFld, 8) & cntXML.ToString
                aliasFld = "[" & aliasFld & "]"

                If dc.DataType Is GetType(System.String) Then
                    If maxLen(curPtr) < 100 Then
                        colCnt += maxLen(curPtr)
                        strCreateCommand = strCreateCommand & aliasFld & " Char(" & maxLen(curPtr).ToString & "),"
                    Else
                        colCnt += 100
                        strCreateCommand = strCreateCommand & aliasFld & " Char(100),"
                    End If
                Else
                    If dc.DataType Is GetType(Object) Then
                        colCnt += 100
                        strCreateCommand = strCreateCommand & aliasFld & " Char(100),"
                    Else
                        If dc.DataType Is GetType(DateTime) Then
                            colCnt += 50
                            strCreateCommand = strCreateCommand & aliasFld & " DateTime,"
                        Else
                            colCnt += 8
                            strCreateCommand = strCreateCommand & aliasFld & " Double,"
                        End If
                    End If
                End If
                cntXML += 1
                curPtr += 1
            Next
            If argGsImage Then strCreateCommand &= "[GsImage] Char(200),"
            strCreateCommand = strCreateCommand.TrimEnd(",")
            strCreateCommand &= ")"
            myCreateCommand = New OleDbCommand(strCreateCommand, cn)
            Try
                myCreateCommand.ExecuteNonQuery()
                myCreateCommand.Dispose()
                myCreateCommand = Nothing
            Catch ex As Exception

            End Try

            cn.Close()
            cn.Dispose()
            cn = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the SQL Server ODBC connection string for the GsGo databases, with the user id and
    ''' password produced by Decrypt using g_EncKey. The database is written as the token [WEBID]L.
    ''' For GIS1 the whole token becomes g_GoUID plus "-gis1"; otherwise only [WEBID] is replaced by
    ''' g_Acct and the L stays. For example, g_GoUID "u7" gives database u7-gis1, and g_Acct "abc"
    ''' gives abcL.
    ''' </summary>
    Friend Function GsGO_CS(Optional argGIS1 As Boolean = False) As String
        Dim rtn As String


        Dim pwd As String = "ENCRYPTED_UID_PLACEHOLDER"
        Dim e As String
        Dim d As String
        e = Decrypt("", g_EncKey)
        pwd = Decrypt(pwd, g_EncKey)
        rtn = "Driver={SQL Server};Server=sqlserver.cloudapp.net.example,6277;Database=[WEBID]L;Uid=" & pwd & ";Pwd=" & e & ";Encrypt=no;Connection Timeout=60;"

        d = rtn & ""
        If argGIS1 Then
            d = d.Replace("[WEBID]L", g_GoUID & "-gis1")
        Else
            d = d.Replace("[WEBID]", g_Acct)
        End If
        Return d
    End Function

    ''' <summary>
    ''' Fetches only the column layout of argSQL from an Access .mdb file through the Access ODBC
    ''' driver. argCN is the file path, which GetFileName splits into the folder for DEFAULTDIR and
    ''' the file for DBQ. FillSchema opens and closes the connection itself, and any failure returns
    ''' Nothing.
    ''' </summary>
    Friend Function GetMDBDataSetSchema(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet
        Dim cs As String
        Dim odAdapter As Odbc.OdbcDataAdapter
        Dim odDSschema As DataSet
        Dim pth As String
        Dim fName As String
        GetFileName(argCN, fName, pth)

        cs = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & pth.TrimEnd("\") & ";DBQ=" & fName & ";"
        odDSschema = New DataSet
        odAdapter = New OdbcDataAdapter
        Try
            odAdapter.SelectCommand = New OdbcCommand(argSQL, New Odbc.OdbcConnection(cs))
            odAdapter.FillSchema(odDSschema, SchemaType.Source, argTableName)
            odAdapter.Dispose()
            odAdapter = Nothing
        Catch ex As Exception
            odDSschema = Nothing
        End Try
        Return odDSschema
    End Function

    ''' <summary>
    ''' Same as GetMDBDataSetSchema, except that argCN is already a full ODBC connection string; the
    ''' layout is stored as table argTableName, and a failure returns Nothing.
    ''' </summary>
    Friend Function GetODBCDataSetSchema(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet

        Dim odAdapter As Odbc.OdbcDataAdapter
        Dim odDSschema As DataSet


        odDSschema = New DataSet
        odAdapter = New OdbcDataAdapter
        Try
            odAdapter.SelectCommand = New OdbcCommand(argSQL, New Odbc.OdbcConnection(argCN))
            odAdapter.FillSchema(odDSschema, SchemaType.Source, argTableName)
            odAdapter.Dispose()
            odAdapter = Nothing
        Catch ex As Exception
            odDSschema = Nothing
        End Try
        Return odDSschema
    End Function

    ''' <summary>
    ''' Reads the column layout of a dBase query through the Jet provider. argPath is the folder
    ''' that holds the .dbf files, because the folder is the data source and argSQL names the file
    ''' as its table; Trim removes backslashes at both ends of it. The layout lands in a table named
    ''' "schema", and a failure returns Nothing.
    ''' </summary>
    Friend Function GetDBFDataSetSchema(ByVal argPath As String, ByVal argSQL As String) As DataSet

        Dim odAdapter As OleDbDataAdapter

        Dim odDSschema As DataSet

        Dim connectionString As String

        Try
            odDSschema = New DataSet
            odAdapter = New OleDbDataAdapter

            connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & argPath.Trim("\") & ";Extended Properties=dBase III"
            odAdapter.SelectCommand = New OleDbCommand(argSQL, New OleDbConnection(connectionString))
            odAdapter.FillSchema(odDSschema, SchemaType.Source, "schema")
            Return odDSschema

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same connection as GetDBFDataSetSchema but fills the rows into a table named "tmp";
    ''' a failure returns Nothing.
    ''' </summary>
    Friend Function GetDBFDataSet(ByVal argPath As String, ByVal argSQL As String) As DataSet

        Dim odAdapter As OleDbDataAdapter

        Dim odDS As DataSet

        Dim connectionString As String

        Try
            odDS = New DataSet
            odAdapter = New OleDbDataAdapter

            connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & argPath.Trim("\") & ";Extended Properties=dBase III"
            odAdapter.SelectCommand = New OleDbCommand(argSQL, New OleDbConnection(connectionString))
            odAdapter.Fill(odDS, "tmp")
            Return odDS

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the project settings as a DataSet read from GoSettings.xml in g_RootWebIDPath. For
    ''' non-managers nothing is read, and an empty DataSet with no tables comes back. When the file
    ''' is missing, CheckforMapSettings is asked to create it before the read.
    ''' </summary>
    Friend Function GetMapSettingDS() As DataSet
        Dim rtn As New DataSet
        Dim fp As String = CheckforSlash(g_RootWebIDPath) & "GoSettings.xml"
        Try
            If Not g_IsManager Then
            Else
                If System.IO.File.Exists(fp) Then
                    rtn.ReadXml(fp)
                Else
                    CheckforMapSettings(g_GoProject.GoProjectID.ToLower)
                    rtn.ReadXml(fp)
                End If
            End If
            Return rtn

        Catch ex As Exception
            ' A file that fails to load is deleted both locally and from the project's blobs.
            ' CheckforMapSettings then writes fresh defaults, because it creates settings only
            ' when the blob is absent. This call still returns Nothing; the rebuilt file is read
            ' on the next call.
            If System.IO.File.Exists(fp) Then
                System.IO.File.Delete(fp)
                g_Blob.DeleteBlob(g_GoProject.GoProjectID, "gosettings.xml")
            End If
            CheckforMapSettings(g_GoProject.GoProjectID.ToLower)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Looks up argSetting, ignoring case, in the first table of the settings DataSet and falls
    ''' back to the second table when it is not found; if several rows match, the last one wins. For
    ''' startuplatlng, maxzoomlevel and startuplevel, a non-empty value on the open project then
    ''' overrides the file: a file StartupLevel of 10 with a project value of 12 returns 12. Any
    ''' failure returns "", including the empty DataSet that non-managers get.
    ''' </summary>
    Friend Function GetMapSetting(ByVal argSetting As String, Optional ByVal argDoc As String = "") As String
        Try
            Dim s As String = ""
            Dim ds As DataSet = GetMapSettingDS()
            Dim notFound As Boolean = True
            Dim dr As DataTableReader
            dr = ds.Tables(0).CreateDataReader
            Do While dr.Read
                If dr.Item(0).ToString.ToUpper = argSetting.ToUpper Then
                    s = dr.Item(1)
                    notFound = False
                End If
            Loop
            If notFound Then
                dr = ds.Tables(1).CreateDataReader
                Do While dr.Read
                    If dr.Item(0).ToString.ToUpper = argSetting.ToUpper Then
                        s = dr.Item(1)
                        notFound = False
                    End If
                Loop
            End If
            ds.Dispose()
            ds = Nothing
            Dim p As String = ""
            Try
                ' With no open project the property read throws and is caught, so the value from
                ' the file stands.
                Select Case argSetting.ToLower
                    Case "startuplatlng"
                        p = g_GoProject.StartupLatLng
                    Case "maxzoomlevel"
                        p = g_GoProject.MaxZoomLevel
                    Case "startuplevel"
                        p = g_GoProject.StartupLevel
                End Select
            Catch ex As Exception
                p = ""
            End Try
            If p <> "" Then s = p
            Return s
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Makes sure the project has a gosettings.xml blob, doing nothing when storage is not
    ''' connected or the blob exists, so existing settings are never overwritten here. Otherwise it
    ''' builds a Mapsettings table of defaults and a Managersettings table drawn from user registry
    ''' settings and user environment variables. Both are written locally with their schema and
    ''' uploaded to the project.
    ''' </summary>
    Friend Sub CheckforMapSettings(ByVal argProjectID As String)
        Try
            If Not g_Blob.IsConnected Then Exit Sub
            Dim blobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs(argProjectID)
            Dim found As Boolean = False
            Dim blob As GoCloudBlob
            ' Blob names are compared without case, so GoSettings.xml and gosettings.xml count as
            ' the same file.
            For Each blob In blobs
                If blob.Name.ToLower = "gosettings.xml" Then found = True
            Next
            Dim ds As DataSet
            Dim dr As DataRow
            If Not found Then
                ds = New DataSet
                ds.Tables.Add("Mapsettings")
                ds.Tables(0).Columns.Add("Setting")
                ds.Tables(0).Columns.Add("SettingValue")
                dr = ds.Tables(0).Rows.Add()
                dr(0) = "StartupLatLng"
                dr(1) = "38.0,-84.0"
                dr = ds.Tables(0).Rows.Add()
                dr(0) = "StartupLevel"
                dr(1) = "10"
                dr = ds.Tables(0).Rows.Add()
                dr(0) = "MaxZoomLevel"
                dr(1) = "18"
                dr = ds.Tables(0).Rows.Add()
                dr(0) = "Description"
                dr(1) = "GeoSync Go Map"
                dr = ds.Tables(0).Rows.Add()
                dr(0) = "GoPlan"
                ' GoPlan records the signed-in user's client type when no project is open, and the
                ' open project's type otherwise.
                If g_GoProject Is Nothing Then
                    dr(1) = g_Blob.GoUser.IxtaVikType
                    ' When no project folder is set yet, one is built from g_RootData, the user's
                    ' GoUID and argProjectID, so that the file written below has a place to go.
                    If g_RootWebIDPath = "" Then
                        Try
                            g_RootWebIDPath = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\" & argProjectID
                        Catch ex As Exception

                        End Try

                    End If
                    ' No project is open: the defaults go to the row of argProjectID, if it has one.
                    Dim prj As GalveRio.GoProjectEntity = g_Blob.QueryGoProject(argProjectID)
                    If prj IsNot Nothing Then
                        prj.StartupLatLng = "38.0,-84.0"
                        prj.MaxZoomLevel = "18"
                        prj.StartupLevel = "10"
                        g_Blob.UpdateGoProject(prj)
                    End If
                Else
                    dr(1) = g_GoProject.ProjectType
                End If


                ds.AcceptChanges()
                Try
                    CreateFolder(g_RootWebIDPath)
                Catch ex As Exception
                End Try
                ' Manager settings are built in their own Try, so a failure here still writes the
                ' file, holding the Mapsettings table and whatever manager rows were added before
                ' the error.
                Try
                    ds.Tables.Add("Managersettings")
                    ds.Tables(1).Columns.Add("Setting")
                    ds.Tables(1).Columns.Add("SettingValue")
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "DefaultSymbol"
                    dr(1) = GetSetting("GalveRio", "Preferences", "DefaultSymbol", "Location Marker")
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "LocalMapButton"
                    dr(1) = Environment.GetEnvironmentVariable("GalveRioLocalProvider", EnvironmentVariableTarget.User)
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "CustomUseRestService"
                    If GetSetting("GalveRio", "Preferences", "CustomProvider", "0") = "1" Then
                        dr(1) = "True"
                    Else
                        dr(1) = "False"
                    End If
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "CustomRestProvider"
                    dr(1) = Environment.GetEnvironmentVariable("AVAArcGISProvider", EnvironmentVariableTarget.User)
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "CustomLocalTiles"
                    dr(1) = Environment.GetEnvironmentVariable("GalveRioCustomProvider", EnvironmentVariableTarget.User)
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "FeatureEditing"
                    dr(1) = GetSetting("GalveRio", "Preferences", "AllowFeatureEditing", False)
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "MasterTimerOn"
                    dr(1) = GetSetting("GalveRio", "Preferences", "MasterTimerOn", "False")
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "RefreshInterval"
                    dr(1) = GetSetting("GalveRio", "Preferences", "RefreshODBCInterval", 60)
                    dr = ds.Tables(1).Rows.Add()
                    dr(0) = "AutoRefreshLayers"
                    dr(1) = GetSetting("GalveRio", "Preferences", "RefreshODBCLayers", False)

                    ds.AcceptChanges()
                Catch ex As Exception

                End Try
                ' WriteSchema stores the column definitions with the data, so ReadXml in
                ' GetMapSettingDS rebuilds both tables in the same order, which GetMapSetting
                ' relies on.
                ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "gosettings.xml", System.Data.XmlWriteMode.WriteSchema)
                g_Blob.UploadTo(argProjectID, CheckforSlash(g_RootWebIDPath) & "gosettings.xml", "", "")
            End If
            blobs = Nothing
        Catch ex As Exception
            MsgBox("Error in CheckforMapSettings")
        End Try

    End Sub
    ''' <summary>
    ''' Returns the blob names under /snapshots/, or an empty list when storage is not connected or
    ''' no user is signed in.
    ''' </summary>
    Friend Function GetSnapshotList() As List(Of String)
        Dim list As New List(Of String)
        If g_Blob.IsConnected Then
            If Not g_Blob.GoUser Is Nothing Then
                list = g_Blob.QueryBlobsList("/snapshots/")
            End If
        End If
        Return list
    End Function

    ''' <summary>
    ''' Encodes a point as 21 bytes of well-known binary: a byte-order flag of 1 for little-endian,
    ''' the 4-byte geometry type 1 for Point, then X and Y as 8-byte doubles. BinaryWriter writes
    ''' little-endian, which matches the flag. For example, (1, 2) gives 01, then 01 00 00 00, then
    ''' the two doubles.
    ''' </summary>
    Friend Function WritePointWKB(ByVal argX As Double, ByVal argY As Double) As Byte()
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        Dim byteOrder As Byte = &H1
        bw.Write(byteOrder)
        Dim wkbType As UInteger = 1 'wkb point
        bw.Write(wkbType)
        bw.Write(argX)
        bw.Write(argY)
        Return ms.ToArray
    End Function

    Friend Function ReadPointWKB(ByVal argC As Byte()) As String
        Try
            Dim ms As New MemoryStream(argC)
            Dim br As New BinaryReader(ms)
            Dim rtnString As String = ""
            rtnString = CInt(br.ReadSByte)
            rtnString = br.ReadUInt16
            rtnString = br.ReadUInt16
            rtnString = br.ReadDouble
            rtnString = br.ReadDouble
            rtnString = br.ReadDouble
            Return rtnString
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Parses an XML geometry string into points: the text of each X element is held until the next
    ''' Y element, which completes a point. After each point both values reset to 0, so a Y without
    ''' an X of its own gets X = 0. The array grows by one element per point with ReDim Preserve,
    ''' and Nothing is returned when the text has no Y element.
    ''' </summary>
    Friend Function ReadGeometry(ByVal argGeo As String) As PNT2D()
        Dim xr As New XmlTextReader(New System.IO.MemoryStream(StrToByteArray(argGeo)))
        Dim x As String = ""
        Dim y As String = ""
        Dim cnt As Integer = 0
        Dim pnts() As PNT2D = Nothing
        While xr.Read
            If xr.Name = "X" Then
                x = xr.ReadString
            Else
                If xr.Name = "Y" Then
                    y = xr.ReadString
                    ReDim Preserve pnts(cnt)
                    cnt += 1
                    pnts(cnt - 1).X = x
                    pnts(cnt - 1).Y = y
                    x = 0
                    y = 0
                End If
            End If
        End While
        Return pnts
    End Function
    ''' <summary>
    ''' Int rounds toward negative infinity, so the test also works for negative numbers: -3 gives
    ''' Int(-1.5) * 2 = -4, which differs from -3, so True; 4 gives 2 * 2 = 4, so False.
    ''' </summary>
    Friend Function IsOdd(ByVal n As Integer) As Boolean ' Value you want to test
        If Int(n / 2) * 2 <> n Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Reads the first coordinate pair after the first "(" of text such as "POINT(-84.5 38)",
    ''' giving X -84.5 and Y 38. X and Y must be separated by a single space, with no space right
    ''' after the "(". Nothing is caught here, so a parse failure goes to the caller.
    ''' </summary>
    Friend Function GeoListtoPNT2d(ByVal argGeoList As String) As PNT2D
        Dim r As PNT2D
        Dim a() As String
        a = argGeoList.Split("(")
        a = a(1).Split(" ")
        r.X = a(0)
        r.Y = a(1).TrimEnd(")")
        Return r
    End Function

    ''' <summary>
    ''' Returns the comma-separated "x y" pairs between the last "(" and the ")" after it, trimming
    ''' spaces around each pair. For "MULTIPOLYGON(((0 0,1 0,1 1,0 0)))" that gives four points;
    ''' with several rings or polygons, only the last one is read. Conversion errors go to the
    ''' caller.
    ''' </summary>
    Friend Function GeoListtoMultipolygon(ByVal argGeoList As String) As PNT2D()
        Dim pstr() As String
        pstr = argGeoList.Split("(")
        pstr = pstr(pstr.Length - 1).Split(")")
        pstr = pstr(0).Split(",")
        Dim cntr As Integer = 0
        Dim pnts(pstr.Length - 1) As PNT2D
        For Each s As String In pstr
            Dim c() As String
            c = s.Trim.Split(" ")
            pnts(cntr).X = c(0)
            pnts(cntr).Y = c(1)
            cntr += 1
        Next
        Return pnts

    End Function

End Module
