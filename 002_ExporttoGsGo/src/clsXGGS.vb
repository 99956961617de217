' Geocodes and reverse-geocodes against an address database reached through g_CN. It covers text
' searches for addresses, roads, place names, intersections and mile points, plus a box search and
' a nearest-feature lookup from a coordinate. InitializeSearch must run first: it sets the
' database path, reads the version, description and projection settings, and loads the prefix and
' street-type lookup tables that StandardizeAddress needs. FindAddress passes the text through
' StandardizeAddress, which leaves the house number, mile point, pipe-separated street parts,
' pattern type and county/zip/state SQL fragments in shared fields, and then calls the finders for
' that pattern. Each finder appends clsXGGeoCodeResults to m_Results, interpolating positions
' along road segments where a number is given, and GetResults turns that list into a DataSet with
' both map and WGS84 coordinates. CalculateAddress works the other way, filling the m_Calc fields
' from the features nearest a point.
Imports System.Data.OleDb
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.Carto
Imports System.Xml



Public Class clsXGGs
#Region "Global Module Level Variables"
    ''' <summary>
    ''' Folder that relative database paths are resolved against and whose subfolders GetFolders
    ''' lists; the constructor sets a fixed default, and GetRootPath2 hands back whatever this field
    ''' holds.
    ''' </summary>
    Private m_RootPath As String = ""
    ''' <summary>
    ''' Full path of the database every search query goes to, set by InitializeSearch after a
    ''' relative path has been prefixed with m_RootPath; FindBox also takes its folder to locate the
    ''' settings file.
    ''' </summary>
    Private m_DBPath As String = ""
    ''' <summary>
    ''' Passed as the password argument on every g_CN query against m_DBPath; the settings-file
    ''' query in FindBox passes an empty string instead.
    ''' </summary>
    Private m_Pwd As String = "YOUR_DB_PASSWORD"
    ''' <summary>
    ''' True only after InitializeSearch has found a .QS file or a non-empty VERSION setting; the
    ''' type lookup tables are loaded only when it is True.
    ''' </summary>
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Compared through Val, so both "UNKNOWN" and "10.0" count as not above 10.0; above 10.0 the
    ''' finders read muid_g and FindBox switches to its extent-overlap query.
    ''' </summary>
    Private m_dbVersion As String = ""
    ''' <summary>
    ''' Description setting, or the prompt of a .QS file, reported in the General table of
    ''' GetResults.
    ''' </summary>
    Private m_Description As String = ""
    ''' <summary>
    ''' Projection setting or the .QS projection, returned by GetCurrentProjection and reported in
    ''' the General table.
    ''' </summary>
    Private m_Projection As String = ""
    ''' <summary>
    ''' Search text as cleaned by StandardizeAddress with any leading number still in place;
    ''' FindAddress hands it to FindPlaceName, which matches place names against it.
    ''' </summary>
    Private m_SearchString As String
    Private m_SplitString() As String
    ''' <summary>
    ''' House number taken from the first word of the search, or -1 when there is none; finders test
    ''' &gt; -1 to add a number filter and &gt; 0 to interpolate, so 0 filters by range but keeps
    ''' the road's start coordinates.
    ''' </summary>
    Private m_AddNum As Integer
    Private m_PreDir As String
    Private m_Street As String
    Private m_Type As String
    Private m_PostDir As String
    Private m_pf As clsTransformer = Nothing
    ''' <summary>
    ''' Mile point, set only when the numeric first word contains a decimal point and -1 otherwise;
    ''' FindAddress runs the mile-point search only when it is above 0.
    ''' </summary>
    Private m_MP As Single
    ''' <summary>
    ''' Guard for the single retry in FindAddress: it is set just before the recursive call, and the
    ''' retry clears it and returns before it could start a fallback of its own.
    ''' </summary>
    Private m_ForceExit As Boolean
    ''' <summary>
    ''' Raw county, zip and state texts from the comma fields, reused to rebuild the search string
    ''' when FindAddress retries with fewer words.
    ''' </summary>
    Private m_County As String
    Private m_Zip As String
    Private m_State As String
    ''' <summary>
    ''' SQL fragments such as " county like 'X%'" that every finder ANDs onto its WHERE clause when
    ''' non-empty; StandardizeAddress and FindIntersection rebuild them for each search.
    ''' </summary>
    Private m_CountySQL As String
    Private m_ZipSQL As String
    Private m_StateSQL As String
    ' Address by FID.
    Private m_IDAddress As Integer
    ''' <summary>
    ''' Ids of the nearest road, place and first intersection found by CalculateAddress, -1 when
    ''' none; m_IDAddress and m_IDPlace get the same row id, and m_IDIntersection is set only when
    ''' features are requested.
    ''' </summary>
    Private m_IDRoad As Integer
    Private m_IDPlace As Integer
    Private m_IDIntersection As Integer
#End Region

#Region "Return Values"
    ''' <summary>
    ''' Text outputs of CalculateAddress, cleared at its start apart from county and state, and
    ''' joined by GetLocationString.
    ''' </summary>
    Friend m_CalcAddress As String = ""
    Friend m_CalcMP As String = ""
    Friend m_CalcPlace As String = ""
    Friend m_CalcStreet As String = ""
    ''' <summary>
    ''' m_CalcCounty and m_CalcState are assigned only when CalculateAddress picks a road segment
    ''' and are not cleared at its start, so they can still hold values from an earlier call.
    ''' </summary>
    Friend m_CalcCounty As String = ""
    Friend m_CalcState As String = ""
    ''' <summary>
    ''' Features inside the search box, built by CalculateAddress only when argFeatures is True:
    ''' Type 3 intersections first, then Type 0 address or place points, then Type 2 road segments;
    ''' Nothing when none were found.
    ''' </summary>
    Friend m_CalcFeatures() As clsXGFeature = Nothing

#End Region

#Region "General Variables For Address Class"
    ''' <summary>
    ''' Lookup tables loaded by InitializeSearch; the Add helpers grow them one slot at a time, so
    ''' each array's filled length is the matching count field below.
    ''' </summary>
    Private m_PrefixTypes() As clsStandardType
    Private m_SuffixTypes() As clsStandardType
    ''' <summary>
    ''' m_StreetTypes maps every alias to its standard value for TestforStrType, while
    ''' m_StreetTypesU holds each distinct standard suffix once for IsValidStrType.
    ''' </summary>
    Private m_StreetTypes() As clsStandardType
    Private m_StreetTypesU() As clsStandardType
    ''' <summary>
    ''' Counts of filled entries; the lookup loops run to count - 1, and before InitializeSearch
    ''' they are 0, so every lookup fails and every search falls back to pattern 0.
    ''' </summary>
    Private m_PrefixCnt As Integer
    Private m_SuffixCnt As Integer
    Private m_StrTypCnt As Integer
    Private m_StrTypCntU As Integer


    Private m_SearchType As Integer
    ''' <summary>
    ''' Result list shared by all finders; after ClearResults it is a one-slot array holding Nothing
    ''' with m_ResultsCnt 0, and after appends its length equals m_ResultsCnt.
    ''' </summary>
    Private m_Results() As clsXGGeoCodeResults
    Private m_ResultsCnt As Integer

#End Region

#Region "WGS84 to Projection Transformations"
    ''' <summary>
    ''' When True, ConvertXY returns at once and FindXYbyNumber does not create m_pf.
    ''' </summary>
    Private m_IsWGS84 As Boolean = False
    ''' <summary>
    ''' Appended to the user's application data folder to form DefaultPath in FindXYbyNumber.
    ''' </summary>
    Private m_GoProjection As String = ""
#End Region

#Region " Error Handling Routines "
    ''' <summary>
    ''' GetLastErrorMessage returns this text; the methods of this class report failure through
    ''' their return values instead, such as -1, False or Nothing.
    ''' </summary>
    Private m_LastErrorMsg As String = "None"

    Public Function GetLastErrorMessage() As String
        Return m_LastErrorMsg
    End Function
#End Region

#Region " Properties "
    Friend Property GoProjection() As String
        Get
            Return m_GoProjection
        End Get
        Set(ByVal value As String)
            m_GoProjection = value
        End Set
    End Property

    Friend Property IsWGS84() As Boolean
        Get
            Return m_IsWGS84
        End Get
        Set(ByVal value As Boolean)
            m_IsWGS84 = value
        End Set
    End Property

    ''' <summary>
    ''' Setting RootPath changes the folder that InitializeSearch, GetFolders and GetRootPath use,
    ''' because GetRootPath2 returns m_RootPath.
    ''' </summary>
    Friend Property RootPath() As String
        Get
            Return m_RootPath
        End Get
        Set(ByVal value As String)
            m_RootPath = value
        End Set
    End Property

    'Standardized Address after the address has been parsed has been run.
    Private m_StandardAddress As String
    ''' <summary>
    ''' Street text left by StandardizeAddress: parts separated by '|' in the order its StandardType
    ''' expects, such as "N|MAIN|ST" for pattern 2, or plain words for pattern 0.
    ''' </summary>
    Friend ReadOnly Property StandardAddress() As String
        Get
            Return m_StandardAddress
        End Get
    End Property

    Private m_StandardType As Integer
    ''' <summary>
    ''' Pattern code from StandardizeAddress: 0 plain text, 1 prefix and name, 2 prefix, name and
    ''' type, 4 name and type; FindAddress chooses its finders by this value.
    ''' </summary>
    Friend ReadOnly Property StandardType() As Integer
        Get
            Return m_StandardType
        End Get
    End Property

    ''' <summary>
    ''' House number of the last standardized search, -1 when the first word was not numeric.
    ''' </summary>
    Friend ReadOnly Property AddNum() As Integer
        Get
            Return m_AddNum
        End Get
    End Property

#End Region
#Region "Query Service Read Routine"
    ''' <summary>
    ''' Parses a .QS query-service file as one '|'-separated record whose fields 0 to 11 are
    ''' database, table, prompt, location fields, info fields, order, field, search type,
    ''' projection, shape type, type and grid size; a file with fewer than twelve fields throws
    ''' IndexOutOfRangeException to the caller.
    ''' </summary>
    Friend Function GetQSInfo(ByVal argDBPath As String) As clsQS
        Dim tempName As String = ""
        Dim FilePath As String = ""
        Dim filetext As String = ModWebGS.ReadTextFile(argDBPath)
        Dim DelimStr As [Char]() = {"|"c}
        Dim strArr() As String
        strArr = filetext.Split(DelimStr)
        Dim tempQS As New clsQS
        With tempQS
            .FileName = argDBPath
            ' GetFileName splits the .QS path so that FilePath holds its folder, which anchors a
            ' relative database path below.
            GetFileName(.FileName, tempName, FilePath)
            .Prompt = strArr(2).Trim
            .DB = strArr(0).Trim
            ' ODBC connection strings (DSN=) and HTTP addresses are kept as written; anything else
            ' is treated as a path relative to the .QS folder with leading backslashes stripped,
            ' so "\data\a.mdb" becomes FilePath followed by "data\a.mdb".
            If .DB.ToUpper.StartsWith("DSN=") Then
                'Do nothing
            ElseIf .DB.ToUpper.StartsWith("HTTP://") Then
                ' Do nothing
            Else
                .DB = FilePath & .DB.TrimStart("\")
            End If
            .Table = strArr(1).Trim
            ' Fields from index 3 on are upper-cased, while database, table and prompt keep their
            ' case.
            .LocFields = strArr(3).Trim.ToUpper
            .InfoFields = strArr(4).Trim.ToUpper
            .OrderBy = strArr(5).Trim.ToUpper
            .Field = strArr(6).Trim.ToUpper
            .SearchType = strArr(7).Trim.ToUpper
            .Projection = strArr(8).Trim.ToUpper
            .ShapeType = strArr(9).Trim.ToUpper
            .Type = strArr(10).Trim.ToUpper
            .idxGridSize = strArr(11).Trim.ToUpper
        End With
        Return tempQS
    End Function
#End Region
#Region "Initialization Routine"

    ' Initializes the Search Routine.
    Public Function InitializeSearch(ByVal argDBPath As String) As Boolean
        Dim rsReader As DataTableReader
        Dim rsdataset As DataSet

        Dim tmpStrType As clsStandardType

        ' GetGoGeoSearchInfo runs first and any exception it throws is swallowed, so
        ' initialization carries on regardless.
        Try
            GetGoGeoSearchInfo()
        Catch ex As Exception

        End Try

        Try
            ' A path that does not exist as given is retried under m_RootPath, so "data\x.mdb"
            ' becomes m_RootPath followed by "data\x.mdb"; a path missing in both places leaves
            ' m_Initialized False and the method returns False.
            m_RootPath = GetRootPath2()
            m_DBPath = argDBPath
            m_Initialized = False
            If Not IO.File.Exists(argDBPath) = True Then
                m_DBPath = m_RootPath & m_DBPath
            End If
            If IO.File.Exists(m_DBPath) Then
                Dim TempQS As clsQS
                m_Initialized = False
                ' .QS files take an early exit: the version is fixed at "10.0" and description and
                ' projection come from the file, but the settings table and type tables are not
                ' read, so the prefix and street-type lookups stay as they were.
                If m_DBPath.ToUpper.EndsWith(".QS") Then
                    TempQS = GetQSInfo(m_DBPath)
                    m_dbVersion = "10.0"
                    m_Description = TempQS.Prompt
                    m_Projection = TempQS.Projection
                    TempQS = Nothing
                    m_Initialized = True
                    Return True
                End If
                ' Each setting is looked up by column option first and by option1 when that query
                ' gives no DataSet; only the second column, Item(1), of the first row is read.
                rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'VERSION'", "settings", m_Pwd)
                If rsdataset Is Nothing Then
                    rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'VERSION'", "settings", m_Pwd)
                End If
                If Not rsdataset Is Nothing Then
                    rsReader = rsdataset.CreateDataReader
                    While rsReader.Read
                        m_dbVersion = rsReader.Item(1)
                        Exit While
                    End While
                    ' A VERSION row with an empty value marks the database "UNKNOWN" and
                    ' uninitialized; when neither query returns a DataSet, m_Initialized stays
                    ' False and the version keeps its previous value.
                    If Not m_dbVersion = "" Then
                        m_Initialized = True
                    Else
                        m_dbVersion = "UNKNOWN"
                        m_Initialized = False
                    End If
                End If
                ' Description and projection are read the same way but do not affect
                ' m_Initialized; a missing row leaves the earlier value in place.
                rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'DESCRIPTION'", "settings", m_Pwd)
                If rsdataset Is Nothing Then
                    rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'DESCRIPTION'", "settings", m_Pwd)
                End If
                If Not rsdataset Is Nothing Then
                    rsReader = rsdataset.CreateDataReader
                    While rsReader.Read
                        m_Description = rsReader.Item(1)
                        Exit While
                    End While
                End If

                rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'PROJECTION'", "settings", m_Pwd)
                If rsdataset Is Nothing Then
                    rsdataset = g_CN.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'PROJECTION'", "settings", m_Pwd)
                End If
                If Not rsdataset Is Nothing Then
                    rsReader = rsdataset.CreateDataReader
                    While rsReader.Read
                        m_Projection = rsReader.Item(1)
                        Exit While
                    End While
                End If
            End If

            ' The lookup tables are loaded only for an initialized database; the Add helpers only
            ' append, so entries from an earlier successful call remain and new rows follow them.
            If m_Initialized = True Then
                Dim tmpRS As DataTableReader = Nothing
                Dim tmpType As clsStandardType = Nothing

                ' Each xgsuffix row goes into m_StreetTypes with alias, name and standard value,
                ' which lets TestforStrType turn an alias into its standard form.
                tmpRS = g_CN.modGetOdbcDataReader(m_DBPath, "select * from xgsuffix", "settings", m_Pwd)

                If Not tmpRS Is Nothing Then
                    While tmpRS.Read
                        tmpType = AddStreetType()
                        tmpType.TypeAlias = tmpRS.Item("suffixalias")
                        tmpType.TypeName = tmpRS.Item("suffixname")
                        tmpType.TypeValue = tmpRS.Item("suffix")
                    End While
                End If
                ' The grouped query yields each standard suffix once; alias, name and value are
                ' all set to that suffix, and IsValidStrType compares input against these values.
                tmpRS = g_CN.modGetOdbcDataReader(m_DBPath, "select suffix from xgsuffix group by suffix", "settings", m_Pwd)

                If Not tmpRS Is Nothing Then
                    While tmpRS.Read
                        tmpType = AddStreetTypeU()
                        tmpType.TypeAlias = tmpRS.Item("suffix")
                        tmpType.TypeName = tmpRS.Item("suffix")
                        tmpType.TypeValue = tmpRS.Item("suffix")
                    End While
                End If


                ' Prefix directions fill m_PrefixTypes, which IsValidPreDir checks by standard
                ' value.
                tmpRS = g_CN.modGetOdbcDataReader(m_DBPath, "select * from xgprefix", "settings", m_Pwd)
                If Not tmpRS Is Nothing Then
                    While tmpRS.Read
                        tmpType = AddPrefixType()
                        tmpType.TypeAlias = tmpRS.Item("prefixalias")
                        tmpType.TypeName = tmpRS.Item("prefixname")
                        tmpType.TypeValue = tmpRS.Item("prefix")
                    End While
                End If

                ' Suffix directions fill m_SuffixTypes from the xgsuffixdir table with the same
                ' alias, name and value layout.
                tmpRS = g_CN.modGetOdbcDataReader(m_DBPath, "select * from xgsuffixdir", "settings", m_Pwd)
                If Not tmpRS Is Nothing Then
                    While tmpRS.Read
                        tmpType = AddSuffixType()
                        tmpType.TypeAlias = tmpRS.Item("suffixdiralias")
                        tmpType.TypeName = tmpRS.Item("suffixdirname")
                        tmpType.TypeValue = tmpRS.Item("suffixdir")
                    End While
                End If
                tmpRS = Nothing

                GC.Collect()
            End If
            ' Any exception while reading settings or lookup tables returns False, while
            ' m_Initialized keeps whatever value it had reached.
            Return m_Initialized
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Resets the list to zero entries; ReDim m_Results(0) still allocates one empty slot, which is
    ''' why GetResults checks m_ResultsCnt rather than the array length.
    ''' </summary>
    Private Sub ClearResults()
        m_ResultsCnt = 0
        ReDim m_Results(m_ResultsCnt)
    End Sub

    ''' <summary>
    ''' Appends one result by growing the array a slot: with 2 results the count becomes 3, the
    ''' array is resized to indices 0 to 2 and the new item goes into slot 2. ReDim Preserve copies
    ''' the array on each append.
    ''' </summary>
    Private Sub AddtoResults(ByVal argResult As clsXGGeoCodeResults)
        m_ResultsCnt = m_ResultsCnt + 1
        ReDim Preserve m_Results(m_ResultsCnt - 1)
        m_Results(m_ResultsCnt - 1) = argResult
    End Sub
#End Region

    ''' <summary>
    ''' Replaces each "&lt;GsWebService&gt;" token with the root path as returned by CheckforSlash;
    ''' if anything throws, for example on a Nothing path, the input comes back unchanged.
    ''' </summary>
    Public Function TranslatePath(ByVal argPath As String) As String
        Try
            m_RootPath = GetRootPath2()
            Return argPath.Replace("<GsWebService>", CheckforSlash(m_RootPath))
        Catch ex As Exception
            Return argPath
        End Try
    End Function

    ''' <summary>
    ''' There is no bounds check: valid indices run from 0 to m_ResultsCnt - 1, and index 0 after a
    ''' search with no results returns Nothing.
    ''' </summary>
    Public Function GetResultsbyIndex(ByVal argIndex As Integer) As clsXGGeoCodeResults
        Return m_Results(argIndex)
    End Function

#Region "Find Intersection"
    ''' <summary>
    ''' Searches the inter table for an intersection written as "street1,street2,county,zip,state"
    ''' and replaces the result list with the matches. Quotes are doubled before the text is split,
    ''' so each field goes into SQL literals as is. Returns 1 on completion, even with no rows, and
    ''' -1 on an exception.
    ''' </summary>
    Public Function FindIntersection(ByVal argSearchString As String) As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim arrX() As String
        Dim arrstreet() As String
        Dim SearchString As String = ""
        Dim xtraString As String = ""
        Dim searchvar As String = argSearchString

        Try
            ClearResults()
            ' The area filters are shared fields, so they are cleared here to keep filters from an
            ' earlier search out of this query.
            m_StateSQL = ""
            m_ZipSQL = ""
            m_CountySQL = ""
            searchvar = searchvar.Replace("'", "''")
            ' The case is the number of commas: none gives one street, one gives two, and two to
            ' four add county, zip and state LIKE filters from fields 2 to 4, skipping empty ones.
            ' With five or more commas no case matches, xtraString stays empty and the street
            ' filter becomes like '%%'.
            Select Case searchvar.Split(",").Length - 1
                Case 0
                    xtraString = searchvar.Split(",")(0)
                Case 1
                    xtraString = searchvar.Split(",")(0) & "," & searchvar.Split(",")(1)
                Case 2
                    xtraString = searchvar.Split(",")(0) & "," & searchvar.Split(",")(1)
                    If Not searchvar.Split(",")(2) = "" Then
                        m_CountySQL = " county like '" & searchvar.Split(",")(2) & "%'"
                    End If
                Case 3
                    xtraString = searchvar.Split(",")(0) & "," & searchvar.Split(",")(1)
                    If Not searchvar.Split(",")(2) = "" Then
                        m_CountySQL = " county like '" & searchvar.Split(",")(2) & "%'"
                    End If
                    If Not searchvar.Split(",")(3) = "" Then
                        m_ZipSQL = " zipcode like '" & searchvar.Split(",")(3) & "%'"
                    End If
                Case 4
                    xtraString = searchvar.Split(",")(0) & "," & searchvar.Split(",")(1)
                    If Not searchvar.Split(",")(2) = "" Then
                        m_CountySQL = " county like '" & searchvar.Split(",")(2) & "%'"
                    End If
                    If Not searchvar.Split(",")(3) = "" Then
                        m_ZipSQL = " zipcode like '" & searchvar.Split(",")(3) & "%'"
                    End If
                    If Not searchvar.Split(",")(4) = "" Then
                        m_StateSQL = " state like '" & searchvar.Split(",")(4) & "%'"
                    End If
            End Select
            ' A trailing comma, as in "MAIN ST,", would leave an empty second street; removing it
            ' turns the search into a single-street one.
            If xtraString.EndsWith(",") Then
                xtraString = xtraString.Remove(xtraString.Length - 1)
            End If
            arrstreet = xtraString.Split(",")
            ' Street names may appear anywhere within street1 and street2 because of the leading
            ' and trailing %, and the order matters: "OAK,MAIN" does not find a row stored as
            ' street1 MAIN, street2 OAK.
            If arrstreet.Length = 1 Then
                SearchString = "select * from inter where street1 like '%" & arrstreet(0).Trim & "%' "
            ElseIf arrstreet.Length = 2 Then
                SearchString = "select * from inter where street1 like '%" & arrstreet(0).Trim & "%' "
                SearchString = SearchString & " and street2 like '%" & arrstreet(1).Trim & "%' "
            End If
            If Not m_CountySQL = "" Then
                SearchString = SearchString & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SearchString = SearchString & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SearchString = SearchString & " and " & m_StateSQL
            End If
            SearchString = SearchString & " order by street1"
            rs = g_CN.modGetOdbcDataReader(m_DBPath, SearchString, "Intersection", m_Pwd)
            If Not rs Is Nothing Then
                Dim I As Integer = 0
                While rs.Read
                    res = New clsXGGeoCodeResults
                    ' Null columns become "UNK" for text and 0 for coordinates, so every result
                    ' carries a value in each field.
                    If Not IsDBNull(rs("location")) Then
                        res.FullStreet = rs("location")
                    Else
                        res.FullStreet = "UNK"
                    End If
                    res.FeatureType = "INTER"
                    If Not IsDBNull(rs("city")) Then
                        res.City = rs("city")
                    Else
                        res.City = "UNK"
                    End If
                    If Not IsDBNull(rs("county")) Then
                        res.County = rs("county")
                    Else
                        res.County = "UNK"
                    End If
                    If Not IsDBNull(rs("state")) Then
                        res.State = rs("state")
                    Else
                        res.State = "UNK"
                    End If
                    If Not IsDBNull(rs("zipcode")) Then
                        res.ZipCode = rs("zipcode")
                        Debug.WriteLine(res.ZipCode)
                    Else
                        res.ZipCode = "UNK"
                    End If
                    If Not IsDBNull(rs("x1")) Then
                        res.X1 = rs("x1")
                    Else
                        res.X1 = 0
                    End If
                    If Not IsDBNull(rs("y1")) Then
                        res.Y1 = rs("y1")
                    Else
                        res.Y1 = 0
                    End If
                    AddtoResults(res)
                    I = I + 1
                    If I > 500 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
#End Region
#Region "Get X/Y by additional search parameters for intersection"
    ''' <summary>
    ''' Returns the interpolated point for house number argNum on road argRdFID. argNum is converted
    ''' to Integer on the call to GetXYbyAddNum, so non-numeric text throws; that, or a Nothing
    ''' point from GetXYbyAddNum, ends in the Catch and gives (0, 0).
    ''' </summary>
    Public Function FindXYbyNumber(ByVal argNum As String, ByVal argRdFID As Integer) As PointF
        Dim tpf As clsTransformer
        Dim tmp As String = ""
        Dim pt As clsXGGeoCodeXY
        Dim num As Integer = 0
        Dim DefaultPath As String


        DefaultPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\" & m_GoProjection
        ' Outside WGS84 a new clsTransformer is stored in m_pf; the local tpf holds no
        ' transformer, so the block below copies X and Y without conversion.
        If m_IsWGS84 = False Then
            If tpf Is Nothing Then
                m_pf = New clsTransformer
            End If
        End If
        Try
            pt = GetXYbyAddNum(argNum, argRdFID)
            ' PointF stores Single values, so the Double coordinates keep only about seven
            ' significant digits.
            Dim tmppt As New PointF
            With pt
                If Not tpf Is Nothing Then

                Else
                    tmppt.X = pt.X
                    tmppt.Y = pt.Y
                End If
            End With
            Return tmppt
        Catch ex As Exception
        End Try
        Return New PointF(0, 0)
    End Function
#End Region

#Region "Find Address Routines for string search"

    ''' <summary>
    ''' Runs a text search and fills m_Results: StandardizeAddress sets the number, mile point,
    ''' street parts, pattern and area filters, then the finders for that pattern run in turn, each
    ''' appending its rows. Only argSearchType 0 searches; 1 to 3 return 1 with an empty list.
    ''' Returns 1 when done and -1 on an exception.
    ''' </summary>
    Public Function FindAddress(ByVal argSearchString As String, ByVal argSearchType As Integer) As Integer
        Dim arrstreet() As String
        Try
            ' Both are reset before parsing because StandardizeAddress sets m_MP only when the
            ' first word is numeric.
            m_AddNum = -1
            m_MP = -1
            StandardizeAddress(argSearchString)
            ' Results are cleared after parsing, so every call, a retry included, starts from an
            ' empty list.
            ClearResults()
            Select Case argSearchType
                Case 0
                    Select Case StandardType
                        Case 0
                            ' With a house number, address points come first, then place names,
                            ' then road ranges, then mile points when the number had a decimal
                            ' part; without one, place names lead. For "12.5 MAIN", m_AddNum is 12
                            ' and m_MP 12.5, so all four finders run.
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindPlaceName(m_SearchString)
                                FindAddressType0()
                                If m_MP > 0 Then
                                    FindMPType0()
                                End If
                            Else
                                FindPlaceName(m_SearchString)
                                FindAddressType0()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 1
                            ' Patterns 1, 2 and 4 run only the address points and the matching
                            ' road finder; the number again decides which of them fills the list
                            ' first.
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType1()
                            Else
                                FindAddressType1()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 2
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType2()
                            Else
                                FindAddressType2()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 3
                            ' This is not implemented yet.
                        Case 4
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType4()
                            Else
                                FindAddressType4()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 5
                            ' This is not implemented yet.
                    End Select

                Case 1
                Case 2
                Case 3
            End Select
            ' Here we try a different tactic when nothing is found by the initial search.
            If m_ForceExit = True Then
                ' A retry ends here after its own search: the flag is cleared and control returns
                ' to the caller, whose remaining fallback checks then run without further
                ' recursion.
                m_ForceExit = False
                Return 1
            End If
            ' With no result, one retry is made on a shorter text built from the original input
            ' split on spaces; input without a space gets no retry.
            If m_ResultsCnt = 0 Then
                m_ForceExit = True
                arrstreet = argSearchString.Split(" ")
                If arrstreet.Length > 1 Then
                    ' With a number the retry keeps it plus one word: "123 N MAIN ST" retries as
                    ' "123 MAIN" when N is a known prefix, and "123 MAIN ST" as "123 MAIN". A
                    ' number followed only by a prefix gets no retry.
                    If m_AddNum > 0 Then
                        'this searching will assume that the variable m_searchstring is a standard string
                        'Here we will just delete leading word and re-search
                        If IsValidPreDir(arrstreet(1)) Then
                            If arrstreet.Length > 2 Then
                                FindAddress(m_AddNum.ToString & " " & arrstreet(2), 0)
                            End If
                        Else
                            FindAddress(m_AddNum.ToString & " " & arrstreet(1), 0)
                        End If
                    Else
                        ' Without a positive number the retry keeps only the first word and
                        ' re-adds whichever of county, zip and state were given, so "OAK HILL
                        ' RD,,98000" retries as "OAK,,98000". The blocks below cover the eight
                        ' combinations of given fields, one block each, in the comma layout
                        ' StandardizeAddress reads.
                        m_StandardType = 0

                        ' This is where we add in the possible extras
                        If Not m_StateSQL = "" Then
                            If Not m_ZipSQL = "" Then
                                If Not m_CountySQL = "" Then
                                    FindAddress(arrstreet(0) & "," & m_County & "," & m_Zip & "," & m_State, 0)
                                End If
                            End If
                        End If
                        If Not m_CountySQL = "" Then
                            If Not m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(arrstreet(0) & "," & m_County & "," & m_Zip, 0)
                                End If
                            End If
                        End If
                        If Not m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(arrstreet(0) & "," & m_County, 0)
                                End If
                            End If
                        End If
                        If m_CountySQL = "" Then
                            If Not m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(arrstreet(0) & ",," & m_Zip, 0)
                                End If
                            End If
                        End If
                        If m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If Not m_StateSQL = "" Then
                                    FindAddress(arrstreet(0) & ",,," & m_State, 0)
                                End If
                            End If
                        End If
                        
                        If Not m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If Not m_StateSQL = "" Then
                                    ' County and state without a zip keep an empty zip slot
                                    ' between them, as in "OAK,C1,,S1".
                                    FindAddress(arrstreet(0) & "," & m_County & ",," & m_State, 0)
                                End If
                            End If
                        End If
                        If m_CountySQL = "" Then
                            If Not m_ZipSQL = "" Then
                                If Not m_StateSQL = "" Then
                                    FindAddress(arrstreet(0) & ",," & m_Zip & "," & m_State, 0)
                                End If
                            End If
                        End If
                        If m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    ' With no area fields at all the retry is the first word
                                    ' alone.
                                    FindAddress(arrstreet(0), 0)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Returns 1 even when the retry also found nothing; callers check the result count.
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function


#End Region
    ' This Routine Will perform the StandardizeAddress Routinme.
    ' It will determine if the search term is a strict or loose interpretation
    ' of an address and will return the number in a property so that addresses can be searched 
    ' as well.
    'This Address Number should be blanked out for any new search
    Private Function IsValidPreDir(ByVal argString As String) As Boolean
        ' Matches the upper-cased word against each prefix's standard value, not its alias, so
        ' only the form stored as the prefix value in xgprefix counts; an exception, such as a
        ' Nothing value, gives False.
        Try
            argString = argString.ToUpper
            Dim tmptype As clsStandardType
            For I As Integer = 0 To m_PrefixCnt - 1
                tmptype = m_PrefixTypes(I)
                If tmptype.TypeValue.ToUpper = argString Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Scans the full suffix table by alias and returns the upper-cased standard value of the first
    ''' match, or "" when none matches; with a row whose alias is AVENUE and value AVE, "avenue"
    ''' would give "AVE".
    ''' </summary>
    Private Function TestforStrType(ByVal argString As String) As String
        Try
            argString = argString.ToUpper
            Dim tmptype As clsStandardType
            For I As Integer = 0 To m_StrTypCnt - 1
                tmptype = m_StreetTypes(I)
                If tmptype.TypeAlias.ToUpper = argString Then
                    Return tmptype.TypeValue.ToUpper
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' This Routine actually performs the search of the Data and returns a Dataset with the 
    ' results of the search
    Private Function FindAddressLayer(ByVal argSearchString As String) As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim arrstreet() As String
        Dim stmp As String
        Dim Fullname As String
        Dim InfoValid As Boolean
        Dim arcValid As Boolean
        Dim x As Integer
        Dim y As Integer
        Dim varr As clsToByteArray
        Dim tmp As String


        ' The pattern comes from m_StandardAddress with its '|' separators turned back into
        ' spaces, so "N|MAIN|ST" is matched as "N MAIN ST".
        Try
            ' We need to only perform this next line if this is less than version 10.5 this is not going to work correctly.
            Select Case m_StandardType
                ' Pattern 0 text gets a leading %, so the words may appear anywhere in fullname;
                ' the other patterns must match from the start. Both get a trailing % when the SQL
                ' is built.
                Case 0
                    tmp = "%" & m_StandardAddress.Replace("|", " ")
                Case Else
                    tmp = m_StandardAddress.Replace("|", " ")
            End Select


            ' With a house number the address point must carry exactly that number.
            ' StandardizeAddress removed apostrophes from the text, so it goes into the literal
            ' without doubling quotes.
            If m_AddNum > -1 Then
                stmp = "Select * from qryaddsessions where add_num = " & Format(m_AddNum, "") & " and fullname like '" & tmp & "%'"
            Else
                stmp = "Select * from qryaddsessions where  fullname like '" & tmp & "%'"
            End If

            If Not m_CountySQL = "" Then
                stmp = stmp & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                stmp = stmp & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                stmp = stmp & " and " & m_StateSQL
            End If
            ' Ordering by name and then number keeps the addresses of one street together in the
            ' result list.
            stmp = stmp & " ORDER BY FULLNAME, ADD_NUM"

            ' New code starts here to determine if XML information is in the addresses table.
            rs = g_CN.modGetOdbcDataReader(m_DBPath, stmp, "Addresses", m_Pwd)
            If Not rs Is Nothing Then
                Dim x1 As Boolean
                Dim InfoFields As Boolean = False
                Dim arcFields As Boolean = False
                Dim J As Integer = 0
                Dim I1 As Integer = 0
                ' The optional columns are detected once from the reader's schema: INFO1 is taken
                ' to mean INFO1 to INFO5 and FINFO1 to FINFO5 exist, and M_ARCTYPE to mean an
                ' m_arc geometry column exists.
                For x = 0 To rs.FieldCount - 1
                    If rs.GetName(x).ToUpper = "INFO1" Then
                        InfoFields = True
                    End If
                    If rs.GetName(x).ToUpper = "M_ARCTYPE" Then
                        arcFields = True
                    End If
                Next
                While rs.Read
                    res = New clsXGGeoCodeResults
                    If InfoFields = True Then
                        Dim tmpstring() As String

                        If InfoFields Then
                            ' ReDim(4) makes five slots, matching the five INFO/FINFO pairs; FINFO
                            ' values are the labels GetResults turns into column names and INFO
                            ' the matching values, with nulls stored as empty strings.
                            ReDim tmpstring(4)
                            res.Info = tmpstring
                            ReDim tmpstring(4)
                            res.FInfo = tmpstring
                            I1 = 0
                            Do
                                If Not IsDBNull(rs.Item("INFO" & Format(I1 + 1, ""))) Then
                                    res.Info(I1) = rs.Item("info" & Format(I1 + 1, ""))
                                Else
                                    res.Info(I1) = ""
                                End If
                                If Not IsDBNull(rs.Item("FINFO" & Format(I1 + 1, ""))) Then
                                    res.FInfo(I1) = rs.Item("finfo" & Format(I1 + 1, ""))
                                Else
                                    res.FInfo(I1) = ""
                                End If
                                I1 = I1 + 1
                            Loop Until I1 > 4
                        End If
                    End If
                    ' A geometry blob in m_arc is decoded to points and written as XML for polygon
                    ' or polyline; any other arc type leaves both strings empty, and GetResults
                    ' then reports the row as a POINT.
                    If arcFields Then
                        varr = New clsToByteArray

                        If Not IsDBNull(rs.Item("m_arctype")) Then
                            If rs("m_arctype").ToString.ToLower = "polygon" Then
                                res.gsPolygon = (varr.PointstoXML(varr.ByteArraytoPoints(rs("m_arc")), "polygon"))
                            ElseIf rs("m_arctype").ToString.ToLower = "polyline" Then
                                res.gsPolyline = (varr.PointstoXML(varr.ByteArraytoPoints(rs("m_arc")), "polyline"))
                            End If
                        End If
                    End If
                    ' fullADD, x1 and y1 are read without a null check, so a null there throws,
                    ' ends the loop and returns -1 while rows added so far stay in the list.
                    res.FullStreet = rs("fullADD")
                    res.FeatureType = "ADDRESS"
                    If Not IsDBNull(rs.Item("city")) Then
                        res.City = rs.Item("city")
                    Else
                        res.City = ""
                    End If
                    If Not IsDBNull(rs.Item("county")) Then
                        res.County = rs.Item("county")
                    Else
                        res.County = ""
                    End If
                    If Not IsDBNull(rs.Item("state")) Then
                        res.State = rs.Item("state")
                    Else
                        res.State = ""
                    End If
                    If Not IsDBNull(rs.Item("zipcode")) Then
                        res.ZipCode = rs.Item("zipcode")
                    Else
                        res.ZipCode = ""
                    End If
                    ' muid_g is read only from databases whose version is above 10.0; for older
                    ' ones MUIDG keeps its default.
                    If Val(m_dbVersion) > 10.0 Then
                        If Not IsDBNull(rs.Item("muid_g")) Then
                            res.MUIDG = rs.Item("muid_g")
                        Else
                            res.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(rs.Item("layername")) Then
                        res.LayerName = rs.Item("layername")
                    Else
                        res.LayerName = ""
                    End If
                    res.X1 = rs("x1")
                    res.Y1 = rs("y1")
                    If Not IsDBNull(rs.Item("unit")) Then
                        res.Unit = (rs.Item("unit"))
                    Else
                        res.Unit = ""
                    End If
                    AddtoResults(res)
                    I = I + 1
                    If I > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ' This Routine will determine a XY for a point in the middle of thw road.
    Private Function GetXYbyAddNum(ByVal argNum As Integer, ByVal argFID As Integer) As clsXGGeoCodeXY
        Dim rspnts As DataTableReader
        Dim rsRds As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim stmp As String
        Dim ConvAmt As Double
        Dim TmpAddNum As Double
        Dim rsdiff As Double
        Dim revstd As String
        Dim roadside As String
        Dim High As Integer
        Dim Low As Integer
        Dim rXY As clsXGGeoCodeXY

        Try
            ' Nothing is the default result: a walk that passes the last segment without reaching
            ' the target distance ends the function with this value.
            GetXYbyAddNum = Nothing
            ' Segments come ordered by pid, which the walk below takes as their order along the
            ' road; the road row supplies side codes, ranges, length, reversed flag and start
            ' point. An fid with no road row throws on the first Item and returns Nothing.
            stmp = "select * from pnts where fid = " & Format(argFID, "") & " order by pid"
            rspnts = g_CN.modGetOdbcDataReader(m_DBPath, stmp, "PNTS", m_Pwd)
            stmp = "select * from roadslayer where fid = " & Format(argFID, "")
            rsRds = g_CN.modGetOdbcDataReader(m_DBPath, stmp, "ROADS", m_Pwd)
            rsRds.Read()
            revstd = rsRds.Item("reversed")
            ' Time to figure out the Side of the road
            If IsOdd(argNum) Then
                If rsRds("oddevenl") = "O" Then
                    roadside = "L"
                Else
                    roadside = "R"
                End If
            Else
                If rsRds("oddevenl") = "O" Then
                    roadside = "R"
                Else
                    roadside = "L"
                End If
            End If

            ' When both sides carry the same code, or either side is "B", the road-level low/high
            ' range is used instead of a side range.
            If rsRds.Item("oddevenl") = rsRds.Item("oddevenr") Then
                roadside = "B"
            ElseIf rsRds.Item("oddevenl") = "B" Then
                roadside = "B"
            ElseIf rsRds.Item("oddevenr") = "B" Then
                roadside = "B"
            End If
            Select Case roadside
                Case "B"
                    Low = rsRds.Item("low")
                    High = rsRds.Item("high")
                    ' When Low reads 0, the left range is tried, then the right. If both are
                    ' still 0, both ends become 0 and the number lands on the road's first
                    ' point.
                    If Low = 0 Then
                        If revstd = "N" Then
                            Low = rsRds.Item("lfrom")
                            High = rsRds.Item("lto")
                        Else
                            Low = rsRds.Item("lto")
                            High = rsRds.Item("lfrom")
                        End If
                        If Low = 0 Then
                            If revstd = "N" Then
                                Low = rsRds.Item("rfrom")
                                High = rsRds.Item("rto")
                            Else
                                Low = rsRds.Item("rto")
                                High = rsRds.Item("rfrom")
                            End If
                            If Low = 0 Then
                                High = 0
                            End If
                        End If
                    End If
                ' When reversed is anything but "N", from and to run backward, so the to value is
                ' used as the start and the from value as the end; the walk below then starts from
                ' the last segment.
                Case "L"
                    If revstd = "N" Then
                        Low = rsRds.Item("lfrom")
                        High = rsRds.Item("lto")
                    Else
                        Low = rsRds.Item("lto")
                        High = rsRds.Item("lfrom")
                    End If

                Case "R"
                    If revstd = "N" Then
                        Low = rsRds.Item("rfrom")
                        High = rsRds.Item("rto")
                    Else
                        Low = rsRds.Item("rto")
                        High = rsRds.Item("rfrom")
                    End If
            End Select
            ' In this routine Low holds the start of the range and High its end. ConvAmt is
            ' length per address number: with length 1000, start 100 and end 200 it is 10, so
            ' number 150 lands 500 along. When the range does not increase, ConvAmt stays 0.
            If High - Low > 0 Then
                ConvAmt = rsRds.Item("length") / (High - Low)
            End If
            TmpAddNum = (argNum - Low) * ConvAmt
            rsdiff = 0
            ' A target distance of exactly 0, from a number equal to the start or from a range
            ' that leaves ConvAmt 0, takes the road row's x1, y1 directly.
            If TmpAddNum = 0 Then
                'We will use the coords of the first point.
                rXY = New clsXGGeoCodeXY
                rXY.X = rsRds.Item("x1")
                rXY.Y = rsRds.Item("y1")
                Return rXY
            End If
            ' Forward walk, with rsdiff the length already passed: segments of 300 and 400 with a
            ' target of 500 skip the first (rsdiff becomes 300) and stop in the second at fraction
            ' 200 / 400 = 0.5, its midpoint.
            If revstd = "N" Then
                Do While rspnts.Read
                    If TmpAddNum <= rsdiff + rspnts.Item("len") Then
                        ' Linear interpolation from the segment's x1, y1 toward x2, y2 by the
                        ' share of its length still to go.
                        Dim xiv As Double = (((TmpAddNum - rsdiff) / (rspnts.Item("len"))) * (rspnts.Item("x2") - rspnts.Item("x1")))
                        xiv = rspnts.Item("x1") + xiv
                        Dim yiv As Double = (((TmpAddNum - rsdiff) / (rspnts.Item("len"))) * (rspnts.Item("y2") - rspnts.Item("y1")))
                        yiv = rspnts.Item("y1") + yiv
                        rXY = New clsXGGeoCodeXY
                        rXY.X = xiv
                        rXY.Y = yiv
                        Return rXY
                    Else
                        rsdiff = rsdiff + rspnts.Item("len")
                    End If
                Loop
            Else
                ' A DataTableReader only moves forward, so for reversed roads the segments are
                ' copied into a DataTable and walked from the last row to the first.
                Dim dtbl As New DataTable
                dtbl.Columns.Add("x1", GetType(System.Double))
                dtbl.Columns.Add("y1", GetType(System.Double))
                dtbl.Columns.Add("x2", GetType(System.Double))
                dtbl.Columns.Add("y2", GetType(System.Double))
                dtbl.Columns.Add("len", GetType(System.Double))
                Dim rowtmp As DataRow
                Do While rspnts.Read
                    rowtmp = dtbl.Rows.Add()
                    rowtmp("x1") = rspnts.Item("x1")
                    rowtmp("y1") = rspnts.Item("y1")
                    rowtmp("len") = rspnts.Item("len")
                    rowtmp("x2") = rspnts.Item("x2")
                    rowtmp("y2") = rspnts.Item("y2")
                Loop
                Dim i2 As Integer
                For i2 = dtbl.Rows.Count - 1 To 0 Step -1
                    rowtmp = dtbl.Rows(i2)
                    If TmpAddNum <= rsdiff + rowtmp("len") Then
                        ' Walking backward enters each segment at x2, y2, so interpolation runs
                        ' from x2, y2 toward x1, y1.
                        Dim xiv As Double = (((TmpAddNum - rsdiff) / (rowtmp("len"))) * (rowtmp("x1") - rowtmp("x2")))
                        xiv = rowtmp("x2") + xiv
                        Dim yiv As Double = (((TmpAddNum - rsdiff) / (rowtmp("len"))) * (rowtmp("y1") - rowtmp("y2")))
                        yiv = rowtmp("y2") + yiv
                        rXY = New clsXGGeoCodeXY
                        rXY.X = xiv
                        rXY.Y = yiv
                        Return rXY
                    Else
                        rsdiff = rsdiff + rowtmp("len")
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception, such as a missing road row or a null column, returns Nothing, and
            ' callers then keep the road's own coordinates.
            Return Nothing
        End Try
    End Function

    ' This is to find the folder tree under the GSEPublish Folder.
    Public Function GetFolders() As String
        Dim I As Integer
        Dim FolderList As String()
        Dim rpath As String = ""
        Dim FileName As String = ""
        Dim PathName As String = ""
        ' Returns the names of the folders directly under the root path, each followed by '|', as
        ' in "A|B|"; no folders or an error such as a missing root both give "".
        Try
            Dim strList As String = ""
            m_RootPath = GetRootPath2()
            rpath = m_RootPath.TrimEnd("\")
            FolderList = IO.Directory.GetDirectories(rpath)
            For Each stmp As String In FolderList
                GetFileName(stmp, FileName, PathName)
                strList = strList & FileName & "|"
            Next
            Return strList
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The value returned is m_RootPath, assigned last, so the result is the constructor default or
    ''' whatever RootPath was set to.
    ''' </summary>
    Private Function GetRootPath2() As String
        Dim myPath As String = ""
        Dim FileName As String = ""
        myPath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
        GetFileName(myPath, FileName, myPath)

        myPath = myPath.TrimEnd("\")
        GetFileName(myPath, FileName, myPath)
        myPath = myPath & "GSEPublish\"
        myPath = myPath.ToLower.Replace("file:\", "")

        myPath = m_RootPath
        Return myPath
    End Function

    Public Function GetCurrentProjection() As String
        Return m_Projection
    End Function

    Public Function GetRootPath() As String
        m_RootPath = GetRootPath2()
        Return m_RootPath
    End Function


    Public Function TransformfromWGS84(ByVal argProjectionFile As String, ByVal argX As Double, ByVal argY As Double) As String

    End Function

    Public Function TransformtoWGS84(ByVal argProjectionFile As String, ByVal argX As Double, ByVal argY As Double) As String
        Dim retx, rety As Double
        Dim strLine As String
        Dim tpf As clsTransformer
        Dim DefaultPath As String
        Dim I As Integer

    End Function

    Friend Sub ConvertXY(ByRef argX As Double, ByRef argY As Double)
        Dim retx, rety As Double
        Dim strLine As String
        Dim tpf As clsTransformer
        Dim DefaultPath As String
        Dim I As Integer
        If m_IsWGS84 = True Then
            Exit Sub
        End If
        tpf = New clsTransformer
        DefaultPath = ""
        I = 0
        If tpf Is Nothing Then
        Else
            If Math.Abs(argX) < 360 And Math.Abs(argY) < 90 Then
               
            Else
                
            End If
        End If
       
    End Sub

    Private Sub GetGoGeoSearchInfo()

    End Sub
    ''' <summary>
    ''' Builds a DataSet with a Results table, one row per result up to 501, and a General table
    ''' holding one row of database information. Coordinates are converted through a clsTransformer
    ''' set to the spatial reference of the ArcMap document's focus map. Any exception returns
    ''' Nothing.
    ''' </summary>
    Public Function GetResults() As DataSet

        Try
            Dim xResults As New DataSet
            Dim dr As DataRow
            Dim dtbl As DataTable
            Dim tmpFld As String
            Dim tmpString As String
            Dim Cnt As Integer
            Dim fc As Integer
            Dim I As Integer
            Dim Res As clsXGGeoCodeResults
            Dim geox As Double
            Dim geoy As Double
            Dim pf As New clsTransformer

            pf.SpatialReference = My.ArcMap.Document.FocusMap.SpatialReference
            tmpString = GetCurrentProjection()
            tmpFld = ""
            Cnt = 0
            dtbl = xResults.Tables.Add("Results")
            dtbl.Columns.Add("FullStreet", GetType(System.String))
            dtbl.Columns.Add("City", GetType(System.String))
            dtbl.Columns.Add("County", GetType(System.String))
            dtbl.Columns.Add("ZipCode", GetType(System.String))
            dtbl.Columns.Add("State", GetType(System.String))
            dtbl.Columns.Add("X1", GetType(System.Double))
            dtbl.Columns.Add("Y1", GetType(System.Double))
            dtbl.Columns.Add("Unit", GetType(System.String))
            dtbl.Columns.Add("FeatureType", GetType(System.String))

            dtbl.Columns.Add("yLat", GetType(System.Double))
            dtbl.Columns.Add("xLong", GetType(System.Double))
            dtbl.Columns.Add("MUIDG", GetType(System.String))
            dtbl.Columns.Add("LayerName", GetType(System.String))
            dtbl.Columns.Add("Geometry", GetType(System.String))
            dtbl.Columns.Add("GeometryType", GetType(System.String))
            ' Columns for the info labels are added once, from the first result: each non-empty
            ' FINFO label becomes a string column and Cnt counts them, and every row stores that
            ' count in FC99.
            fc = 0
            If Not m_Results Is Nothing AndAlso m_ResultsCnt > 0 Then
                For Each Res In m_Results
                    fc = fc + 1
                    With Res
                        If fc = 1 Then
                            dtbl.Columns.Add("FC99", GetType(System.Int32))
                            If Not .FInfo Is Nothing Then
                                For Each tmpString In .FInfo
                                    If Not tmpString = "" Then
                                        Cnt += 1
                                        dtbl.Columns.Add(tmpString, GetType(System.String))
                                    End If
                                Next
                            End If
                        End If
                        dr = dtbl.Rows.Add()
                        dr("fc99") = (Cnt)
                        If Not .FInfo Is Nothing AndAlso Not .Info Is Nothing Then
                            For I = 0 To .FInfo.Length - 1
                                ' Later results fill only labels that already exist as columns, so
                                ' a label missing from the first result is skipped instead of
                                ' raising an error; the I < .Info.Length test covers an Info array
                                ' shorter than FInfo.
                                If Not .FInfo(I) = "" AndAlso I < .Info.Length AndAlso dtbl.Columns.Contains(.FInfo(I)) Then
                                    dr(.FInfo(I)) = .Info(I)
                                End If
                            Next
                        End If
                        dr("state") = (.State)
                        dr("fullstreet") = (.FullStreet)
                        dr("city") = (.City)
                        dr("county") = (.County)
                        dr("zipcode") = (.ZipCode)
                        dr("x1") = (.X1)
                        dr("y1") = (.Y1)
                        dr("unit") = (.Unit)
                        dr("featuretype") = (.FeatureType)
                        dr("MUIDG") = (.MUIDG)
                        dr("Layername") = (.LayerName)
                        dr("geometry") = ""
                        dr("geometrytype") = "POINT"
                        ' Polygon XML takes precedence over polyline when both are set; with
                        ' neither, the row is a POINT with empty geometry.
                        If Not .gsPolygon = "" Then
                            dr("geometry") = .gsPolygon
                            dr("geometrytype") = "POLYGON"
                        ElseIf Not .gsPolyline = "" Then
                            dr("geometry") = .gsPolyline
                            dr("geometrytype") = "POLYLINE"
                        End If
                        If Not pf Is Nothing Then
                            ' Values within ±360 by ±90 are taken as longitude and latitude: they
                            ' are kept in xLong/yLat and converted from WGS84 into the map's
                            ' system for X1/Y1. Anything else is taken as map coordinates and
                            ' converted to WGS84 for the latitude and longitude columns. The
                            ' converted values are read from retX and retY after each call.
                            If Math.Abs(.X1) < 360 And Math.Abs(.Y1) < 90 Then
                                dr("ylat") = (.Y1)
                                dr("xlong") = (.X1)
                                pf.TransformfromWGS84(.X1, .Y1, 1000)
                                dr("x1") = pf.retX
                                dr("y1") = pf.retY
                            Else
                                pf.TransformtoWGS84(.X1, .Y1, 1000)
                                dr("ylat") = (pf.retY)
                                dr("xlong") = (pf.retX)
                            End If

                        Else
                            dr("ylat") = (0)
                            dr("xlong") = (0)
                        End If

                    End With
                    ' fc counts the rows already added, so the loop stops after row 501.
                    If fc > 500 Then
                        Exit For
                    End If
                Next
            End If

            ' Create the General Information.
            dtbl = xResults.Tables.Add("General")
            ' The General table reports what InitializeSearch loaded, so callers can show the
            ' source, projection and version alongside the results.
            dtbl.Columns.Add("DBPath", GetType(System.String))
            dtbl.Columns.Add("Description", GetType(System.String))
            dtbl.Columns.Add("Projection", GetType(System.String))
            dtbl.Columns.Add("Version", GetType(System.String))
            dtbl.Columns.Add("RootPath", GetType(System.String))
            dr = dtbl.Rows.Add()
            dr("dbpath") = (m_DBPath)
            dr("description") = (m_Description)
            dr("projection") = (m_Projection)
            dr("version") = (m_dbVersion)
            dr("rootpath") = (m_RootPath)
            Return xResults

        Catch ex As Exception
            Return Nothing

        End Try


    End Function


    Public Function GetXGFeatures() As DataSet
        Dim Fts As clsXGFeature
        Dim I As Integer

    End Function


#Region "Routines to Geocode a Routine"



#End Region

#Region "Routines to search for a specific QS"
    ' This routine will find Features in a specific QS.
    Friend Function FindQS(ByVal QSFile As String, ByVal argSearch As String, ByVal argLongMin As Double, ByVal argLatMin As Double, _
                    ByVal argLongMax As Double, ByVal argLatMax As Double) As Integer

    End Function

#End Region
#Region "Mile Point Routine for Finding Place name"
    ''' <summary>
    ''' Finds qryaddsessions rows whose placename contains the search text anywhere, with the area
    ''' filters ANDed on, and appends up to 101 PLACE results. FindAddress passes m_SearchString,
    ''' which still holds any leading number, so "12 OAK" matches only place names containing "12
    ''' OAK". Returns 1 when done and -1 on an exception.
    ''' </summary>
    Private Function FindPlaceName(ByVal argSearchString As String) As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim arrX() As String
        Dim SearchString As String
        Dim Fullname As String
        Dim InfoValid As Boolean
        Dim arcValid As Boolean
        Dim x As Integer
        Dim y As Integer
        Dim varr As clsToByteArray

        Try
            ' The text goes into the literal as given; the m_SearchString that FindAddress passes
            ' has already had its apostrophes removed.
            SearchString = "Select * from qryaddsessions where placename like '%" & argSearchString & "%'"
            If Not m_CountySQL = "" Then
                SearchString = SearchString & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SearchString = SearchString & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SearchString = SearchString & " and " & m_StateSQL
            End If
            SearchString = SearchString & " ORDER BY FULLNAME"

            rs = g_CN.modGetOdbcDataReader(m_DBPath, SearchString, "PLACES", m_Pwd)
            If Not rs Is Nothing Then
                Dim x1 As Boolean
                Dim InfoFields As Boolean = False
                Dim arcFields As Boolean = False
                Dim J As Integer = 0
                Dim I1 As Integer = 0
                For x = 0 To rs.FieldCount - 1
                    If rs.GetName(x).ToUpper = "INFO1" Then
                        InfoFields = True
                    End If
                    If rs.GetName(x).ToUpper = "M_ARCTYPE" Then
                        arcFields = True
                    End If
                Next
                While rs.Read
                    res = New clsXGGeoCodeResults
                    If InfoFields = True Then
                        Dim tmpstring() As String

                        If InfoFields Then
                            ReDim tmpstring(4)
                            res.Info = tmpstring
                            ReDim tmpstring(4)
                            res.FInfo = tmpstring
                            I1 = 0
                            Do
                                If Not IsDBNull(rs.Item("INFO" & Format(I1 + 1, ""))) Then
                                    res.Info(I1) = rs.Item("info" & Format(I1 + 1, ""))
                                Else
                                    res.Info(I1) = ""
                                End If
                                If Not IsDBNull(rs.Item("FINFO" & Format(I1 + 1, ""))) Then
                                    res.FInfo(I1) = rs.Item("finfo" & Format(I1 + 1, ""))
                                Else
                                    res.FInfo(I1) = ""
                                End If
                                I1 = I1 + 1
                            Loop Until I1 > 4
                        End If
                    End If
                    If arcFields = True Then
                        varr = New clsToByteArray
                        ' Here a null m_arc is checked before decoding, and any arc type other
                        ' than polygon is written as a polyline.
                        If Not IsDBNull(rs.Item("m_arc")) Then
                            If Not IsDBNull(rs.Item("m_arctype")) Then
                                If rs("m_arctype").ToString.ToLower = "polygon" Then
                                    res.gsPolygon = (varr.PointstoXML(varr.ByteArraytoPoints(rs("m_arc")), "polygon"))
                                Else
                                    res.gsPolyline = (varr.PointstoXML(varr.ByteArraytoPoints(rs("m_arc")), "polyline"))
                                End If
                            End If
                        End If
                    End If
                    ' FullStreet carries the place name here rather than the address text, which
                    ' is why the row is typed PLACE.
                    res.FullStreet = rs.Item("placename")
                    res.FeatureType = "PLACE"
                    If Not IsDBNull(rs.Item("city")) Then
                        res.City = rs.Item("city")
                    Else
                        res.City = ""
                    End If
                    If Not IsDBNull(rs.Item("county")) Then
                        res.County = rs.Item("county")
                    Else
                        res.County = ""
                    End If
                    If Not IsDBNull(rs.Item("state")) Then
                        res.State = rs.Item("state")
                    Else
                        res.State = ""
                    End If
                    If Not IsDBNull(rs.Item("zipcode")) Then
                        res.ZipCode = rs.Item("zipcode")
                    Else
                        res.ZipCode = ""
                    End If
                    If Not IsDBNull(rs.Item("unit")) Then
                        res.Unit = (rs.Item("unit"))
                    Else
                        res.Unit = ""
                    End If
                    res.X1 = rs.Item("x1")
                    res.Y1 = rs.Item("y1")
                    If Val(m_dbVersion) > 10.0 Then
                        If Not IsDBNull(rs.Item("muid_g")) Then
                            res.MUIDG = rs.Item("muid_g")
                        Else
                            res.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(rs.Item("layername")) Then
                        res.LayerName = rs.Item("layername")
                    Else
                        res.LayerName = ""
                    End If
                    AddtoResults(res)
                    I = I + 1
                    If I > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

#End Region
#Region "Mile Point Routine for Finding MP address"

    ''' <summary>
    ''' Finds roads whose str_name starts with the standardized text and whose begmp to endmp span
    ''' contains m_MP, then places each result at that mile point with GetXYbyMP. FindAddress calls
    ''' it only when m_MP is above 0. Up to 101 rows are added; returns 1 when done and -1 on an
    ''' exception.
    ''' </summary>
    Private Function FindMPType0() As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim SearchString As String

        Try

            ' m_StandardAddress is used whole; FindAddress calls this only for pattern 0, whose
            ' text has no '|' separators.
            SearchString = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"
            If m_MP > -1 Then
                ' The mile point is written with the invariant culture so the SQL always gets a
                ' period as decimal separator; 12.5 gives "12.5 >= begmp and 12.5 <= endmp".
                SearchString = SearchString & " and " & m_MP.ToString(Globalization.CultureInfo.InvariantCulture) & " >= begmp and " & m_MP.ToString(Globalization.CultureInfo.InvariantCulture) & " <= endmp"
            End If
            If Not m_CountySQL = "" Then
                SearchString = SearchString & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SearchString = SearchString & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SearchString = SearchString & " and " & m_StateSQL
            End If
            SearchString = SearchString & " ORDER BY FULLNAME"
            rs = g_CN.modGetOdbcDataReader(m_DBPath, SearchString, "MP", m_Pwd)
            If Not rs Is Nothing Then
                While rs.Read
                    res = New clsXGGeoCodeResults
                    If m_MP <= 0 Then
                        res.FullStreet = rs.Item("fullname")
                    Else
                        ' The road name is followed by the mile point and " MP ", as in "MAIN ST
                        ' 12.5 MP ".
                        res.FullStreet = (rs.Item("fullname") & " " & Format(m_MP, "") & " MP ")
                    End If
                    res.FeatureType = "MP"
                    ' city, county, state and zipcode are read without null checks, so a null ends
                    ' the loop with -1 while rows already added remain.
                    res.City = rs.Item("city")
                    res.County = rs.Item("county")
                    res.State = rs.Item("state")
                    res.ZipCode = rs.Item("zipcode")
                    res.X1 = rs.Item("x1")
                    res.Y1 = rs.Item("y1")
                    If m_MP > 0 Then
                        Dim pt As clsXGGeoCodeXY
                        ' When GetXYbyMP cannot place the point, the road row's own x1, y1 stay on
                        ' the result.
                        pt = GetXYbyMP(m_MP, rs.Item("fid"))
                        If Not pt Is Nothing Then
                            res.X1 = pt.X
                            res.Y1 = pt.Y
                        End If
                    End If
                    AddtoResults(res)
                    I = I + 1
                    If I > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ' This Routine will determine a XY for a point in the middle of thw road.
    Private Function GetXYbyMP(ByVal argNum As Single, ByVal argFID As Integer) As clsXGGeoCodeXY
        Dim rspnts As DataTableReader
        Dim rsRds As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim stmp As String
        Dim ConvAmt As Double
        Dim TmpAddNum As Double
        Dim rsdiff As Double
        Dim RevStd As String
        Dim High As Double
        Dim Low As Double
        Dim rXY As clsXGGeoCodeXY

        Try
            ' Same segment walk as GetXYbyAddNum, but the range is the road's begmp to endmp, and
            ' segments are walked in pid order whatever the reversed flag says.
            GetXYbyMP = Nothing
            stmp = "select * from pnts where fid = " & Format(argFID, "") & " order by pid"
            rspnts = g_CN.modGetOdbcDataReader(m_DBPath, stmp, "PNTS", m_Pwd)
            stmp = "select * from roadslayer where fid = " & Format(argFID, "")
            rsRds = g_CN.modGetOdbcDataReader(m_DBPath, stmp, "ROADS", m_Pwd)
            rsRds.Read()
            RevStd = rsRds.Item("reversed")
            Low = rsRds.Item("begmp")
            High = rsRds.Item("endmp")
            ' ConvAmt is road length per mile: begmp 0, endmp 2 and length 1000 give 500, so mile
            ' point 1.5 lies 750 along. A span that does not increase leaves ConvAmt 0 and puts
            ' every mile point at distance 0, the start of the first segment.
            If High - Low > 0 Then
                ConvAmt = CDbl(rsRds.Item("length") / (High - Low))
            End If
            TmpAddNum = (argNum - Low) * ConvAmt
            rsdiff = 0.0
            ' The walk stops in the segment where the running length first reaches the target; a
            ' mile point beyond the total length runs past the last segment and the function
            ' returns Nothing.
            Do While rspnts.Read
                If TmpAddNum <= rsdiff + rspnts.Item("len") Then
                    Dim xiv As Double = (((TmpAddNum - rsdiff) / (rspnts.Item("len"))) * (rspnts.Item("x2") - rspnts.Item("x1")))
                    xiv = rspnts.Item("x1") + xiv
                    Dim yiv As Double = (((TmpAddNum - rsdiff) / (rspnts.Item("len"))) * (rspnts.Item("y2") - rspnts.Item("y1")))
                    yiv = rspnts.Item("y1") + yiv
                    rXY = New clsXGGeoCodeXY
                    rXY.X = xiv
                    rXY.Y = yiv
                    Return rXY
                Else
                    rsdiff = rsdiff + rspnts.Item("len")
                End If
            Loop
            rspnts = Nothing
            rsRds = Nothing
        Catch ex As Exception
            ' An fid with no road row, or a null in begmp, endmp or length, throws and returns
            ' Nothing.
            Return Nothing
        End Try

    End Function
#End Region

#Region "Address Routine for the First Word being the Street"
    ' This routine will only perform a strict search. First in the Stringe is the Street Name the rest of the string
    ' will be working on working on finding the starting and ends of the string or substring.
    Private Function FindAddressType0() As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim SearchString As String
        Dim AddisValid As Boolean
        Dim revstd As String
        Dim xy As clsXGGeoCodeXY

        Try

            ' Pattern 0 text goes in whole as a prefix match on str_name, so "OAK HILL" matches
            ' every name starting with OAK HILL.
            SearchString = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"
            If m_AddNum > -1 Then
                ' The SQL check uses the road's overall low/high; the side ranges tested per row
                ' below narrow the match further.
                SearchString = SearchString & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
            End If
            If Not m_CountySQL = "" Then
                SearchString = SearchString & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SearchString = SearchString & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SearchString = SearchString & " and " & m_StateSQL
            End If
            SearchString = SearchString & " ORDER BY FULLNAME"

            rs = g_CN.modGetOdbcDataReader(m_DBPath, SearchString, "Address0", m_Pwd)
            If Not rs Is Nothing Then
                While rs.Read
                    revstd = rs.Item("reversed")
                    AddisValid = False
                    ' A row is kept when no number was given, or when the number falls inside
                    ' either side's range, read from..to when reversed is "N" and to..from
                    ' otherwise. With lfrom 101, lto 199, rfrom 100 and rto 198, the number 150 is
                    ' accepted through the right side.
                    If m_AddNum = -1 Then
                        AddisValid = True
                    ElseIf revstd = "N" Then
                        If (m_AddNum >= rs.Item("lfrom") And m_AddNum <= rs.Item("lto")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rfrom") And m_AddNum <= rs.Item("rto")) Then
                            AddisValid = True
                        End If
                    Else
                        If (m_AddNum >= rs.Item("lto") And m_AddNum <= rs.Item("lfrom")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rto") And m_AddNum <= rs.Item("rfrom")) Then
                            AddisValid = True
                        End If
                    End If
                    If AddisValid = True Then
                        res = New clsXGGeoCodeResults
                        ' A number of 0 still filters by range but, like no number, leaves
                        ' FullStreet without a number and keeps the road row's x1, y1.
                        If m_AddNum <= 0 Then
                            res.FullStreet = rs.Item("fullname")
                        Else
                            res.FullStreet = rs.Item("fullname") & " " & Format(m_AddNum, "")
                        End If
                        res.FeatureType = "ROAD"
                        If Not IsDBNull(rs.Item("city")) Then
                            res.City = rs.Item("city")
                        Else
                            res.City = ""
                        End If
                        If Not IsDBNull(rs.Item("county")) Then
                            res.County = rs.Item("county")
                        Else
                            res.County = ""
                        End If
                        If Not IsDBNull(rs.Item("state")) Then
                            res.State = rs.Item("state")
                        Else
                            res.State = ""
                        End If
                        If Not IsDBNull(rs.Item("zipcode")) Then
                            res.ZipCode = rs.Item("zipcode")
                        Else
                            res.ZipCode = ""
                        End If
                        res.X1 = rs.Item("x1")
                        res.Y1 = rs.Item("y1")
                        If m_AddNum > 0 Then
                            ' GetXYbyAddNum places the number along the road's segments; when it
                            ' returns Nothing the road's own x1, y1 remain.
                            xy = GetXYbyAddNum(m_AddNum, rs.Item("fid"))
                            If Not xy Is Nothing Then
                                res.X1 = xy.X
                                res.Y1 = xy.Y
                            End If
                        End If
                        AddtoResults(res)
                        I = I + 1
                        If I > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
            Return 1

        Catch ex As Exception
            Return -1
        End Try
    End Function
#End Region
#Region "Find Address for Type 1"
    ''' <summary>
    ''' Handles pattern 1, "PREFIX|NAME": the prefix must equal pre_dir exactly and the name is a
    ''' prefix match on str_name. Row acceptance, naming and placement follow FindAddressType0, with
    ''' at most 101 rows; returns 1 when done and -1 on an exception.
    ''' </summary>
    Private Function FindAddressType1() As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim SearchString As String
        Dim AddisValid As Boolean
        Dim revstd As String
        Dim tmpstring() As String
        Dim SQLstring As String
        Dim xy As clsXGGeoCodeXY

        Try
            ' Split puts the prefix in slot 0 and the name, which may contain spaces, in slot 1;
            ' StandardizeAddress gives this pattern exactly two parts.
            tmpstring = m_StandardAddress.Split("|")
            SQLstring = "Select * from roadslayer where str_name like '" & tmpstring(1) & "%' and pre_dir = '" & tmpstring(0) & "'"
            If m_AddNum > -1 Then
                SQLstring = SQLstring & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
            End If
            If Not m_CountySQL = "" Then
                SQLstring = SQLstring & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SQLstring = SQLstring & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SQLstring = SQLstring & " and " & m_StateSQL
            End If
            SQLstring = SQLstring & " ORDER BY FULLNAME"

            rs = g_CN.modGetOdbcDataReader(m_DBPath, SQLstring, "Address1", m_Pwd)
            If Not rs Is Nothing Then
                While rs.Read
                    revstd = rs.Item("reversed")
                    AddisValid = False
                    If m_AddNum = -1 Then
                        AddisValid = True
                    ElseIf revstd = "N" Then
                        If (m_AddNum >= rs.Item("lfrom") And m_AddNum <= rs.Item("lto")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rfrom") And m_AddNum <= rs.Item("rto")) Then
                            AddisValid = True
                        End If
                    Else
                        If (m_AddNum >= rs.Item("lto") And m_AddNum <= rs.Item("lfrom")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rto") And m_AddNum <= rs.Item("rfrom")) Then
                            AddisValid = True
                        End If
                    End If
                    If AddisValid = True Then
                        res = New clsXGGeoCodeResults
                        If m_AddNum <= 0 Then
                            res.FullStreet = rs.Item("fullname")
                        Else
                            res.FullStreet = rs.Item("fullname") & " " & Format(m_AddNum, "")
                        End If
                        res.FeatureType = "ROAD"
                        If Not IsDBNull(rs.Item("city")) Then
                            res.City = rs.Item("city")
                        Else
                            res.City = ""
                        End If
                        If Not IsDBNull(rs.Item("county")) Then
                            res.County = rs.Item("county")
                        Else
                            res.County = ""
                        End If
                        If Not IsDBNull(rs.Item("state")) Then
                            res.State = rs.Item("state")
                        Else
                            res.State = ""
                        End If
                        If Not IsDBNull(rs.Item("zipcode")) Then
                            res.ZipCode = rs.Item("zipcode")
                        Else
                            res.ZipCode = ""
                        End If
                        res.X1 = rs.Item("x1")
                        res.Y1 = rs.Item("y1")
                        If m_AddNum > 0 Then
                            xy = GetXYbyAddNum(m_AddNum, rs.Item("fid"))
                            If Not xy Is Nothing Then
                                res.X1 = xy.X
                                res.Y1 = xy.Y
                            End If
                        End If
                        AddtoResults(res)
                        I = I + 1
                        If I > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
#End Region
#Region "Find Address for Type 2"
    ''' <summary>
    ''' Handles pattern 2, "PREFIX|NAME|TYPE", adding an exact str_typ match to the filters of
    ''' pattern 1; acceptance, naming and placement work as in FindAddressType0.
    ''' </summary>
    Private Function FindAddressType2() As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim SearchString As String
        Dim AddisValid As Boolean
        Dim revstd As String
        Dim tmpstring() As String
        Dim SQLstring As String
        Dim xy As clsXGGeoCodeXY

        Try
            ' TYPE in slot 2 is a standard suffix value, found directly or mapped from an alias by
            ' TestforStrType in StandardizeAddress.
            tmpstring = m_StandardAddress.Split("|")
            SQLstring = "Select * from roadslayer where str_name like '" & tmpstring(1) & "%' and pre_dir = '" & tmpstring(0) & "' and str_typ = '" & tmpstring(2) & "'"
            If m_AddNum > -1 Then
                SQLstring = SQLstring & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
            End If
            If Not m_CountySQL = "" Then
                SQLstring = SQLstring & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SQLstring = SQLstring & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SQLstring = SQLstring & " and " & m_StateSQL
            End If
            SQLstring = SQLstring & " ORDER BY FULLNAME"

            rs = g_CN.modGetOdbcDataReader(m_DBPath, SQLstring, "Address", m_Pwd)
            If Not rs Is Nothing Then
                While rs.Read
                    revstd = rs.Item("reversed")
                    AddisValid = False
                    If m_AddNum = -1 Then
                        AddisValid = True
                    ElseIf revstd = "N" Then
                        If (m_AddNum >= rs.Item("lfrom") And m_AddNum <= rs.Item("lto")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rfrom") And m_AddNum <= rs.Item("rto")) Then
                            AddisValid = True
                        End If
                    Else
                        If (m_AddNum >= rs.Item("lto") And m_AddNum <= rs.Item("lfrom")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rto") And m_AddNum <= rs.Item("rfrom")) Then
                            AddisValid = True
                        End If
                    End If
                    If AddisValid = True Then
                        res = New clsXGGeoCodeResults
                        If m_AddNum <= 0 Then
                            res.FullStreet = rs.Item("fullname")
                        Else
                            res.FullStreet = rs.Item("fullname") & " " & Format(m_AddNum, "")
                        End If
                        res.FeatureType = "ROAD"
                        If Not IsDBNull(rs.Item("city")) Then
                            res.City = rs.Item("city")
                        Else
                            res.City = ""
                        End If
                        If Not IsDBNull(rs.Item("county")) Then
                            res.County = rs.Item("county")
                        Else
                            res.County = ""
                        End If
                        If Not IsDBNull(rs.Item("state")) Then
                            res.State = rs.Item("state")
                        Else
                            res.State = ""
                        End If
                        If Not IsDBNull(rs.Item("zipcode")) Then
                            res.ZipCode = rs.Item("zipcode")
                        Else
                            res.ZipCode = ""
                        End If
                        res.X1 = rs.Item("x1")
                        res.Y1 = rs.Item("y1")
                        If m_AddNum > 0 Then
                            xy = GetXYbyAddNum(m_AddNum, rs.Item("fid"))
                            If Not xy Is Nothing Then
                                res.X1 = xy.X
                                res.Y1 = xy.Y
                            End If
                        End If
                        AddtoResults(res)
                        I = I + 1
                        If I > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
        Catch ex As Exception
            Return -1
        End Try
        ' The success value is returned after the Try block; an exception has already returned -1
        ' from the Catch.
        Return 1
    End Function
#End Region
#Region "Type 4 Start with no Prefix have a suffix"
    ' This routine will only perform a strict search. First in the Stringe is the Street Name the rest of the string
    ' will be working on working on finding the starting and ends of the string or substring.
    Private Function FindAddressType4() As Integer
        Dim I As Integer
        Dim rs As DataTableReader
        Dim res As clsXGGeoCodeResults
        Dim SearchString As String
        Dim AddisValid As Boolean
        Dim revstd As String
        Dim tmpstring() As String
        Dim SQLstring As String
        Dim xy As clsXGGeoCodeXY

        Try
            ' Pattern 4, "NAME|TYPE": the name, possibly several words, is a prefix match on
            ' str_name and the standard type must equal str_typ; there is no pre_dir filter, so
            ' roads with any prefix direction match.
            tmpstring = m_StandardAddress.Split("|")
            SQLstring = "Select * from roadslayer where str_name like '" & tmpstring(0) & "%' and str_typ = '" & tmpstring(1) & "'"
            If m_AddNum > -1 Then
                SQLstring = SQLstring & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
            End If
            If Not m_CountySQL = "" Then
                SQLstring = SQLstring & " and " & m_CountySQL
            End If
            If Not m_ZipSQL = "" Then
                SQLstring = SQLstring & " and " & m_ZipSQL
            End If
            If Not m_StateSQL = "" Then
                SQLstring = SQLstring & " and " & m_StateSQL
            End If
            SQLstring = SQLstring & " ORDER BY FULLNAME"
            rs = g_CN.modGetOdbcDataReader(m_DBPath, SQLstring, "Address", m_Pwd)


            If Not rs Is Nothing Then
                While rs.Read
                    revstd = rs.Item("reversed")
                    AddisValid = False
                    If m_AddNum = -1 Then
                        AddisValid = True
                    ElseIf revstd = "N" Then
                        If (m_AddNum >= rs.Item("lfrom") And m_AddNum <= rs.Item("lto")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rfrom") And m_AddNum <= rs.Item("rto")) Then
                            AddisValid = True
                        End If
                    Else
                        If (m_AddNum >= rs.Item("lto") And m_AddNum <= rs.Item("lfrom")) Then
                            AddisValid = True
                        End If
                        If (m_AddNum >= rs.Item("rto") And m_AddNum <= rs.Item("rfrom")) Then
                            AddisValid = True
                        End If
                    End If
                    If AddisValid = True Then
                        res = New clsXGGeoCodeResults
                        If m_AddNum <= 0 Then
                            res.FullStreet = rs.Item("fullname")
                        Else
                            res.FullStreet = rs.Item("fullname") & " " & Format(m_AddNum, "")
                        End If
                        res.FeatureType = "ROAD"
                        If Not IsDBNull(rs.Item("city")) Then
                            res.City = rs.Item("city")
                        Else
                            res.City = ""
                        End If
                        If Not IsDBNull(rs.Item("county")) Then
                            res.County = rs.Item("county")
                        Else
                            res.County = ""
                        End If
                        If Not IsDBNull(rs.Item("state")) Then
                            res.State = rs.Item("state")
                        Else
                            res.State = ""
                        End If
                        If Not IsDBNull(rs.Item("zipcode")) Then
                            res.ZipCode = rs.Item("zipcode")
                        Else
                            res.ZipCode = ""
                        End If
                        res.X1 = rs.Item("x1")
                        res.Y1 = rs.Item("y1")
                        If m_AddNum > 0 Then
                            xy = GetXYbyAddNum(m_AddNum, rs.Item("fid"))
                            If Not xy Is Nothing Then
                                res.X1 = xy.X
                                res.Y1 = xy.Y
                            End If
                        End If
                        AddtoResults(res)
                        I = I + 1
                        If I > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
            Return 1

        Catch ex As Exception
            Return -1
        End Try
    End Function
#End Region

#Region "Routine to Calculate the Address Given an X/y Coordinate"
    ''' <summary>
    ''' Joins the reverse-geocode outputs in the order address, street, place, mile point, state,
    ''' county with five '|' separators every time, so empty outputs leave adjacent bars, as in
    ''' "||Place: PARK (Dist: 12)|||".
    ''' </summary>
    Private Function GetLocationString() As String
        Dim tmp As String = m_CalcAddress & "|"
        tmp = tmp & m_CalcStreet & "|"
        tmp = tmp & m_CalcPlace & "|"
        tmp = tmp & m_CalcMP & "|"
        tmp = tmp & m_CalcState & "|"
        tmp = tmp & m_CalcCounty
        Return tmp

    End Function
    ''' <summary>
    ''' Reverse-geocodes (argX, argY): searches a square of half-width argWidth for intersections,
    ''' address or place points and road segments, reports the nearest point as m_CalcPlace and
    ''' interpolates a house number and mile point on the nearest segment. With argFeatures True
    ''' every feature found is also listed in m_CalcFeatures. Returns True when a segment was chosen
    ''' and False otherwise or on an exception; the place text can be set even when it returns
    ''' False.
    ''' </summary>
    Public Function CalculateAddress(ByVal argX As Double, ByVal argY As Double, ByVal argWidth As Double, Optional ByVal argFeatures As Boolean = False) As Boolean
        Try
            Dim rs As DataTableReader
            Dim Seg As New PointF
            Dim SegStr As New PointF
            Dim SegEnd As New PointF
            Dim SegFin As PointF
            Dim TmpPt As PointF
            Dim tmpPtD As PointF
            Dim tmpPtX As PointF
            Dim tmpX1 As Double
            Dim tmpX2 As Double
            Dim distance As Double = Double.MaxValue
            Dim xtmp As Double
            Dim outtmpX As Double
            Dim tmpstr1 As String = ""
            Dim tmpstr2 As String = ""
            Dim RdFid As Integer = -1
            Dim FullStreet As String = ""
            Dim RefDist As Double
            Dim RdStart As Double
            Dim RdLen As Double
            Dim rX As Integer
            Dim lX As Double
            Dim lX1 As Integer
            Dim lX2 As Integer
            Dim rX2 As Integer
            Dim convamt As Double
            Dim BegMP As Double
            Dim EndMP As Double
            Dim reversed As String = ""
            Dim RoadLen As Double
            Dim CalcAddress As Integer
            Dim StartAddress As Integer
            Dim EndAddress As Integer
            Dim MPStart As Double
            Dim DirIndicator As Boolean
            Dim RoadId As Integer = -1
            Dim segsta As Double

            Dim ftr As clsXGFeature = Nothing
            Dim fcnt As Integer = 0
            m_CalcFeatures = Nothing
            m_CalcMP = ""
            m_CalcAddress = ""
            m_CalcPlace = ""
            m_CalcStreet = ""
            m_IDPlace = -1
            m_IDAddress = -1
            m_IDIntersection = -1
            m_IDRoad = -1

            ' The box spans argX ± argWidth by argY ± argWidth, so (1000, 2000) with width 50
            ' searches 950 to 1050 by 1950 to 2050; all three queries use strict inequalities, so
            ' a feature exactly on an edge is left out.
            Dim t_X1 As Double = argX - argWidth
            Dim t_X2 As Double = argX + argWidth
            Dim t_Y1 As Double = argY - argWidth
            Dim t_Y2 As Double = argY + argWidth
            Dim ptmin As New PointF(t_X1, t_Y1)
            Dim ptmax As New PointF(t_X2, t_Y2)
            Dim pts() As PointF = New PointF(1) {}
            pts(0) = ptmin
            pts(1) = ptmax


            ' This is to find features in the intersections.

            Dim FeatureSearch As String = "SELECT [ID], Y1, X1, LOCATION "
            FeatureSearch = FeatureSearch & " FROM [inter] "
            FeatureSearch = FeatureSearch & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            ' Invariant-culture formatting keeps a period as the decimal separator in the SQL text
            ' whatever the machine's locale.
            FeatureSearch = FeatureSearch.Replace("[X1]", t_X1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[X2]", t_X2.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y1]", t_Y1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y2]", t_Y2.ToString(Globalization.CultureInfo.InvariantCulture))
            rs = g_CN.modGetOdbcDataReader(m_DBPath, FeatureSearch, "inter", m_Pwd)
            ' This just handles one record of the geocoding.  Most geocode bases returns multiple
            ' records and we will have to do a loop.
            ' this is to see if we are in between a couple of points on the line 
            ' before we do any calculations we need to know the boundries of the quadrangle
            If Not rs Is Nothing Then
                ' Intersections are gathered only as features; with argFeatures False the rows of
                ' this query are not read. The first row supplies m_IDIntersection.
                If rs.HasRows Then
                    If argFeatures = True Then
                        While rs.Read
                            fcnt = fcnt + 1
                            If fcnt = 1 Then
                                m_IDIntersection = rs("id")
                            End If
                            ReDim Preserve m_CalcFeatures(fcnt - 1)
                            ftr = New clsXGFeature
                            m_CalcFeatures(fcnt - 1) = ftr
                            ftr.Type = 3
                            ftr.ID = rs.Item("ID")
                            ftr.X1 = rs.Item("x1")
                            ftr.Y1 = rs.Item("y1")
                            ftr.FullName = rs.Item("location")
                            ftr.Type = 3

                        End While
                    End If
                End If
            End If

            'Features in the Place Name Format need to be added here.
            FeatureSearch = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName, qryaddsessions.MUID_G "
            FeatureSearch = FeatureSearch & " FROM qryaddsessions "
            FeatureSearch = FeatureSearch & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            FeatureSearch = FeatureSearch.Replace("[X1]", t_X1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[X2]", t_X2.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y1]", t_Y1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y2]", t_Y2.ToString(Globalization.CultureInfo.InvariantCulture))
            rs = g_CN.modGetOdbcDataReader(m_DBPath, FeatureSearch, "place", m_Pwd)

            ' The nearest point wins: distance starts high and shrinks with each closer row, so a
            ' point 3 across and 4 up from (argX, argY) is 5 away and shows as "(Dist: 5)".
            distance = 999999999
            If Not rs Is Nothing Then
                While rs.Read
                    If argFeatures = True Then
                        fcnt = fcnt + 1
                        ReDim Preserve m_CalcFeatures(fcnt - 1)
                        ftr = New clsXGFeature
                        m_CalcFeatures(fcnt - 1) = ftr
                        ftr.Type = 0
                        ftr.ID = rs.Item("ID")
                        ftr.X1 = rs.Item("x1")
                        ftr.Y1 = rs.Item("y1")
                        ftr.FullName = rs.Item("fulladd")
                        If Not IsDBNull(rs.Item("layername")) Then
                            ftr.LayerName = rs.Item("layername")
                        End If
                        If Not IsDBNull(rs.Item("muid_g")) Then
                            ftr.MUIDG = rs.Item("muid_g")
                        End If
                        ftr.Type = 0
                    End If

                    tmpX1 = ((argX - rs.Item("X1")) ^ 2 + (argY - rs.Item("Y1")) ^ 2) ^ 0.5
                    If tmpX1 < distance Then
                        distance = tmpX1
                        If Not IsDBNull(rs.Item("fulladd")) Then
                            tmpstr1 = rs.Item("fulladd")
                        Else
                            tmpstr1 = ""
                        End If
                        If Not IsDBNull(rs.Item("placename")) Then
                            tmpstr2 = rs.Item("placename")
                        Else
                            tmpstr2 = ""
                        End If
                        ' The same id fills both m_IDPlace and m_IDAddress, since one
                        ' qryaddsessions row carries both the address and the place name.
                        m_IDPlace = rs.Item("id")
                        m_IDAddress = rs.Item("id")
                        ' An address beginning "UNK" is treated as missing, so the place name is
                        ' shown in its place.
                        If tmpstr1.ToUpper.StartsWith("UNK") Then
                            tmpstr1 = ""
                        End If

                        If tmpstr1 = "" Then
                            m_CalcPlace = "Place: " & tmpstr2 & " (Dist: " & Format(tmpX1, "0") & ")"
                        Else
                            m_CalcPlace = "Place: " & tmpstr1 & " (Dist: " & Format(tmpX1, "0") & ")"
                        End If
                    End If
                End While
            End If

            FeatureSearch = "SELECT PNTS.FID, roadslayer.id, ROADSLAYER.FULLNAME, PNTS.x1, PNTS.y1, PNTS.x2, PNTS.y2, PNTS.LEN, PNTS.STA, roadslayer.county, roadslayer.state, "
            FeatureSearch = FeatureSearch & " ROADSLAYER.LFROM, ROADSLAYER.LTO, ROADSLAYER.RFROM, ROADSLAYER.RTO, ROADSLAYER.BEGMP, ROADSLAYER.ENDMP, ROADSLAYER.REVERSED, roadslayer.length "
            FeatureSearch = FeatureSearch & " FROM PNTS INNER JOIN ROADSLAYER ON PNTS.FID = ROADSLAYER.FID "
            ' A segment qualifies when either endpoint lies inside the box; a segment crossing the
            ' box with both ends outside is not returned.
            FeatureSearch = FeatureSearch & "WHERE(((PNTS.x1) > [X1] And (PNTS.x1) < [X2]) And ((PNTS.y1) > [Y1] And (PNTS.y1) < [Y2])) " & _
                        "Or (((PNTS.x2) > [X1] And (PNTS.x2) < [X2]) And ((PNTS.y2) > [Y1] And (PNTS.y2) < [Y2])) "
            FeatureSearch = FeatureSearch.Replace("[X1]", t_X1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[X2]", t_X2.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y1]", t_Y1.ToString(Globalization.CultureInfo.InvariantCulture))
            FeatureSearch = FeatureSearch.Replace("[Y2]", t_Y2.ToString(Globalization.CultureInfo.InvariantCulture))
            rs = g_CN.modGetOdbcDataReader(m_DBPath, FeatureSearch, "pnts", m_Pwd)
            Debug.WriteLine(FeatureSearch)

            ' distance and RdFid are reset so the road choice does not depend on the place
            ' distance found above.
            distance = 99999999
            RdFid = -1

            If Not rs Is Nothing Then
                While rs.Read
                    If argFeatures = True Then
                        fcnt = fcnt + 1
                        ReDim Preserve m_CalcFeatures(fcnt - 1)
                        ftr = New clsXGFeature
                        m_CalcFeatures(fcnt - 1) = ftr
                        ftr.Type = 2
                        ftr.ID = rs.Item("FID")
                        ftr.X1 = rs.Item("x1")
                        ftr.Y1 = rs.Item("y1")
                        ftr.X2 = rs.Item("x2")
                        ftr.Y2 = rs.Item("y2")
                        ftr.FullName = rs.Item("fullname")
                        ftr.Type = 2
                    End If
                    TmpPt = New PointF
                    SegEnd = New PointF
                    Seg = New PointF
                    Seg.X = argX
                    Seg.Y = argY
                    TmpPt.X = (rs.Item("x1"))
                    TmpPt.Y = (rs.Item("y1"))
                    SegEnd.X = (rs.Item("x2"))
                    SegEnd.Y = (rs.Item("y2"))
                    Dim l1 As Boolean = True

                    ' t_X1 and t_Y1 are handed to GetPerp with the segment ends and the query
                    ' point, and are read afterward as the candidate point on the segment line;
                    ' the box queries were built from them earlier, so their SQL text is already
                    ' fixed.
                    If GetPerp(t_X1, t_Y1, TmpPt, SegEnd, Seg) Then
                        ' The candidate must fall inside both the x span and the y span of the
                        ' segment, whichever way it runs; otherwise l1 turns False and the segment
                        ' is skipped.
                        If TmpPt.X > SegEnd.X Then
                            If (t_X1 <= TmpPt.X And t_X1 >= SegEnd.X) Then
                            Else
                                l1 = False
                            End If
                        Else
                            If t_X1 <= SegEnd.X And t_X1 >= TmpPt.X Then
                            Else
                                l1 = False
                            End If
                        End If
                        If l1 = True Then
                            If TmpPt.Y > SegEnd.Y Then
                                If (t_Y1 <= TmpPt.Y And t_Y1 >= SegEnd.Y) Then
                                Else
                                    l1 = False
                                End If
                            Else
                                If t_Y1 <= SegEnd.Y And t_Y1 >= TmpPt.Y Then
                                ElseIf t_Y1 = SegEnd.Y And t_Y1 = TmpPt.Y Then

                                Else
                                    l1 = False
                                End If
                            End If
                        End If
                        If l1 = True Then
                            ' Distance from the query point to the candidate; the smallest so far
                            ' decides which segment supplies street, ranges, stations and mile
                            ' points.
                            xtmp = Math.Pow((Math.Pow((argX - t_X1), 2) + Math.Pow((argY - t_Y1), 2)), 0.5)
                            If xtmp < distance Then
                                Debug.WriteLine(rs.Item("reversed"))
                                ' Use reversed field to determine directions.
                                If rs.Item("reversed") = "N" Then
                                    SegStr = TmpPt
                                    SegFin = SegEnd
                                Else
                                    SegStr = SegEnd
                                    SegFin = TmpPt
                                End If
                                tmpPtD = New PointF
                                tmpPtD.X = t_X1
                                tmpPtD.Y = t_Y1
                                tmpPtX = Seg
                                RdFid = rs.Item("fid")
                                FullStreet = rs.Item("fullname")
                                m_CalcCounty = rs.Item("county")
                                m_CalcState = rs.Item("state")
                                m_CalcStreet = FullStreet

                                RefDist = rs.Item("len")
                                rX = rs.Item("rfrom")
                                lX1 = rs.Item("lfrom")
                                rX2 = rs.Item("rto")
                                lX2 = rs.Item("lto")
                                ' Missing (0) range ends are borrowed from the other side or end:
                                ' lfrom 0, lto 0, rfrom 100 and rto 198 become a left range of 100
                                ' to 100 and a right range of 100 to 198.
                                If lX1 = 0 Then
                                    lX1 = rX
                                End If
                                If rX = 0 Then
                                    rX = lX1
                                End If
                                If lX2 = 0 Then
                                    lX2 = lX1
                                End If
                                If rX2 = 0 Then
                                    rX2 = lX2
                                End If
                                RoadLen = rs.Item("length")
                                reversed = rs.Item("reversed")
                                segsta = rs.Item("sta")
                                If Not IsDBNull(rs.Item("begmp")) Then
                                    BegMP = rs.Item("begmp")
                                Else
                                    BegMP = 0
                                End If
                                If Not IsDBNull(rs.Item("endmp")) Then
                                    EndMP = rs.Item("endmp")
                                Else
                                    EndMP = 0
                                End If

                                m_IDRoad = rs.Item("id")
                                distance = xtmp
                            End If
                        End If
                    Else

                    End If
                End While

                ' Address and mile point are worked out only when a segment was chosen, using the
                ' ranges and stations stored from that nearest segment.
                If Not RdFid = -1 Then
                    ' This is making a refinement to the MP calculation
                    If EndMP > BegMP Then
                        Dim segpos As Double
                        ' Mile point of the foot: segsta - RefDist is the station at the
                        ' segment start, and the distance from SegStr to the foot is added.
                        ' The distance is scaled by the road's mile point span over its length
                        ' and added to begmp, as in GetXYbyMP. With begmp 2, endmp 4, length
                        ' 10560 and a distance of 7920, this gives "3.50 MP - " followed by
                        ' the road name.
                        xtmp = segsta - RefDist + Math.Pow((Math.Pow((SegStr.X - tmpPtD.X), 2) + Math.Pow((SegStr.Y - tmpPtD.Y), 2)), 0.5)
                        outtmpX = xtmp
                        outtmpX = BegMP + outtmpX * (EndMP - BegMP) / RoadLen
                        m_CalcMP = Format(outtmpX, "0.00") & " MP - " & FullStreet
                    End If
                    ' This is to calcute the address of the point.
                    If PickPointLeft(tmpPtX, SegStr, tmpPtD) Then
                        Debug.WriteLine(RdFid & "," & FullStreet & " Left")
                        If reversed = "N" Then
                            ' Forward roads: numbers rise from lfrom by (lto - lfrom) over the
                            ' road length, so lfrom 101, lto 199, length 980 and a distance of 490
                            ' give 101 + 490 × 0.1 = 150.
                            convamt = (lX2 - lX1) / RoadLen
                            outtmpX = segsta - RefDist + Math.Pow((Math.Pow((SegStr.X - tmpPtD.X), 2) + Math.Pow((SegStr.Y - tmpPtD.Y), 2)), 0.5)
                            ' Assigning to an Integer rounds to the nearest whole number, halves
                            ' to even; the parity is then matched to the range start by adding 1,
                            ' so 150 becomes 151 when lfrom is odd.
                            CalcAddress = lX1 + (outtmpX * convamt)
                            If IsOdd(lX1) Then
                                If Not IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            Else
                                If IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            End If
                            m_CalcAddress = CalcAddress.ToString & " " & FullStreet
                        Else
                            ' Reversed roads count from the lto end: RoadLen - segsta is the
                            ' length from the road's end back to this segment's x2, y2 end, and
                            ' the distance from SegStr, which is that end, to the foot is added to
                            ' it.
                            convamt = (lX1 - lX2) / RoadLen
                            outtmpX = RoadLen - segsta + Math.Pow((Math.Pow((SegStr.X - tmpPtD.X), 2) + Math.Pow((SegStr.Y - tmpPtD.Y), 2)), 0.5)
                            CalcAddress = lX2 + (outtmpX * convamt)
                            If IsOdd(lX2) Then
                                If Not IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            Else
                                If IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            End If

                            m_CalcAddress = CalcAddress.ToString & " " & FullStreet
                        End If
                    Else
                        Debug.WriteLine(RdFid & "," & FullStreet & " Right")
                        If reversed = "N" Then
                            ' The right side uses rfrom to rto the same way: rfrom 100, rto 198,
                            ' length 980 and distance 490 give 149, raised to 150 to match the
                            ' even start.
                            convamt = (rX2 - rX) / RoadLen
                            outtmpX = segsta - RefDist + Math.Pow((Math.Pow((SegStr.X - tmpPtD.X), 2) + Math.Pow((SegStr.Y - tmpPtD.Y), 2)), 0.5)
                            CalcAddress = rX + (outtmpX * convamt)
                            If IsOdd(rX) Then
                                If Not IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            Else
                                If IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            End If
                            m_CalcAddress = CalcAddress.ToString & " " & FullStreet
                        Else
                            convamt = (rX - rX2) / RoadLen
                            outtmpX = RoadLen - segsta + Math.Pow((Math.Pow((SegStr.X - tmpPtD.X), 2) + Math.Pow((SegStr.Y - tmpPtD.Y), 2)), 0.5)
                            CalcAddress = rX2 + (outtmpX * convamt)
                            If IsOdd(rX2) Then
                                If Not IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            Else
                                If IsOdd(CalcAddress) Then
                                    CalcAddress = CalcAddress + 1
                                End If
                            End If
                            m_CalcAddress = CalcAddress.ToString & " " & FullStreet
                        End If
                    End If
                    Return True
                Else
                    Debug.WriteLine(RdFid & "," & FullStreet & " ")
                    Return False
                End If
            Else
                ' When the road query yields no reader, False is returned even if a place was
                ' found above.
                Return False
            End If
        Catch ex As Exception

            Return (False)
        End Try
    End Function
#End Region

    ' This Routine will actually perform the Routine to search for the Addess. This
    ' will also be perfoming the various text manipluations to determine what the string should be
#Region "Standardize Address"
    ''' <summary>
    ''' Parses search text into the shared fields the finders read: area filters from the comma
    ''' fields, m_SearchString, the house number and mile point, m_StandardAddress and
    ''' m_StandardType. The returned string is the street text after the number was removed,
    ''' whichever pattern was chosen. Pattern detection relies on the lookup tables from
    ''' InitializeSearch; with them empty every input becomes pattern 0.
    ''' </summary>
    Public Function StandardizeAddress(ByVal argSearchString As String) As String
        Dim I As Integer
        Dim J As Integer
        Dim tmp As String
        Dim tmpPre As String
        Dim tmpStrType As String
        Dim tmpSfx As String
        Dim tmpString1 As String
        Dim tmpString2 As String
        Dim tmpStreetType As String

        Dim arrSearch As String()
        Dim arrstreet As String()
        ' m_County is not cleared here, but it is read only when m_CountySQL is non-empty, and the
        ' two are set together; m_Zip and m_State are cleared.
        m_StateSQL = ""
        m_ZipSQL = ""
        m_CountySQL = ""
        m_State = ""
        m_Zip = ""
        m_State = ""

        Dim tmpCriteria As String = UCase(argSearchString)
        ' Comma fields after the first are county, zip and state, each becoming a LIKE prefix
        ' filter with quotes doubled, so "MAIN ST,C1" adds " county like 'C1%'". With four or more
        ' commas no case matches and the whole string, commas included, stays the search text.
        arrSearch = tmpCriteria.Split(",")
        Select Case arrSearch.Length - 1
            Case 0
            Case 1
                tmpCriteria = arrSearch(0)
                If Not arrSearch(1) = "" Then
                    m_CountySQL = " county like '" & arrSearch(1).Replace("'", "''") & "%'"
                    m_County = arrSearch(1)
                End If

            Case 2
                tmpCriteria = arrSearch(0)
                If Not arrSearch(1) = "" Then
                    m_CountySQL = " county like '" & arrSearch(1).Replace("'", "''") & "%'"
                    m_County = arrSearch(1)
                End If
                If Not arrSearch(2) = "" Then
                    m_ZipSQL = " zipcode like '" & arrSearch(2).Replace("'", "''") & "%'"
                    m_Zip = arrSearch(2)
                End If
            Case 3
                tmpCriteria = arrSearch(0)
                If Not arrSearch(1) = "" Then
                    m_CountySQL = " county like '" & arrSearch(1).Replace("'", "''") & "%'"
                    m_County = arrSearch(1)
                End If
                If Not arrSearch(2) = "" Then
                    m_ZipSQL = " zipcode like '" & arrSearch(2).Replace("'", "''") & "%'"
                    m_Zip = arrSearch(2)
                End If
                If Not arrSearch(3) = "" Then
                    m_StateSQL = " state like '" & arrSearch(3).Replace("'", "''") & "%'"
                    m_State = arrSearch(3)
                End If
        End Select

        ' Colons and apostrophes are removed outright, so the SQL later built from this text needs
        ' no quote escaping.
        tmpCriteria = tmpCriteria.Replace(":", "")
        tmpCriteria = tmpCriteria.Replace("'", "")
        ' A leading '#' turns every '#' into the SQL wildcard %, so "#12 MAIN" becomes "%12 MAIN";
        ' its first word is then not numeric and no house number is taken.
        If tmpCriteria.StartsWith("#") Then
            tmpCriteria = tmpCriteria.Replace("#", "%")
        End If
        m_SearchString = tmpCriteria
        ' Splitting on single spaces keeps empty words: "MAIN  ST" with two spaces gives three
        ' words, one of them empty, and lands in a different case below.
        arrstreet = tmpCriteria.Split(" ")
        m_AddNum = -1
        ' A numeric first word becomes the house number; CInt rounds halves to even, so "12.5
        ' MAIN" gives 12 and "13.5 MAIN" gives 14, while the decimal point also sets m_MP to the
        ' full value. A bare number leaves empty street text, which turns the LIKE patterns into
        ' match-anything filters.
        If IsNumeric(arrstreet(0)) Then
            m_AddNum = CInt(arrstreet(0))
            Dim start As Integer
            start = InStr(arrstreet(0), ".")
            If start > 0 Then
                m_MP = arrstreet(0)
            Else
                m_MP = -1
            End If
            tmpCriteria = ""
            For I = 1 To arrstreet.Length - 1
                tmpCriteria = tmpCriteria & arrstreet(I) & " "
            Next
            tmpCriteria = tmpCriteria.Trim
            arrstreet = tmpCriteria.Split(" ")
        End If
        m_StandardAddress = tmpCriteria
        m_StandardType = 0
        ' The case is the number of words after the number minus one; five or more words fall to
        ' Case Else as plain text.
        Select Case arrstreet.Length - 1
            Case 0
                ' no split diection just copy value.
                tmpStreetType = tmpCriteria
                m_StandardAddress = tmpCriteria
                m_StandardType = 0

            Case 1
                ' we need to test for several combinations here.

                ' First address #	 STR_NAME
                If IsNumeric(arrstreet(0)) Then

                    ' First address #	 STR_TYP
                    ' First address #	 PRE_DIR
                ElseIf IsValidPreDir(arrstreet(0)) Then
                    ' Type 1 Does not have a street Type
                    tmpStreetType = tmpCriteria
                    ' Two words starting with a known prefix: "N MAIN" becomes "N|MAIN", pattern
                    ' 1.
                    m_StandardAddress = arrstreet(0) & "|" & arrstreet(1)
                    m_StandardType = 1


                    ' Str_name
                    ' PRE_DIR	 str_typ
                    ' STR_NAME	 str_typ
                Else
                    ' Test to see if the search number is really a street type.
                    If IsValidStrType(arrstreet(1)) Then
                        ' Type 4 will contain a street type but no pre_dir so the first word is the actual street name
                        tmpStreetType = tmpCriteria
                        ' A second word that is a standard type gives pattern 4, "MAIN|ST";
                        ' otherwise the alias lookup below can map the word to its standard value
                        ' and give the same pattern.
                        m_StandardAddress = arrstreet(0) & "|" & arrstreet(1)
                        m_StandardType = 4
                    Else
                        Dim tmpval As String = TestforStrType(arrstreet(1))
                        If Not tmpval = "" Then
                            arrstreet(1) = tmpval
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & "|" & arrstreet(1)
                            m_StandardType = 4
                        Else
                            ' Two words with neither prefix nor type stay plain text, pattern 0.
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = tmpCriteria
                            m_StandardType = 0
                        End If
                    End If
                End If

            Case 2
                ' These are the three combinations for the 2 word address / placeNames
                ' #	 PRE_DIR	 STR_NAME
                ' #	 STR_NAME	 STR_TYP
                ' PRE_DIR	 STR_NAME	 STR_TYP
                ' STR_NAME	 STR_TYP	 SUF_DIR
                If IsNumeric(arrstreet(0)) Then
                    ' The first word is numeric. We are searching on the choices.
                    ' First address #	 PRE_DIR	 STR_NAME
                    ' First address #	 STR_NAME	 STR_TYP
                ElseIf IsValidPreDir(arrstreet(0)) Then
                    ' Three words starting with a prefix: a type in third place gives pattern 2,
                    ' "N|MAIN|ST"; otherwise the last two words form the name for pattern 1,
                    ' "N|OAK HILL".
                    If IsValidStrType(arrstreet(2)) Then
                        tmpStreetType = tmpCriteria
                        m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & "|" & arrstreet(2)
                        m_StandardType = 2
                    Else
                        Dim tmpval As String = TestforStrType(arrstreet(2))
                        If Not tmpval = "" Then
                            arrstreet(2) = tmpval
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & "|" & arrstreet(2)
                            m_StandardType = 2
                        Else
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & " " & arrstreet(2)
                            m_StandardType = 1
                        End If
                    End If
                    ' for searchs of the second word w/o the first being a prefix but
                    ' The first word is not numeric
                Else
                    ' Three words without a prefix: a type in third place gives pattern 4 with a
                    ' two-word name, "OAK HILL|RD"; otherwise the text stays plain.
                    If IsValidStrType(arrstreet(2)) Then
                        ' Type 4 will contain a street type but no pre_dir so the first word is the actual street name
                        tmpStreetType = tmpCriteria
                        m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & "|" & arrstreet(2)
                        m_StandardType = 4
                    Else
                        Dim tmpval As String = TestforStrType(arrstreet(2))
                        If Not tmpval = "" Then
                            arrstreet(2) = tmpval
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & "|" & arrstreet(2)
                            m_StandardType = 4
                        Else
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & " " & arrstreet(2)
                            m_StandardType = 0
                        End If
                    End If
                End If
                'Types for Search crteria of 3 words
                '#	 PRE_DIR	 STR_NAME	 STR_TYP
                '#	 STR_NAME	 STR_TYP	 SUF_DIR
            Case 3
                ' This is for a string consisting of no prefixed, but has a 3 that code for a direction
                If IsNumeric(arrstreet(0)) Then
                    ' The first word is numeric. We are searching on the choices.
                    ' First address #	 PRE_DIR	 STR_NAME
                    ' First address #	 STR_NAME	 STR_TYP
                ElseIf IsValidPreDir(arrstreet(0)) Then
                    ' 1 word = street name
                    ' 2 word = street type
                    ' 3 word = Street Direction
                    If IsValidStrType(arrstreet(3)) Then
                        ' Four words starting with a prefix: the middle two form the name, "N|OAK
                        ' HILL|RD" for pattern 2, or the last three the name for pattern 1.
                        tmpStreetType = tmpCriteria
                        m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & " " & arrstreet(2) & "|" & arrstreet(3)
                        m_StandardType = 2
                    Else
                        Dim tmpval As String = TestforStrType(arrstreet(3))
                        If Not tmpval = "" Then
                            arrstreet(3) = tmpval
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & " " & arrstreet(2) & "|" & arrstreet(3)
                            m_StandardType = 2
                        Else
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & "|" & arrstreet(1) & " " & arrstreet(2) & " " & arrstreet(3)
                            m_StandardType = 1
                        End If

                    End If
                Else
                    ' 1 word dir
                    ' 2 words street name
                    ' 3 word = Street Type
                    If IsValidStrType(arrstreet(3)) Then
                        ' Type 4 will contain a street type but no pre_dir so the first word is the actual street name
                        tmpStreetType = tmpCriteria
                        ' Four words without a prefix: the first three form the name for pattern
                        ' 4, or all four stay plain text for pattern 0.
                        m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & " " & arrstreet(2) & "|" & arrstreet(3)
                        m_StandardType = 4
                    Else
                        Dim tmpval As String = TestforStrType(arrstreet(3))
                        If Not tmpval = "" Then
                            arrstreet(3) = tmpval
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & " " & arrstreet(2) & "|" & arrstreet(3)
                            m_StandardType = 4
                        Else
                            tmpStreetType = tmpCriteria
                            m_StandardAddress = arrstreet(0) & " " & arrstreet(1) & " " & arrstreet(2) & " " & arrstreet(3)
                            m_StandardType = 0
                        End If
                    End If
                End If
            Case Else
                tmpStreetType = tmpCriteria
                m_StandardAddress = tmpCriteria
                m_StandardType = 0

        End Select
        ' tmpCriteria is returned in every case; callers read the chosen pattern from
        ' StandardAddress and StandardType.
        tmpStreetType = tmpCriteria
        Return tmpStreetType
    End Function
    ''' <summary>
    ''' Checks the upper-cased word against the distinct standard suffixes only, leaving aliases to
    ''' TestforStrType; an exception gives False.
    ''' </summary>
    Private Function IsValidStrType(ByVal argString As String) As Boolean
        Try
            argString = argString.ToUpper
            Dim tmptype As clsStandardType
            For I As Integer = 0 To m_StrTypCntU - 1
                tmptype = m_StreetTypesU(I)
                If tmptype.TypeValue.ToUpper = argString Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region


#Region "Module to Refresh the Type Arrays for use"
    ''' <summary>
    ''' Each Add helper grows its array by one slot, stores a new clsStandardType there and returns
    ''' it so the caller can fill alias, name and value; the count doubles as the filled length.
    ''' </summary>
    Private Function AddSuffixType() As clsStandardType
        m_SuffixCnt = m_SuffixCnt + 1
        ReDim Preserve m_SuffixTypes(m_SuffixCnt - 1)
        Dim X As New clsStandardType
        m_SuffixTypes(m_SuffixCnt - 1) = X
        Return m_SuffixTypes(m_SuffixCnt - 1)
    End Function
    ''' <summary>
    ''' Feeds m_PrefixTypes, which IsValidPreDir scans by standard value.
    ''' </summary>
    Private Function AddPrefixType() As clsStandardType
        m_PrefixCnt = m_PrefixCnt + 1
        ReDim Preserve m_PrefixTypes(m_PrefixCnt - 1)
        Dim X As New clsStandardType
        m_PrefixTypes(m_PrefixCnt - 1) = X
        Return m_PrefixTypes(m_PrefixCnt - 1)
    End Function
    ''' <summary>
    ''' Feeds m_StreetTypes, which TestforStrType scans by alias.
    ''' </summary>
    Private Function AddStreetType() As clsStandardType
        m_StrTypCnt = m_StrTypCnt + 1
        ReDim Preserve m_StreetTypes(m_StrTypCnt - 1)
        Dim X As New clsStandardType
        m_StreetTypes(m_StrTypCnt - 1) = X
        Return m_StreetTypes(m_StrTypCnt - 1)
    End Function
    ''' <summary>
    ''' Feeds m_StreetTypesU, which IsValidStrType scans by standard value.
    ''' </summary>
    Private Function AddStreetTypeU() As clsStandardType
        m_StrTypCntU = m_StrTypCntU + 1
        ReDim Preserve m_StreetTypesU(m_StrTypCntU - 1)
        Dim X As New clsStandardType
        m_StreetTypesU(m_StrTypCntU - 1) = X
        Return m_StreetTypesU(m_StrTypCntU - 1)
    End Function
#End Region

#Region "Initialize Class Default Constructor"
    ''' <summary>
    ''' Sets the default root folder and copies it to the global g_Rootpath; GetRootPath2 hands this
    ''' value back, so relative database paths resolve under it unless RootPath is changed first.
    ''' </summary>
    Public Sub New()
        m_RootPath = "c:\GSEPublish\"
        g_Rootpath = m_RootPath
    End Sub
#End Region

    ''' <summary>
    ''' Appends the address and place features around a rectangle to m_Results without clearing it,
    ''' so earlier results stay ahead of the new ones. Databases above version 10.0 match features
    ''' whose extent overlaps a box centred on the rectangle and capped by per-database limits,
    ''' optionally filtered by place name; older ones match points strictly inside the given
    ''' rectangle. Returns 1 when done and -1 on an exception.
    ''' </summary>
    Public Function FindBox(ByVal argXmin As Double, ByVal argYmin As Double, ByVal argXmax As Double, ByVal argYmax As Double, Optional ByVal argSearch As String = "") As Integer
        Try
            Dim tmpstring As String
            Dim cx, cy, di, dh As Double
            Dim rsSearch As DataTableReader
            Dim res As clsXGGeoCodeResults
            Dim tmpminx As Double = argXmin
            Dim tmpmaxx As Double = argXmax
            Dim tmpminy As Double = argYmin
            Dim tmpmaxy As Double = argYmax
            Dim MaxWidth As Double
            Dim MaxHeight As Double
            Dim tmpSql As String
            Dim tmpTable As String
            Dim filename As String
            Dim pathname As String
            Dim tmpCnt As Integer

            ' di and dh are the full width and height and cx, cy the centre, so 0 to 1000 by 0 to
            ' 600 gives di 1000, dh 600 and centre (500, 300).
            di = argXmax - argXmin
            dh = argYmax - argYmin
            cx = (argXmax + argXmin) / 2
            cy = (argYmax + argYmin) / 2
            GetFileName(m_DBPath, filename, pathname)
            ' Size limits come from avasettings.ava in the database's folder, queried with an
            ' empty password; the row whose name equals the database file name, ignoring case,
            ' supplies maxwidth and maxheight, and a later matching row overrides an earlier one.
            Dim rs As DataTableReader = g_CN.modGetOdbcDataReader(pathname & "avasettings.ava", "Select * from tblGSSearch", "QSearch", "")
            If Not rs Is Nothing Then
                While rs.Read
                    If rs.Item("name").ToString.ToUpper = filename.ToUpper Then
                        MaxWidth = rs.Item("maxwidth")
                        MaxHeight = rs.Item("maxheight")
                    End If
                End While
            End If
            rs = Nothing
            ' A limit of -1 turns the cap off. With no matching row both limits stay 0, so any
            ' positive width or height is capped to 0; with maxwidth 400 and di 1000, di becomes
            ' 400 and the half-width below 200.
            If Not MaxWidth = -1 Then
                If MaxWidth < di Then
                    di = MaxWidth
                End If
            End If
            If Not MaxHeight = -1 Then
                If MaxHeight < dh Then
                    dh = MaxHeight
                End If
            End If
            di = di / 2
            dh = dh / 2
            tmpSql = ""
            tmpTable = ""
            If Val(m_dbVersion) > 10.0 Then
                If argSearch = "" Then
                    ' Overlap test: the centre must lie within the feature's minx to maxx and miny
                    ' to maxy widened by W and H, meaning the feature's extent overlaps cx ± W by
                    ' cy ± H; addresslayer_id is exposed as id.
                    tmpSql = "SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                    tmpSql = tmpSql & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                    tmpSql = tmpSql.Replace("[X]", cx.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[Y]", cy.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[H]", dh.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[W]", di.ToString(Globalization.CultureInfo.InvariantCulture))

                Else
                    ' With search text the overlap test runs on a subquery already limited to
                    ' place names containing it, with quotes in the text doubled.
                    tmpTable = "(SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                    tmpTable = tmpTable & " where placename like '%" & argSearch.Replace("'", "''") & "%')"
                    tmpSql = "select * from " & tmpTable
                    tmpSql = tmpSql & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                    tmpSql = tmpSql.Replace("[X]", cx.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[Y]", cy.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[H]", dh.ToString(Globalization.CultureInfo.InvariantCulture))
                    tmpSql = tmpSql.Replace("[W]", di.ToString(Globalization.CultureInfo.InvariantCulture))
                End If


            Else
                ' Older databases test only the stored point against the original rectangle, with
                ' no size cap, and select a fixed column list without info or geometry columns, so
                ' the column checks below find neither.
                tmpSql = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName, "
                tmpSql = tmpSql & " qryaddsessions.city, qryaddsessions.county, qryaddsessions.state, qryaddsessions.zipcode, qryaddsessions.unit "
                tmpSql = tmpSql & " FROM qryaddsessions "
                tmpSql = tmpSql & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
                tmpSql = tmpSql.Replace("[X1]", tmpminx.ToString(Globalization.CultureInfo.InvariantCulture))
                tmpSql = tmpSql.Replace("[X2]", tmpmaxx.ToString(Globalization.CultureInfo.InvariantCulture))
                tmpSql = tmpSql.Replace("[Y1]", tmpminy.ToString(Globalization.CultureInfo.InvariantCulture))
                tmpSql = tmpSql.Replace("[Y2]", tmpmaxy.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
            rsSearch = g_CN.modGetOdbcDataReader(m_DBPath, tmpSql, "GS", m_Pwd)
            tmpCnt = 0

            If Not rsSearch Is Nothing Then
                Dim infoflds As Boolean = False
                Dim arcFields As Boolean = False
                Dim J As Integer = 0
                Dim I As Integer = 0
                Dim Xs(4) As String
                Dim xs1(4) As String
                For J = 0 To rsSearch.FieldCount - 1
                    If rsSearch.GetName(J).ToUpper = "INFO1" Then
                        infoflds = True
                    End If
                    If rsSearch.GetName(J).ToUpper = "M_ARCTYPE" Then
                        arcFields = True
                    End If
                Next
                While rsSearch.Read
                    res = New clsXGGeoCodeResults
                    If Not IsDBNull(rsSearch.Item("fulladd")) Then
                        ' An address starting "UNK", or an empty one, is shown by its place name
                        ' and typed PLACE; a null address falls back to the place name or "UNK".
                        If rsSearch.Item("fulladd").ToString.ToUpper.StartsWith("UNK") = True Or rsSearch.Item("fulladd") = "" Then
                            res.FullStreet = (rsSearch.Item("placename"))
                            res.FeatureType = "PLACE"
                        Else
                            res.FullStreet = (rsSearch.Item("fulladd"))
                            res.FeatureType = "ADDRESS"
                        End If
                    Else
                        If Not IsDBNull(rsSearch.Item("placename")) Then
                            res.FullStreet = (rsSearch.Item("placename"))
                        Else
                            res.FullStreet = ("UNK")
                        End If
                        res.FeatureType = "PLACE"
                    End If
                    ' Null area columns leave the result's defaults in place rather than writing
                    ' empty strings.
                    If Not IsDBNull(rsSearch.Item("city")) Then
                        res.City = rsSearch.Item("city")
                    End If
                    If Not IsDBNull(rsSearch.Item("county")) Then
                        res.County = rsSearch.Item("county")
                    End If
                    If Not IsDBNull(rsSearch.Item("state")) Then
                        res.State = rsSearch.Item("state")
                    End If
                    If Not IsDBNull(rsSearch.Item("zipcode")) Then
                        res.ZipCode = rsSearch.Item("zipcode")
                    End If
                    If Not IsDBNull(rsSearch.Item("unit")) Then
                        res.Unit = (rsSearch.Item("unit"))
                    End If
                    If infoflds = True Then
                        Dim tmparr() As String

                        ReDim tmparr(4)
                        res.Info = tmparr
                        ReDim tmparr(4)
                        res.FInfo = tmparr
                        I = 0
                        Do
                            If Not IsDBNull(rsSearch.Item("INFO" & Format(I + 1, ""))) Then
                                res.Info(I) = rsSearch.Item("info" & Format(I + 1, ""))
                            Else
                                res.Info(I) = ""
                            End If
                            If Not IsDBNull(rsSearch.Item("FINFO" & Format(I + 1, ""))) Then
                                res.FInfo(I) = rsSearch.Item("finfo" & Format(I + 1, ""))
                            Else
                                res.FInfo(I) = ""
                            End If
                            I = I + 1
                        Loop Until I > 4
                    End If
                    If arcFields = True Then
                        Dim varr As clsToByteArray = New clsToByteArray

                        If Not IsDBNull(rsSearch.Item("m_arctype")) Then
                            If Not IsDBNull(rsSearch.Item("m_arc")) Then
                                If rsSearch("m_arctype").ToString.ToLower = "polygon" Then
                                    res.gsPolygon = (varr.PointstoXML(varr.ByteArraytoPoints(rsSearch("m_arc")), "polygon"))
                                Else
                                    res.gsPolyline = (varr.PointstoXML(varr.ByteArraytoPoints(rsSearch("m_arc")), "polyline"))
                                End If
                            End If
                        End If
                    End If
                    If Val(m_dbVersion) > 10.0 Then
                        If Not IsDBNull(rsSearch.Item("muid_g")) Then
                            res.MUIDG = rsSearch.Item("muid_g")
                        Else
                            res.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(rsSearch.Item("layername")) Then
                        res.LayerName = rsSearch.Item("layername")
                    Else
                        res.LayerName = ""
                    End If
                    If Not IsDBNull(rsSearch.Item("x1")) Then
                        res.X1 = rsSearch.Item("x1")
                    End If
                    If Not IsDBNull(rsSearch.Item("y1")) Then
                        res.Y1 = rsSearch.Item("y1")
                    End If
                    AddtoResults(res)
                    tmpCnt = tmpCnt + 1
                    ' tmpCnt stops the loop after 5001 rows, a higher limit than the text finders
                    ' use.
                    If tmpCnt > 5000 Then
                        Exit While
                    End If
                End While
            End If

            Return 1
        Catch ex As Exception
            Return -1
        End Try

    End Function

End Class
