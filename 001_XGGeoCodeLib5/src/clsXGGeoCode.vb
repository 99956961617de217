Imports ADODB
''' <summary>
''' COM-visible geocoding engine over an Access database reached through a read-only connection.
''' InitializeAddressSearch must run first: it opens m_CN and loads the prefix, suffix-direction and
''' street-type lookups that StandardizeAddress uses to turn a search string into a pipe-delimited
''' form. FindAddress, FindIntersection, FindXY, FindBox and SearchPlaceName fill one shared result
''' array, read back through ResultsCnt and GetResultsbyIndex. CalculateAddress works the other way,
''' from a coordinate to the nearest road address, milepoint and place, and reports them through the
''' Calc properties and GetCalcAddressIds.
''' </summary>
<ComClass(clsXGGeoCode.ClassId, clsXGGeoCode.InterfaceId, clsXGGeoCode.EventsId)> _
Public Class clsXGGeoCode

#Region "Contants ================ "
    '
    ' The clsId should be assigned to each new class you make.
    ' The interfaceId should change only when the public interface
    ' of the class has been changed.  The eventsId should change
    ' if you change the event interface.  To generate new GUIDs
    ' in VB you can use Tools->Create GUID.
    '
    Public Const ClassId As String = "99911387-6918-4122-98F3-AE47657FACFF"
    Public Const InterfaceId As String = "99768448-4512-467A-AF1A-CD991A78612D"
    Public Const EventsId As String = "01E33652-BA0A-428E-9FD3-1A1008A4FBAD"
    Const MODULE_NAME As String = "clsXGGeoCode."
#End Region 'Contants ================ 
    'Database Connections
    Private m_CN As dotNetDataConnection5.clsGsConn5   'CONNECTION TO GEO INTERNAL USE ONLY
    Private m_CNDef As dotNetDataConnection5.clsGsConn5 'CONNECTION TO GEO DEFAULT DATA
    Private m_DBPath As String          'DATABASE PATH , LOCATION, OR HOST NAME
    Private m_Initialized As Boolean    'INITIALIZED FLAG
    ''' <summary>
    ''' Holds the string after the comma fields are cut off, colons and single quotes are removed
    ''' and a leading # is turned into the LIKE wildcard %. The address number is still at its
    ''' front, so FindPlaceName and FindAddressLayer receive it with the number included.
    ''' </summary>
    Private m_SearchString As String    'SEARCH STRING PROVIDED FOR SEARCHES
    Private m_SplitString() As String   'PARSED SEARCH STRING
    ''' <summary>
    ''' -1 means the search string did not start with a number. StandardizeAddress and FindAddress
    ''' both set it to -1 before parsing, so a value from an earlier search never carries over.
    ''' </summary>
    Private m_AddNum As Integer         'STANDARDIZED ADDRESS NUMBER
    Private m_PreDir As String          'STANDARDIZED PREDIR
    Private m_Street As String          'STANDARDIZED STREET NAME
    Private m_Type As String            'STANDARDIZED STREET TYPE
    Private m_PostDir As String         'STANDARDIZED POSTDIR
    Private m_dbVersion As String       'DATABASE VERSION NUMBER
    ''' <summary>
    ''' Set only when the leading number contains a period, otherwise -1. For "12.3 I5" this becomes
    ''' 12.3 while m_AddNum becomes 12, so the same string drives both a milepoint search and an
    ''' address-range search.
    ''' </summary>
    Private m_MP As Single              'MILEPOINT 
    ''' <summary>
    ''' Guards the single retry in FindAddress: the first call sets it before calling itself with a
    ''' shortened string, and the nested call sees it at its end, clears it and returns without
    ''' retrying again.
    ''' </summary>
    Private m_ForceExit As Boolean      'PREVENT INFINITE CALL LOOP
    Private WithEvents m_frmSelect As frmSelect 'frmSelect FORM USED FOR CASCADING PLACE NAME SELECTION
    ''' <summary>
    ''' Raw comma fields, kept apart from the SQL fragments so that the FindAddress retry can
    ''' rebuild a search string with the same county, zip and state.
    ''' </summary>
    Private m_County As String          'COUNTY FOR USE IN FRMSELECT
    Private m_Zip As String             'ZIP CODE FOR USER IN FRMSELECT
    Private m_State As String           'STATE FOR USE IN FRMSELECT
    ''' <summary>
    ''' WHERE fragments with a leading space, doubled quotes and a trailing % for a prefix match,
    ''' e.g. " county like 'KING%'". Each search appends every non-empty one with AND; an empty
    ''' string means no filter on that column.
    ''' </summary>
    Private m_CountySQL As String       'SQL for use with COUNTY
    Private m_ZipSQL As String          'SQL for use with ZIP
    Private m_StateSQL As String        'SQL for use with STATE
    ''' <summary>
    ''' Filled by CalculateAddress and read through GetCalcAddressIds; each is -1 when the last
    ''' calculation found nothing of that kind. m_IDPlace and m_IDAddress receive the same id from
    ''' the nearest address point.
    ''' </summary>
    Private m_IDAddress As Integer      'ADDRESS ID OF THE CALCULATED ADDRESS
    Private m_IDRoad As Integer         'ROAD ID
    Private m_IDPlace As Integer        'PLACE ID
    Private m_IDIntersection As Integer 'INTERSECTION ID
    Private m_CalcAddress As String     'CALCULATED ADDRESS
    Private m_CalcMP As String          'CALCULATED MILEPOINT
    Private m_CalcPlace As String       'CALCULATED PLACE NAME
    Private m_CalcStreet As String      'CALCULATED STREET NAME
    Private m_CalcCounty As String      'CALCULATED COUNTY NAME
    Private m_CalcState As String       'CALCULATED STATE NAME
    ''' <summary>
    ''' Filled only when CalculateAddress gets argFeatures True, in this order: intersections,
    ''' address points, road segments, then one perpendicular-point entry for the segment that was
    ''' picked. It is Nothing otherwise.
    ''' </summary>
    Private m_CalcFeatures() As clsXGFeature    'FEATURES RETURNED BY CALCULATEADDRESS
    ''' <summary>
    ''' Loaded from xgprefix; IsValidPredir compares tokens against each entry's TypeValue, not its
    ''' alias.
    ''' </summary>
    Private m_PrefixTypes() As clsStandardType  'STANDARD PREFIXES
    ''' <summary>
    ''' Loaded from xgsuffixdir at initialization; no search shown here reads it.
    ''' </summary>
    Private m_SuffixTypes() As clsStandardType  'STANDARD SUFFIX DIRECTIONS
    ''' <summary>
    ''' One entry per xgsuffix row, carrying alias, name and standard value; TestforStrType searches
    ''' it by alias so a spelled-out street type can be replaced by its standard value.
    ''' </summary>
    Private m_StreetTypes() As clsStandardType  'STANDARD STREET TYPES
    ''' <summary>
    ''' One entry per distinct suffix value (the query groups by suffix), with alias, name and value
    ''' all set to that value; IsValidStrType searches it to decide whether a token already is a
    ''' standard type.
    ''' </summary>
    Private m_StreetTypesU() As clsStandardType  'STANDARD STREET TYPES
    Private m_PrefixCnt As Integer          'NUMBER OF STANDARD PREFIXES
    Private m_SuffixCnt As Integer          'NUMBER OF STANDARD SUFFIX DIRECTIONS
    Private m_StrTypCnt As Integer          'NUMBER OF STANDARD STREET TYPES
    Private m_StrTypCntU As Integer          'NUMBER OF STANDARD STREET TYPES
    Private m_SearchType As Integer         'SEARCH TYPE FOR STANDARDIZATION
    ''' <summary>
    ''' Slots 0 to m_ResultsCnt - 1 hold results. After ClearResults the array has one empty slot
    ''' and the count is 0, so the count, not the array length, tells how many results exist.
    ''' </summary>
    Private m_Results() As clsXGGeoCodeResults  'ARRAY OF GEOCODE RESULTS
    Private m_ResultsCnt As Integer         'NUMBER OF ITEMS IN ARRAY
    Private m_clsXGRouting As clsXGRouting
    ''' <summary>
    ''' Tokens joined with | between the parts a search splits on, e.g. N|MAIN|ST or OLD MILL|RD;
    ''' spaces inside a part stay. For type 0 it is the whole street text with no pipe.
    ''' </summary>
    Private m_StandardAddress As String
    ''' <summary>
    ''' 0 unsplit text, 1 pre-direction|name, 2 pre-direction|name|type, 4 name|type. FindAddress
    ''' chooses its road query from this value, and each FindAddressTypeN expects the matching
    ''' number of pipe parts.
    ''' </summary>
    Private m_StandardType As Integer

    ''' <summary>
    ''' Every method's error handling goes through the shared gvarErr object, so it is created here
    ''' before any other member can run; each new instance replaces the object held in gvarErr.
    ''' </summary>
    Public Sub New()
        gvarErr = New clsdnErr()
    End Sub

    ''' <summary>
    ''' Grows the array by one and returns the new empty entry for the caller to fill; the count is
    ''' always one more than the last filled index. The three Add functions below follow the same
    ''' pattern for their own arrays.
    ''' </summary>
    Private Function AddSuffixType() As clsStandardType
        m_SuffixCnt += 1
        ReDim Preserve m_SuffixTypes(m_SuffixCnt - 1)
        Dim typToAdd As New clsStandardType
        m_SuffixTypes(m_SuffixCnt - 1) = typToAdd
        Return m_SuffixTypes(m_SuffixCnt - 1)
    End Function
    Private Function AddPrefixType() As clsStandardType
        m_PrefixCnt += 1
        ReDim Preserve m_PrefixTypes(m_PrefixCnt - 1)
        Dim typToAdd As New clsStandardType
        m_PrefixTypes(m_PrefixCnt - 1) = typToAdd
        Return m_PrefixTypes(m_PrefixCnt - 1)
    End Function
    ''' <summary>
    ''' Used while reading every xgsuffix row, so after initialization m_StrTypCnt equals the number
    ''' of rows read.
    ''' </summary>
    Private Function AddStreetType() As clsStandardType
        m_StrTypCnt += 1
        ReDim Preserve m_StreetTypes(m_StrTypCnt - 1)
        Dim typToAdd As New clsStandardType
        m_StreetTypes(m_StrTypCnt - 1) = typToAdd
        Return m_StreetTypes(m_StrTypCnt - 1)
    End Function
    ''' <summary>
    ''' Used for the grouped suffix query, so each standard value appears once in m_StreetTypesU.
    ''' </summary>
    Private Function AddStreetTypeU() As clsStandardType
        m_StrTypCntU += 1
        ReDim Preserve m_StreetTypesU(m_StrTypCntU - 1)
        Dim typToAdd As New clsStandardType
        m_StreetTypesU(m_StrTypCntU - 1) = typToAdd
        Return m_StreetTypesU(m_StrTypCntU - 1)
    End Function

    ''' <summary>
    ''' CalcAddress, CalcMP, CalcPlace and CalcStreet are reset to empty strings at the start of
    ''' CalculateAddress and hold that call's outcome; an empty string means no match of that kind.
    ''' </summary>
    Public ReadOnly Property CalcAddress() As String
        Get
            CalcAddress = m_CalcAddress
        End Get
    End Property
    ''' <summary>
    ''' Changes only when CalculateAddress picks a road segment, so after a call that found no road
    ''' it still shows the county from an earlier call.
    ''' </summary>
    Public ReadOnly Property CalcCounty() As String
        Get
            CalcCounty = m_CalcCounty
        End Get
    End Property
    ''' <summary>
    ''' Like CalcCounty, this is written only when a road segment is picked.
    ''' </summary>
    Public ReadOnly Property CalcState() As String
        Get
            CalcState = m_CalcState
        End Get
    End Property
    Public ReadOnly Property CalcStreet() As String
        Get
            CalcStreet = m_CalcStreet
        End Get
    End Property
    ''' <summary>
    ''' Returns the array held by the class itself, not a copy; it is Nothing unless the last
    ''' CalculateAddress ran with argFeatures True.
    ''' </summary>
    Public ReadOnly Property CalcXGFeature() As clsXGFeature()
        Get
            CalcXGFeature = m_CalcFeatures
        End Get
    End Property
    ''' <summary>
    ''' Created on first access and then reused, so every caller of this instance shares one routing
    ''' object.
    ''' </summary>
    Public ReadOnly Property XGRouting() As clsXGRouting
        Get
            If m_clsXGRouting Is Nothing Then
                m_clsXGRouting = New clsXGRouting()
            End If
            Return m_clsXGRouting
        End Get
    End Property
    Public ReadOnly Property CalcPlace() As String
        Get
            CalcPlace = m_CalcPlace
        End Get
    End Property
    Public ReadOnly Property CalcMP() As String
        Get
            CalcMP = m_CalcMP
        End Get
    End Property
    ''' <summary>
    ''' Number of valid entries for GetResultsbyIndex, whose indexes run from 0 to this count minus
    ''' 1.
    ''' </summary>
    Public ReadOnly Property ResultsCnt() As Integer
        Get
            ResultsCnt = m_ResultsCnt
        End Get
    End Property
    ''' <summary>
    ''' Milepoint parsed from a leading decimal number by the last standardization, or -1.
    ''' </summary>
    Public ReadOnly Property MP() As Single
        Get
            MP = m_MP
        End Get
    End Property
    ''' <summary>
    ''' Leading address number parsed by the last standardization, or -1 when the string did not
    ''' start with a number.
    ''' </summary>
    Public ReadOnly Property AddNum() As Integer
        Get
            AddNum = m_AddNum
        End Get
    End Property
    ''' <summary>
    ''' Text from the settings table, or UNKNOWN when the connection failed. Its Val above 10
    ''' switches the spatial queries to the schema with extent and muid_g columns; UNKNOWN gives Val
    ''' 0 and the older queries.
    ''' </summary>
    Public ReadOnly Property DBVersion() As String
        Get
            DBVersion = m_dbVersion
        End Get
    End Property
    ''' <summary>
    ''' Pipe-delimited form built by StandardizeAddress, e.g. N|MAIN|ST for "123 N MAIN ST".
    ''' </summary>
    Public ReadOnly Property StandardAddress() As String
        Get
            Return m_StandardAddress
        End Get
    End Property
    Public ReadOnly Property StandardType() As Integer
        Get
            Return m_StandardType
        End Get
    End Property
    ''' <summary>
    ''' Setting this does not reconnect; InitializeAddressSearch overwrites it with its own
    ''' argument.
    ''' </summary>
    Public Property DBPath() As String
        Get
            DBPath = m_DBPath
        End Get
        Set(ByVal argVal As String)
            m_DBPath = argVal
        End Set
    End Property
    ''' <summary>
    ''' Hands back the road, address and intersection ids from the last CalculateAddress; each is -1
    ''' if that search found nothing.
    ''' </summary>
    Public Sub GetCalcAddressIds(ByRef retRoadID As Integer, _
                                 ByRef retAddressID As Integer, ByRef retInterId As Integer)
        retRoadID = m_IDRoad
        retAddressID = m_IDAddress
        retInterId = m_IDIntersection
    End Sub
    ''' <summary>
    ''' Opens the database and loads the standardization lookups; returns True when the connection
    ''' opened. Must run before any search, because every query uses m_CN and standardization uses
    ''' the lookup arrays. GetPlaces, GetCounties and GetStates call it themselves with their own
    ''' path.
    ''' </summary>
    Public Function InitializeAddressSearch(ByVal argDBPath As String) As Boolean
        ' In design mode no handler is installed, so errors reach the caller instead of being
        ' logged and swallowed; every method with this block behaves the same way.
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:
        gvarErr.Clear()
        m_DBPath = argDBPath

        ' An existing connection object is reused, so a second call connects the same object to
        ' the new path.
        If m_CN Is Nothing Then
            m_CN = New dotNetDataConnection5.clsGsConn5
        End If

        m_CN.Password = "<database-password>"
        m_CN.IsReadOnly = True
        ' Opened read-only; every statement this class sends is a SELECT.
        m_Initialized = m_CN.ConnectADO_Access(m_DBPath)
        ' Assigned this early so that, if a later lookup load fails, the error handler exits with
        ' the connection result already in place.
        InitializeAddressSearch = m_Initialized

        ' The version decides which column sets the spatial queries ask for, so it is read right
        ' after connecting.
        If m_Initialized = True Then
            m_dbVersion = GetDBVersion()
        Else
            m_dbVersion = "UNKNOWN"
        End If

        ' Each lookup load is skipped when GetRecordset returns Nothing, so a missing table leaves
        ' that list empty and the matching standardization tests simply return no match.
        Dim rstType As ADODB.Recordset
        rstType = m_CN.GetRecordset("select * from xgsuffix")
        If rstType Is Nothing = False Then
            Do Until rstType.EOF
                Dim stdTyp As clsStandardType
                stdTyp = AddStreetType()
                stdTyp.TypeAlias = rstType.Fields("suffixalias").Value
                stdTyp.TypeName = rstType.Fields("suffixname").Value
                stdTyp.TypeValue = rstType.Fields("suffix").Value
                rstType.MoveNext()
            Loop
        End If
        ' Grouping by suffix gives one row per standard value, which IsValidStrType needs for
        ' checking whether a token is already standard.
        rstType = m_CN.GetRecordset("select suffix from xgsuffix group by suffix")
        If rstType Is Nothing = False Then
            Do Until rstType.EOF
                Dim stdTyp As clsStandardType
                stdTyp = AddStreetTypeU()
                stdTyp.TypeAlias = rstType.Fields("suffix").Value
                stdTyp.TypeName = rstType.Fields("suffix").Value
                stdTyp.TypeValue = rstType.Fields("suffix").Value
                rstType.MoveNext()
            Loop
        End If

        rstType = m_CN.GetRecordset("select * from xgprefix")
        If rstType Is Nothing = False Then
            Do Until rstType.EOF
                Dim stdTyp As clsStandardType
                stdTyp = AddPrefixType()
                stdTyp.TypeAlias = rstType.Fields("prefixalias").Value
                stdTyp.TypeName = rstType.Fields("prefixname").Value
                stdTyp.TypeValue = rstType.Fields("prefix").Value
                rstType.MoveNext()
            Loop
        End If

        rstType = m_CN.GetRecordset("select * from xgsuffixdir")
        If rstType Is Nothing = False Then
            Do Until rstType.EOF
                Dim stdTyp As clsStandardType
                stdTyp = AddSuffixType()
                stdTyp.TypeAlias = rstType.Fields("suffixdiralias").Value
                stdTyp.TypeName = rstType.Fields("suffixdirname").Value
                stdTyp.TypeValue = rstType.Fields("suffixdir").Value
                rstType.MoveNext()
            Loop
        End If

        ' Releasing the recordset and forcing a collection lets the COM recordset wrapper be freed
        ' now rather than at some later collection.
        rstType = Nothing
        GC.Collect()
        Return m_Initialized
L_999:
        Exit Function
' Logs the error under this method's name and records its number as the last error; the caller
' gets the value already assigned, which is False if the failure came before the connection result
' was stored.
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_InitializeAddressSearch", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' m_Initialized is left as it was, so RunGeoSearchQuery still needs its own Nothing check on
    ''' m_CN after this runs.
    ''' </summary>
    Public Sub CloseAddressSearch()
        If m_Initialized = True Then
            m_CN.CloseConnection()
        End If
        m_CN = Nothing
    End Sub
    ''' <summary>
    ''' Runs caller-supplied SQL on the open connection and returns the recordset as Object. Returns
    ''' Nothing before initialization or after CloseAddressSearch.
    ''' </summary>
    Public Function RunGeoSearchQuery(ByVal argSQL As String) As Object

        If m_Initialized = True Then
            If m_CN Is Nothing = False Then
                Return m_CN.GetRecordset(argSQL)
            End If
        End If
        Return Nothing

    End Function
    ''' <summary>
    ''' Splits off comma fields as county, zip and state filters, pulls a leading address number or
    ''' milepoint, then classifies the remaining words with the prefix and street-type lookups into
    ''' m_StandardAddress and m_StandardType. The return value is always the cleaned street text
    ''' without the number; the pipe form is read through StandardAddress. Example: "123 N MAIN
    ''' ST,KING" gives m_AddNum 123, m_CountySQL " county like 'KING%'", and, if N is a prefix and
    ''' ST a street type, N|MAIN|ST with type 2.
    ''' </summary>
    Public Function StandardizeAddress(ByVal argSearchString As String) As String
        Dim intStart As Integer
        Dim arrComma() As String
        Dim SearchString As String

        ' Uppercasing here lets the lookup comparisons and the built SQL work on one case.
        SearchString = UCase(argSearchString)

        m_StateSQL = ""
        m_ZipSQL = ""
        m_CountySQL = ""
        m_State = ""
        m_Zip = ""
        m_State = ""

        ' Comma parts are positional: street, county, zip, state. With four or more commas no case
        ' below matches, so the commas stay in the street text and no filter is set.
        arrComma = SearchString.Split(CChar(","))
        Select Case arrComma.Length - 1
            Case 0
            Case 1
                SearchString = arrComma(0)
                If arrComma(1) <> "" Then
                    ' Quotes are doubled because the value is placed inside a SQL string literal;
                    ' the trailing % makes it a prefix match, so "KIN" also matches KING.
                    m_CountySQL = " county like '" & arrComma(1).Replace("'", "''") & "%'"
                    m_County = arrComma(1)
                End If
            Case 2
                SearchString = arrComma(0)
                If arrComma(1) <> "" Then
                    m_CountySQL = " county like '" & arrComma(1).Replace("'", "''") & "%'"
                    m_County = arrComma(1)
                End If
                If arrComma(2) <> "" Then
                    m_ZipSQL = " zipcode like '" & arrComma(2).Replace("'", "''") & "%'"
                    m_Zip = arrComma(2)
                End If
            Case 3
                SearchString = arrComma(0)
                If arrComma(1) <> "" Then
                    m_CountySQL = " county like '" & arrComma(1).Replace("'", "''") & "%'"
                    m_County = arrComma(1)
                End If
                If arrComma(2) <> "" Then
                    m_ZipSQL = " zipcode like '" & arrComma(2).Replace("'", "''") & "%'"
                    m_Zip = arrComma(2)
                End If
                If arrComma(3) <> "" Then
                    m_StateSQL = " state like '" & arrComma(3).Replace("'", "''") & "%'"
                    m_State = arrComma(3)
                End If
        End Select

        ' Single quotes are removed rather than doubled, so m_StandardAddress can be placed
        ' directly inside the road and address queries' string literals.
        SearchString = SearchString.Replace(":", "")
        SearchString = SearchString.Replace("'", "")
        ' A leading # becomes %, so the street part acts as a contains-style LIKE pattern; every #
        ' in the string is replaced, not only the first.
        If SearchString.StartsWith("#") = True Then
            SearchString = SearchString.Replace("#", "%")
        End If
        m_SearchString = SearchString
        ' Tokens are split on single spaces, so two spaces in a row produce an empty token and
        ' change the token count used below.
        Dim arrSpace() As String = SearchString.Split(CChar(" "))
        m_AddNum = -1
        Dim strStandard As String
        ' A leading number is taken as the address number; e.g. "12.3 I5" gives m_AddNum 12 (CInt
        ' rounds) and, because of the period, m_MP 12.3.
        If IsNumeric(arrSpace(0)) = True Then
            m_AddNum = CInt(arrSpace(0))
            intStart = InStr(arrSpace(0), ".")
            If intStart > 0 Then
                m_MP = CSng(arrSpace(0))
            Else
                m_MP = -1
            End If
            ' The number is dropped and the rest rejoined, so the classification below sees only
            ' street words; "123" alone leaves one empty token and an unsplit, empty
            ' m_StandardAddress.
            SearchString = ""
            For i As Integer = 1 To arrSpace.Length - 1
                SearchString = SearchString & arrSpace(i) & " "
            Next
            SearchString = SearchString.Trim
            arrSpace = SearchString.Split(CChar(" "))
        End If


        ' Defaults cover every branch below that assigns nothing: the text stays unsplit with type
        ' 0.
        m_StandardAddress = SearchString
        m_StandardType = 0
        ' Classification depends only on the token count; five or more tokens are never split.
        Select Case arrSpace.Length
            Case 1
                StandardizeAddress = SearchString
                m_StandardAddress = SearchString
                m_StandardType = 0
            Case 2
                ' A second numeric token, as in "12 45", keeps the defaults of type 0 and unsplit
                ' text.
                If IsNumeric(arrSpace(0)) = True Then
                ElseIf IsValidPredir(arrSpace(0)) = True Then
                    StandardizeAddress = SearchString
                    m_StandardAddress = arrSpace(0) & "|" & arrSpace(1)
                    m_StandardType = 1
                ElseIf IsValidStrType(arrSpace(1)) = True Then
                    StandardizeAddress = SearchString
                    m_StandardAddress = arrSpace(0) & "|" & arrSpace(1)
                    m_StandardType = 4
                Else
                    ' Otherwise the last token is looked up by alias; on a match the standard
                    ' value replaces it in the pipe form only, while the returned text keeps the
                    ' original spelling.
                    strStandard = TestforStrType(arrSpace(1))
                    If strStandard <> "" Then
                        arrSpace(1) = strStandard
                        StandardizeAddress = SearchString
                        m_StandardAddress = arrSpace(0) & "|" & arrSpace(1)
                        m_StandardType = 4
                    Else
                        StandardizeAddress = SearchString
                        m_StandardAddress = SearchString
                        m_StandardType = 0
                    End If

                End If
            ' With three tokens a prefix is tested first; "N MAIN ST" becomes N|MAIN|ST with type
            ' 2.
            Case 3
                If IsNumeric(arrSpace(0)) = True Then
                ElseIf IsValidPredir(arrSpace(0)) = True Then
                    If IsValidStrType(arrSpace(2)) = True Then
                        StandardizeAddress = SearchString
                        m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & "|" & arrSpace(2)
                        m_StandardType = 2
                    Else
                        strStandard = TestforStrType(arrSpace(2))
                        If strStandard <> "" Then
                            arrSpace(2) = strStandard
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & "|" & arrSpace(2)
                            m_StandardType = 2
                        Else

                            StandardizeAddress = SearchString
                            ' A prefix without a recognised type keeps the last two words together
                            ' as the name: "N OLD MILL" becomes N|OLD MILL with type 1.
                            m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & " " & arrSpace(2)
                            m_StandardType = 1
                        End If
                    End If
                Else
                    ' Without a prefix the first two words form the name: "OLD MILL RD" becomes
                    ' OLD MILL|RD with type 4.
                    If IsValidStrType(arrSpace(2)) = True Then
                        StandardizeAddress = SearchString
                        m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & "|" & arrSpace(2)
                        m_StandardType = 4
                    Else
                        strStandard = TestforStrType(arrSpace(2))
                        If strStandard <> "" Then
                            arrSpace(2) = strStandard
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & "|" & arrSpace(2)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & " " & arrSpace(2)
                            ' Nothing recognised, so the three words stay one unsplit type 0
                            ' string.
                            m_StandardType = 0
                        End If
                    End If
                End If
            ' Four tokens follow the same rules with a two-word name: "N OLD MILL RD" becomes
            ' N|OLD MILL|RD with type 2, "BIG OLD MILL RD" becomes BIG OLD MILL|RD with type 4.
            Case 4
                If IsNumeric(arrSpace(0)) = True Then
                ElseIf IsValidPredir(arrSpace(0)) = True Then
                    If IsValidStrType(arrSpace(3)) = True Then
                        StandardizeAddress = SearchString
                        m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & " " & arrSpace(2) & "|" & arrSpace(3)
                        m_StandardType = 2
                    Else
                        strStandard = TestforStrType(arrSpace(3))
                        If strStandard <> "" Then
                            arrSpace(3) = strStandard
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & " " & arrSpace(2) & "|" & arrSpace(3)
                            m_StandardType = 2
                        Else
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & "|" & arrSpace(1) & " " & arrSpace(2) & " " & arrSpace(3)
                            m_StandardType = 1
                        End If
                    End If
                Else
                    If IsValidStrType(arrSpace(3)) = True Then
                        StandardizeAddress = SearchString
                        m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & " " & arrSpace(2) & "|" & arrSpace(3)
                        m_StandardType = 4
                    Else
                        strStandard = TestforStrType(arrSpace(3))
                        If strStandard <> "" Then
                            arrSpace(3) = strStandard
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & " " & arrSpace(2) & "|" & arrSpace(3)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = SearchString
                            m_StandardAddress = arrSpace(0) & " " & arrSpace(1) & " " & arrSpace(2) & " " & arrSpace(3)
                            m_StandardType = 0
                        End If
                    End If
                End If
            ' Five or more tokens are never split; they are searched as one type 0 string.
            Case Else
                StandardizeAddress = SearchString
                m_StandardAddress = SearchString
                m_StandardType = 0
        End Select
        ' Overrides every earlier assignment, so callers always get the cleaned street text; the
        ' classified form is only in m_StandardAddress.
        StandardizeAddress = SearchString
    End Function
    ''' <summary>
    ''' Case-insensitive test of a token against the standard prefix values loaded from xgprefix;
    ''' aliases are not considered. Returns False on an empty list or on error.
    ''' </summary>
    Private Function IsValidPredir(ByVal argString As String) As Boolean
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:
        gvarErr.Clear()
        argString = argString.ToUpper()
        For i As Integer = 0 To m_PrefixCnt - 1
            Dim stdType As clsStandardType = m_PrefixTypes(i)
            If stdType.TypeValue.ToUpper = argString Then
                Return True
            End If
        Next
        Return False
L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_IsValidPredir", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999

    End Function
    ''' <summary>
    ''' Case-insensitive test against the distinct standard suffix values; a spelled-out alias does
    ''' not count, TestforStrType handles that case.
    ''' </summary>
    Private Function IsValidStrType(ByVal argString As String) As Boolean
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:
        gvarErr.Clear()
        argString = argString.ToUpper()
        For i As Integer = 0 To m_StrTypCntU - 1
            Dim stdType As clsStandardType = m_StreetTypesU(i)
            If stdType.TypeValue.ToUpper = argString Then
                Return True
            End If
        Next
        Return False
L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_IsValidStrType", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Finds the first xgsuffix row whose alias equals the token, ignoring case, and returns that
    ''' row's standard value in upper case; returns an empty string when no alias matches, which the
    ''' callers treat as not a street type.
    ''' </summary>
    Private Function TestforStrType(ByVal argString As String) As String
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:
        gvarErr.Clear()
        argString = argString.ToUpper()
        For i As Integer = 0 To m_StrTypCnt - 1
            Dim stdType As clsStandardType = m_StreetTypes(i)
            If stdType.TypeAlias.ToUpper = argString Then
                Return stdType.TypeValue.ToUpper
            End If
        Next
        Return ""
L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_TestforStrType", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Reads the database version from the second column of the settings row whose option is
    ''' VERSION. If the first query returns Nothing, the same lookup is tried against a column named
    ''' option1. Returns an empty string when no row is found.
    ''' </summary>
    Private Function GetDBVersion() As String
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:
        gvarErr.Clear()
        GetDBVersion = ""
        Dim rst As ADODB.Recordset
        rst = m_CN.GetRecordset("select * from settings where option = 'VERSION'")
        If rst Is Nothing Then
            rst = m_CN.GetRecordset("select * from settings where option1 = 'VERSION'")
        End If
        If rst Is Nothing = False Then
            If rst.EOF = False Then
                Return rst.Fields(1).Value
            End If
        End If
L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_GetDBVersion", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Runs an address search and leaves its hits in the result array. Standardization picks which
    ''' road query runs; the address layer query runs in every covered case, and type 0 also
    ''' searches place names and milepoints. If nothing is found, it retries once with a shorter
    ''' string: the house number plus the first street word, or the first word plus the same comma
    ''' filters.
    ''' </summary>
    Public Function FindAddress(ByVal argSearchString As String, ByVal argSearchType As Integer) As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
l_000:

        gvarErr.Clear()
        m_AddNum = -1
        ' StandardizeAddress sets m_MP only for a numeric first token, so it is reset here to keep
        ' an earlier milepoint from leaking into a search without one.
        m_MP = -1
        StandardizeAddress(argSearchString)
        ' Results are cleared after standardization and before any query, so each top-level call,
        ' and the single retry, starts from an empty list.
        ClearResults()
        Select Case argSearchType
            Case 0  'ADDRESS SEARCH
                Select Case m_StandardType
                    Case 0  'TYPE 0 ADDRESS, NO STREET INFORMAITON
                        ' With a number the address layer goes first, then places, then road
                        ' ranges; this order is the order of the result list.
                        If m_AddNum > -1 Then 'HAS AN ADD NUM, FIND ADDRESS
                            FindAddressLayer(m_SearchString)
                            FindPlaceName(m_SearchString)
                            FindAddressType0()
                            ' Milepoint roads are searched only when the leading number had a
                            ' decimal part, e.g. "12.3 I5".
                            If m_MP > 0 Then
                                FindMPType0()
                            End If
                        Else                  'NO ADD NUM, FIND ONLY PLACES WITH NAME
                            ' Without a number, place names lead the results and address points
                            ' come last.
                            FindPlaceName(m_SearchString)
                            FindAddressType0()
                            FindAddressLayer(m_SearchString)

                        End If
                    ' Type 1 and the types below query roads using the split parts of
                    ' m_StandardAddress; only the order against the address layer changes with the
                    ' presence of a number.
                    Case 1  'TYPE 1 ADDRESS, DIR PRE DIR, STREET NAME
                        If m_AddNum > -1 Then
                            FindAddressLayer(m_SearchString)
                            FindAddressType1()
                        Else
                            FindAddressType1()
                            FindAddressLayer(m_SearchString)
                        End If

                    Case 2  'TYPE 2 ADDRESS, DIR PRE DIR, STREET NAME, STREET TYPE
                        If m_AddNum > -1 Then
                            FindAddressLayer(m_SearchString)
                            FindAddressType2()
                        Else
                            FindAddressType2()
                            FindAddressLayer(m_SearchString)
                        End If

                    Case 3  'TYPE 3 ADDRESS, DIR PRE DIR, STREET NAME, STREET TYPE, DIR POST DIR
                    Case 4  'TYPE 4 ADDRESS, STREET NAME, STREET TYPE
                        If m_AddNum > -1 Then
                            FindAddressLayer(m_SearchString)
                            FindAddressType4()
                        Else
                            FindAddressType4()
                            FindAddressLayer(m_SearchString)

                        End If

                    Case 5  'TYPE 5 ADDRESS, STREE NAME, STREET TYPE, DIR PREDIR
                End Select
            Case 1  'INTERSECTION SEARCH

            Case 2  'ROUTE SEARCH

            Case 3  'CITY ONLY SEARCH

        End Select

        ' This is the nested retry call: clear the flag and return so the retry cannot start
        ' another one.
        If m_ForceExit = True Then
            m_ForceExit = False
            Exit Function
        End If
        ' The retry splits the original argument, not the cleaned string, so any comma fields stay
        ' attached to the word they follow and reach the nested standardization again.
        If m_ResultsCnt = 0 Then
            m_ForceExit = True
            Dim arrSplit() As String
            arrSplit = argSearchString.Split(CChar(" "))
            If arrSplit.Length > 1 Then
                ' With a number, a leading prefix word is skipped: "123 N MAIN ST" retries as "123
                ' MAIN", and "123 MAIN ST,KING" retries as "123 MAIN ST,KING" cut to "123 MAIN"
                ' only if the comma is not in the second word.
                If m_AddNum > 0 Then
                    If IsValidPredir(arrSplit(1)) Then
                        If arrSplit.Length > 2 Then
                            FindAddress(m_AddNum.ToString() & " " & arrSplit(2), 0)
                        End If
                    Else
                        ' The second word is kept whole, so "123 MAIN,KING RD" retries as "123
                        ' MAIN,KING" and keeps the county filter.
                        FindAddress(m_AddNum.ToString() & " " & arrSplit(1), 0)
                    End If
                Else
                    ' No number: the first word is retried with whichever comma filters are set.
                    ' The eight blocks below test every combination of county, zip and state being
                    ' set or empty, so exactly one retry call runs; e.g. "MAIN ST,KING" retries as
                    ' "MAIN,KING".
                    m_StandardType = 0
                    If m_StateSQL <> "" Then
                        If m_ZipSQL <> "" Then
                            If m_CountySQL <> "" Then
                                ' Empty positions are kept as empty comma fields, so in the
                                ' retried string the county, zip and state stay at their
                                ' positional slots.
                                FindAddress(arrSplit(0) & "," & m_County & "," & m_Zip & "," & m_State, 0)
                            End If
                        End If
                    End If
                    If m_CountySQL <> "" Then
                        If m_ZipSQL <> "" Then
                            If m_StateSQL = "" Then
                                FindAddress(arrSplit(0) & "," & m_County & "," & m_Zip, 0)
                            End If
                        End If

                    End If
                    If m_CountySQL <> "" Then
                        If m_ZipSQL = "" Then
                            If m_StateSQL = "" Then
                                FindAddress(arrSplit(0) & "," & m_County, 0)
                            End If
                        End If
                    End If
                    If m_CountySQL = "" Then
                        If m_ZipSQL <> "" Then
                            If m_StateSQL = "" Then
                                FindAddress(arrSplit(0) & ",," & m_Zip, 0)
                            End If
                        End If
                    End If
                    If m_CountySQL = "" Then
                        If m_ZipSQL = "" Then
                            If m_StateSQL <> "" Then
                                FindAddress(arrSplit(0) & ",,," & m_State, 0)
                            End If
                        End If
                    End If

                    If m_CountySQL <> "" Then
                        If m_ZipSQL = "" Then
                            If m_StateSQL <> "" Then
                                FindAddress(arrSplit(0) & "," & m_County & ",," & m_State, 0)
                            End If
                        End If

                    End If
                    If m_CountySQL = "" Then
                        If m_ZipSQL <> "" Then
                            If m_StateSQL <> "" Then
                                FindAddress(arrSplit(0) & ",," & m_Zip & "," & m_State, 0)
                            End If
                        End If

                    End If
                    If m_CountySQL = "" Then
                        If m_ZipSQL = "" Then
                            If m_StateSQL = "" Then
                                ' With no filters the retry searches the first word alone.
                                FindAddress(arrSplit(0), 0)
                            End If
                        End If

                    End If
                End If
            End If

        End If
L_999:
        Exit Function
' Logs under this method's name; results collected before the error stay in the array.
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddress", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Queries the qryAddSessions address points by full name, and by exact address number when one
    ''' was parsed, with the county, zip and state filters. Each row becomes an ADDRESS result with
    ''' location, optional info columns, optional geometry and coordinates. Stops after 101 rows.
    ''' </summary>
    Private Function FindAddressLayer(ByVal argSearchString As String) As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer

        Dim MailString As String
        ' Type 0 text gets a leading % so the name may appear anywhere; split types match from the
        ' start. Pipes become spaces, so N|MAIN|ST searches for names starting with "N MAIN ST".
        Select Case m_StandardType
            Case 0
                MailString = "%" & m_StandardAddress.Replace("|", " ")
            Case Else
                MailString = m_StandardAddress.Replace("|", " ")
        End Select

        ' Format with an empty pattern turns the integer into its plain digits for the SQL text.
        If m_AddNum > -1 Then
            strSQL = "Select * from qryAddSessions where add_num = " & Format(m_AddNum, "") & " and fullname like '" & MailString & "%'"
        Else
            strSQL = "Select * from qryAddSessions where  fullname like '" & MailString & "%'"
        End If
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        ' Sorted by name then number so results for one street come out together in house-number
        ' order.
        strSQL = strSQL & " ORDER BY FULLNAME, ADD_NUM"
        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Dim arrField(4) As String
            Dim arrFieldValue(4) As String
            Dim hasInfo As Boolean = False
            Dim cntFields As Integer = 0
            ' The presence of info1 is taken to mean INFO1 to INFO5 and FINFO1 to FINFO5 all
            ' exist, since the loop below reads all ten without further checks.
            hasInfo = m_CN.FieldExists(rstSplits, "info1")
            Dim hasArc As Boolean = False
            hasArc = m_CN.FieldExists(rstSplits, "m_arctype")
            Do Until rstSplits.EOF
                objResult = New clsXGGeoCodeResults()
                ' fullADD, x1 and y1 are read without a null check, unlike the other columns,
                ' which fall back to an empty string.
                objResult.FullStreet = rstSplits.Fields("fullADD").Value
                objResult.FeatureType = "ADDRESS"
                If IsDBNull(rstSplits.Fields("city").Value) = False Then
                    objResult.City = rstSplits.Fields("city").Value
                Else
                    objResult.City = ""
                End If

                If IsDBNull(rstSplits.Fields("county").Value) = False Then
                    objResult.County = rstSplits.Fields("county").Value
                Else
                    objResult.County = ""
                End If

                If IsDBNull(rstSplits.Fields("state").Value) = False Then
                    objResult.State = rstSplits.Fields("state").Value
                Else
                    objResult.State = ""
                End If

                If hasInfo = True Then
                    ' ReDim to 4 gives five slots, filled by the loop for cntFields 0 to 4 from
                    ' columns numbered 1 to 5.
                    ReDim objResult.Info(4)
                    ReDim objResult.FInfo(4)
                    cntFields = 0
                    Do
                        If IsDBNull(rstSplits.Fields("INFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.Info(cntFields) = rstSplits.Fields("info" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.Info(cntFields) = ""
                        End If
                        If IsDBNull(rstSplits.Fields("FINFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.FInfo(cntFields) = rstSplits.Fields("finfo" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.FInfo(cntFields) = ""
                        End If
                        cntFields = cntFields + 1
                    Loop Until cntFields > 4
                End If
                ' Geometry bytes in m_arc are turned into points and then into XML; a type of
                ' polygon fills gsPolygon, any other non-null type fills gsPolyline.
                If hasArc = True Then
                    Dim convArc As New clsToByteArray
                    If IsDBNull(rstSplits.Fields("m_arctype").Value) = False Then
                        If IsDBNull(rstSplits.Fields("m_arc").Value) = False Then
                            If rstSplits.Fields("m_arctype").Value.ToString.ToLower = "polygon" Then
                                objResult.gsPolygon = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polygon")
                            Else
                                objResult.gsPolyline = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polyline")
                            End If
                        End If
                    End If

                End If

                ' Only the newer schema has muid_g, so reading it is gated on the version to avoid
                ' a missing-field error.
                If Val(m_dbVersion) > 10 Then
                    If IsDBNull(rstSplits.Fields("muid_g").Value) = False Then
                        objResult.MUIDG = rstSplits.Fields("muid_g").Value
                    Else
                        objResult.MUIDG = ""
                    End If
                End If

                If IsDBNull(rstSplits.Fields("layername").Value) = False Then
                    objResult.LayerName = rstSplits.Fields("layername").Value
                Else
                    objResult.LayerName = ""
                End If

                If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then
                    objResult.ZipCode = rstSplits.Fields("zipcode").Value
                Else
                    objResult.ZipCode = ""
                End If


                objResult.X1 = rstSplits.Fields("x1").Value
                objResult.y1 = rstSplits.Fields("y1").Value

                If IsDBNull(rstSplits.Fields("unit").Value) = False Then
                    objResult.Unit = rstSplits.Fields("unit").Value
                Else
                    objResult.Unit = ""
                End If
                AddtoResults(objResult)
                L1 = L1 + 1
                ' The counter is checked after adding, so 101 results are added before the
                ' function stops, leaving the rest of the recordset unread.
                If L1 > 100 Then
                    Exit Function
                End If
                rstSplits.MoveNext()
            Loop

        End If

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddressLayer", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Public entry point to the place-name search. It does not clear the result list first, so
    ''' hits are appended to whatever the last search left.
    ''' </summary>
    Public Function SearchPlaceName(ByVal argSearchString As String) As Integer
        SearchPlaceName = FindPlaceName(argSearchString)
    End Function
    ''' <summary>
    ''' Contains-match search on placename in qryaddsessions with the current comma filters; each
    ''' row becomes a PLACE result, and at most 101 are added. Null city, county, state, zip and
    ''' unit leave the result's own defaults in place.
    ''' </summary>
    Private Function FindPlaceName(ByVal argSearchString As String) As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        Dim SearchString As String

        ' Quotes are doubled here because this text is used as given, not passed through
        ' StandardizeAddress.
        SearchString = Replace(argSearchString, "'", "''")

        ' Wrapped in % on both sides, so "HALL" matches CITY HALL and HALLMARK PLAZA alike.
        strSQL = "Select * from qryaddsessions where placename like '%" & SearchString & "%'"
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"
        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Dim arrField(4) As String
            Dim arrFieldValue(4) As String
            Dim hasInfo As Boolean = False
            Dim cntFields As Integer = 0
            hasInfo = m_CN.FieldExists(rstSplits, "info1")
            Dim hasArc As Boolean = False
            hasArc = m_CN.FieldExists(rstSplits, "m_arctype")
            Do Until rstSplits.EOF
                objResult = New clsXGGeoCodeResults()
                objResult.FullStreet = rstSplits.Fields("placename").Value
                objResult.FeatureType = "PLACE"
                ' Only non-null values are copied; a null leaves whatever default the result
                ' object has.
                If IsDBNull(rstSplits.Fields("city").Value) = False Then objResult.City = rstSplits.Fields("city").Value
                If IsDBNull(rstSplits.Fields("county").Value) = False Then objResult.County = rstSplits.Fields("county").Value
                If IsDBNull(rstSplits.Fields("state").Value) = False Then objResult.State = rstSplits.Fields("state").Value
                If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then objResult.ZipCode = rstSplits.Fields("zipcode").Value

                If IsDBNull(rstSplits.Fields("unit").Value) = False Then
                    objResult.Unit = rstSplits.Fields("unit").Value
                End If
                If hasInfo = True Then
                    ReDim objResult.Info(4)
                    ReDim objResult.FInfo(4)
                    cntFields = 0
                    Do
                        If IsDBNull(rstSplits.Fields("INFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.Info(cntFields) = rstSplits.Fields("info" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.Info(cntFields) = ""
                        End If
                        If IsDBNull(rstSplits.Fields("FINFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.FInfo(cntFields) = rstSplits.Fields("finfo" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.FInfo(cntFields) = ""
                        End If
                        cntFields = cntFields + 1
                    Loop Until cntFields > 4
                End If
                If hasArc = True Then
                    Dim convArc As New clsToByteArray
                    If IsDBNull(rstSplits.Fields("m_arctype").Value) = False Then
                        If IsDBNull(rstSplits.Fields("m_arc").Value) = False Then
                            If rstSplits.Fields("m_arctype").Value.ToString.ToLower = "polygon" Then
                                objResult.gsPolygon = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polygon")
                            Else
                                objResult.gsPolyline = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polyline")
                            End If
                        End If
                    End If

                End If

                If Val(m_dbVersion) > 10 Then
                    If IsDBNull(rstSplits.Fields("muid_g").Value) = False Then
                        objResult.MUIDG = rstSplits.Fields("muid_g").Value
                    Else
                        objResult.MUIDG = ""
                    End If
                End If

                If IsDBNull(rstSplits.Fields("layername").Value) = False Then
                    objResult.LayerName = rstSplits.Fields("layername").Value
                Else
                    objResult.LayerName = ""
                End If

                objResult.X1 = rstSplits.Fields("x1").Value
                objResult.y1 = rstSplits.Fields("y1").Value
                AddtoResults(objResult)
                L1 = L1 + 1
                If L1 > 100 Then
                    Exit Function
                End If
                rstSplits.MoveNext()
            Loop

        End If


L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindPlaceName", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Finds address points near (argX, argY) and appends them to the result list without clearing
    ''' it. With the newer schema a row matches when the point lies within its extent widened by
    ''' argWidth on every side; with the older schema the row's own x1,y1 must lie strictly inside
    ''' the square of half-size argWidth. An optional place-name filter narrows the newer query.
    ''' Adds at most 501 results.
    ''' </summary>
    Public Function FindXY(ByVal argX As Double, ByVal argY As Double, ByVal argWidth As Double, Optional ByVal argSearch As String = "") As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        ' Square bounds for the older schema; e.g. X 1000 and width 5 give 995 < X1 < 1005.
        Dim Xstart As Double = argX - argWidth
        Dim Xstop As Double = argX + argWidth
        Dim Ystart As Double = argY - argWidth
        Dim Ystop As Double = argY + argWidth
        Dim sqlPlace As String
        Dim sqlWhere As String

        strSQL = ""
        sqlWhere = ""
        ' Newer-schema rows carry minx, maxx, miny and maxy, so the test is
        ' point-in-widened-extent: X 1000 and D 5 match rows with minx at most 1005 and maxx at
        ' least 995.
        If Val(m_dbVersion) > 10 Then
            If argSearch = "" Then

                strSQL = "SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                strSQL = strSQL & " where ([X] >= minx - [D] and [X] <= maxx + [D] and [Y] >= miny - [D] and [Y] <= maxy + [D])"
                ' Invariant culture keeps a period as the decimal separator whatever the machine's
                ' regional settings, so the SQL text parses.
                strSQL = strSQL.Replace("[X]", argX.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[Y]", argY.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[D]", argWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))

            Else
                ' The place filter is applied in a subquery and the extent test on its rows, so
                ' both conditions must hold.
                sqlPlace = "(SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                sqlPlace = sqlPlace & " where placename like '%" & Replace(argSearch, "'", "''") & "%')"
                strSQL = "select * from " & sqlPlace
                strSQL = strSQL & " where ([X] >= minx - [D] and [X] <= maxx + [D] and [Y] >= miny - [D] and [Y] <= maxy + [D])"
                strSQL = strSQL.Replace("[X]", argX.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[Y]", argY.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[D]", argWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))

            End If
        Else
            ' The older column list leaves out info, arc and muid_g columns; the info and arc
            ' blocks run only if FieldExists reports them, and muid_g is read only for the newer
            ' version.
            strSQL = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName "
            strSQL = strSQL & ", qryaddsessions.City, qryaddsessions.County, qryaddsessions.State, qryaddsessions.ZipCode, qryaddsessions.Unit "
            strSQL = strSQL & " FROM qryaddsessions "
            strSQL = strSQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            strSQL = strSQL.Replace("[X1]", Xstart.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[X2]", Xstop.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[Y1]", Ystart.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[Y2]", Ystop.ToString(System.Globalization.CultureInfo.InvariantCulture))

        End If


        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Dim arrField(4) As String
            Dim arrFieldValue(4) As String
            Dim hasInfo As Boolean = False
            Dim cntFields As Integer = 0
            hasInfo = m_CN.FieldExists(rstSplits, "info1")
            Dim hasArc As Boolean = False
            hasArc = m_CN.FieldExists(rstSplits, "m_arctype")
            Do Until rstSplits.EOF
                objResult = New clsXGGeoCodeResults()

                ' Rows whose full address is empty or starts with UNK are reported as PLACE with
                ' the place name as their text; all others are ADDRESS.
                If (rstSplits.Fields("fulladd").Value.ToString.ToUpper.StartsWith("UNK")) Or (rstSplits.Fields("fulladd").Value = "") Then
                    objResult.FullStreet = rstSplits.Fields("placename").Value
                    objResult.FeatureType = "PLACE"
                Else
                    objResult.FullStreet = rstSplits.Fields("fulladd").Value
                    objResult.FeatureType = "ADDRESS"

                End If
                If IsDBNull(rstSplits.Fields("city").Value) = False Then objResult.City = rstSplits.Fields("city").Value
                If IsDBNull(rstSplits.Fields("county").Value) = False Then objResult.County = rstSplits.Fields("county").Value
                If IsDBNull(rstSplits.Fields("state").Value) = False Then objResult.State = rstSplits.Fields("state").Value
                If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then objResult.ZipCode = rstSplits.Fields("zipcode").Value
                If IsDBNull(rstSplits.Fields("unit").Value) = False Then
                    objResult.Unit = rstSplits.Fields("unit").Value
                End If
                If hasInfo = True Then
                    ReDim objResult.Info(4)
                    ReDim objResult.FInfo(4)
                    cntFields = 0
                    Do
                        If IsDBNull(rstSplits.Fields("INFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.Info(cntFields) = rstSplits.Fields("info" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.Info(cntFields) = ""
                        End If
                        If IsDBNull(rstSplits.Fields("FINFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.FInfo(cntFields) = rstSplits.Fields("finfo" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.FInfo(cntFields) = ""
                        End If
                        cntFields = cntFields + 1
                    Loop Until cntFields > 4
                End If
                If hasArc = True Then
                    Dim convArc As New clsToByteArray
                    If IsDBNull(rstSplits.Fields("m_arctype").Value) = False Then
                        If IsDBNull(rstSplits.Fields("m_arc").Value) = False Then
                            If rstSplits.Fields("m_arctype").Value.ToString.ToLower = "polygon" Then
                                objResult.gsPolygon = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polygon")
                            Else
                                objResult.gsPolyline = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polyline")
                            End If
                        End If
                    End If

                End If

                If Val(m_dbVersion) > 10 Then
                    If IsDBNull(rstSplits.Fields("muid_g").Value) = False Then
                        objResult.MUIDG = rstSplits.Fields("muid_g").Value
                    Else
                        objResult.MUIDG = ""
                    End If
                End If


                If IsDBNull(rstSplits.Fields("layername").Value) = False Then
                    objResult.LayerName = rstSplits.Fields("layername").Value
                Else
                    objResult.LayerName = ""
                End If

                objResult.X1 = rstSplits.Fields("x1").Value
                objResult.y1 = rstSplits.Fields("y1").Value
                AddtoResults(objResult)
                L1 = L1 + 1
                ' Checked after adding, so 501 results are added before the function stops.
                If L1 > 500 Then
                    Exit Function
                End If
                rstSplits.MoveNext()
            Loop

        End If


L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindXY", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Box version of FindXY that appends without clearing. The newer schema tests the box centre
    ''' against each row's extent widened by the box's full width and height; the older schema keeps
    ''' rows whose x1,y1 lie strictly inside the box. Adds at most 5001 results.
    ''' </summary>
    Public Function FindBox(ByVal argXmin As Double, ByVal argYmin As Double, ByVal argXmax As Double, ByVal argYmax As Double, Optional ByVal argSearch As String = "") As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim cntOut As Integer
        Dim Xstart As Double = argXmin
        Dim Xstop As Double = argXmax
        Dim Ystart As Double = argYmin
        Dim Ystop As Double = argYmax
        Dim sqlPlace As String
        Dim sqlWhere As String


        Dim x As Double
        Dim y As Double
        Dim h As Double
        Dim w As Double

        ' w and h are the full box sizes, used as padding around the centre. For box
        ' (0,0)-(100,50): centre (50,25), w 100, h 50, so a row matches when minx is at most 150,
        ' maxx at least -50, miny at most 75 and maxy at least -25.
        w = argXmax - argXmin
        h = argYmax - argYmin

        x = (argXmax + argXmin) / 2
        y = (argYmax + argYmin) / 2

        strSQL = ""
        sqlWhere = ""
        If Val(m_dbVersion) > 10 Then
            If argSearch = "" Then

                strSQL = "SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                strSQL = strSQL & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                strSQL = strSQL.Replace("[X]", x.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[Y]", y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[H]", h.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[W]", w.ToString(System.Globalization.CultureInfo.InvariantCulture))

            Else
                sqlPlace = "(SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                sqlPlace = sqlPlace & " where placename like '%" & Replace(argSearch, "'", "''") & "%')"
                strSQL = "select * from " & sqlPlace
                strSQL = strSQL & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                strSQL = strSQL.Replace("[X]", x.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[Y]", y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[H]", h.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strSQL = strSQL.Replace("[W]", w.ToString(System.Globalization.CultureInfo.InvariantCulture))

            End If
        Else
            ' The older query uses the box corners directly, so only points strictly inside the
            ' box match.
            strSQL = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName "
            strSQL = strSQL & ", qryaddsessions.City, qryaddsessions.County, qryaddsessions.State, qryaddsessions.ZipCode, qryaddsessions.Unit "
            strSQL = strSQL & " FROM qryaddsessions "
            strSQL = strSQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            strSQL = strSQL.Replace("[X1]", Xstart.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[X2]", Xstop.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[Y1]", Ystart.ToString(System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL.Replace("[Y2]", Ystop.ToString(System.Globalization.CultureInfo.InvariantCulture))

        End If


        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Dim arrField(4) As String
            Dim arrFieldValue(4) As String
            Dim hasInfo As Boolean = False
            Dim cntFields As Integer = 0
            hasInfo = m_CN.FieldExists(rstSplits, "info1")
            Dim hasArc As Boolean = False
            hasArc = m_CN.FieldExists(rstSplits, "m_arctype")
            Do Until rstSplits.EOF
                objResult = New clsXGGeoCodeResults()
                ' Unlike FindXY, a null fulladd is handled: the place name is used, or UNK when
                ' that is null as well, and the result is a PLACE.
                If IsDBNull(rstSplits.Fields("fulladd").Value) = False Then
                    If (rstSplits.Fields("fulladd").Value.ToString.ToUpper.StartsWith("UNK")) Or (rstSplits.Fields("fulladd").Value = "") Then
                        objResult.FullStreet = rstSplits.Fields("placename").Value
                        objResult.FeatureType = "PLACE"
                    Else
                        objResult.FullStreet = rstSplits.Fields("fulladd").Value
                        objResult.FeatureType = "ADDRESS"
                    End If
                Else
                    If IsDBNull(rstSplits.Fields("placename").Value) = False Then
                        objResult.FullStreet = rstSplits.Fields("placename").Value
                    Else
                        objResult.FullStreet = "UNK"
                    End If
                    objResult.FeatureType = "PLACE"
                End If
                If IsDBNull(rstSplits.Fields("city").Value) = False Then objResult.City = rstSplits.Fields("city").Value
                If IsDBNull(rstSplits.Fields("county").Value) = False Then objResult.County = rstSplits.Fields("county").Value
                If IsDBNull(rstSplits.Fields("state").Value) = False Then objResult.State = rstSplits.Fields("state").Value
                If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then objResult.ZipCode = rstSplits.Fields("zipcode").Value
                If IsDBNull(rstSplits.Fields("unit").Value) = False Then objResult.Unit = rstSplits.Fields("unit").Value
                If hasInfo = True Then
                    ReDim objResult.Info(4)
                    ReDim objResult.FInfo(4)
                    cntFields = 0
                    Do
                        If IsDBNull(rstSplits.Fields("INFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.Info(cntFields) = rstSplits.Fields("info" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.Info(cntFields) = ""
                        End If
                        If IsDBNull(rstSplits.Fields("FINFO" & Format(cntFields + 1, "")).Value) = False Then
                            objResult.FInfo(cntFields) = rstSplits.Fields("finfo" & Format(cntFields + 1, "")).Value
                        Else
                            objResult.FInfo(cntFields) = ""
                        End If
                        cntFields = cntFields + 1
                    Loop Until cntFields > 4
                End If
                If hasArc = True Then
                    Dim convArc As New clsToByteArray
                    If IsDBNull(rstSplits.Fields("m_arctype").Value) = False Then
                        If IsDBNull(rstSplits.Fields("m_arc").Value) = False Then
                            If rstSplits.Fields("m_arctype").Value.ToString.ToLower = "polygon" Then
                                objResult.gsPolygon = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polygon")
                            Else
                                objResult.gsPolyline = convArc.PointstoXML(convArc.ByteArraytoPoints(rstSplits.Fields("m_arc").Value), "polyline")
                            End If
                        End If
                    End If

                End If

                If Val(m_dbVersion) > 10 Then
                    If IsDBNull(rstSplits.Fields("muid_g").Value) = False Then
                        objResult.MUIDG = rstSplits.Fields("muid_g").Value
                    Else
                        objResult.MUIDG = ""
                    End If
                End If
                If IsDBNull(rstSplits.Fields("layername").Value) = False Then
                    objResult.LayerName = rstSplits.Fields("layername").Value
                Else
                    objResult.LayerName = ""
                End If
                ' Null coordinates leave the result's defaults instead of raising an error.
                If IsDBNull(rstSplits.Fields("x1").Value) = False Then objResult.X1 = rstSplits.Fields("x1").Value
                If IsDBNull(rstSplits.Fields("y1").Value) = False Then objResult.y1 = rstSplits.Fields("y1").Value
                AddtoResults(objResult)
                cntOut = cntOut + 1
                ' Checked after adding, so 5001 results are added before the function stops.
                If cntOut > 5000 Then
                    Exit Function
                End If
                rstSplits.MoveNext()
            Loop

        End If


L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindBox", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Used only for type 0 searches with a decimal leading number. Finds road segments whose name
    ''' starts with the standardized text and whose begmp to endmp range contains m_MP, then places
    ''' each hit on the road with GetXYbyMP. Adds at most 101 MP results.
    ''' </summary>
    Private Function FindMPType0() As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer

        ' m_StandardAddress had its quotes removed during standardization, so it goes into the
        ' literal unchanged.
        strSQL = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"

        ' Always true here, since FindAddress calls this only when m_MP is above 0; the range test
        ' keeps segments whose milepoints include it, e.g. 12.3 matches a segment from 12.0 to
        ' 13.5.
        If m_MP > -1 Then
            strSQL = strSQL & " and " & m_MP.ToString(System.Globalization.CultureInfo.InvariantCulture) & " >= begmp and " & m_MP.ToString(System.Globalization.CultureInfo.InvariantCulture) & " <= endmp"
        End If

        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"
        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Do Until rstSplits.EOF
                objResult = New clsXGGeoCodeResults()
                ' With a milepoint the label gets it appended, e.g. "I5 12.3 MP ".
                If m_MP <= 0 Then
                    objResult.FullStreet = rstSplits.Fields("fullname").Value
                Else
                    objResult.FullStreet = rstSplits.Fields("fullname").Value & " " & Format(m_MP, "") & " MP "
                End If

                objResult.FeatureType = "MP"
                ' These columns are read without null checks, so a null value in any of them
                ' raises an error that ends the search through the handler.
                objResult.City = rstSplits.Fields("city").Value
                objResult.County = rstSplits.Fields("county").Value
                objResult.State = rstSplits.Fields("state").Value
                objResult.ZipCode = rstSplits.Fields("zipcode").Value
                objResult.X1 = rstSplits.Fields("x1").Value
                objResult.y1 = rstSplits.Fields("y1").Value
                ' The segment's own x1,y1 stay as the coordinate when interpolation returns
                ' Nothing, for example when the milepoint falls past the last vertex.
                If m_MP > 0 Then
                    Dim objxy As clsXGGeoCodeXY = GetXYbyMP(m_MP, rstSplits.Fields("fid").Value)
                    If objxy Is Nothing = False Then
                        objResult.X1 = objxy.X
                        objResult.y1 = objxy.Y
                    End If
                End If
                AddtoResults(objResult)
                L1 = L1 + 1
                If L1 > 100 Then
                    Exit Function
                End If
                rstSplits.MoveNext()
            Loop

        End If

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindMPType0", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Type 0 road search by name prefix. The SQL keeps segments whose low to high range holds the
    ''' number, and the loop then requires the number to fall inside the left or right range, so a
    ''' segment whose overall range covers it but whose side ranges skip it is dropped. Each hit
    ''' becomes a ROAD result placed by GetXYbyAddNum; at most 101 are added.
    ''' </summary>
    Private Function FindAddressType0() As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        Dim isReversed As String
        Dim IsValid As Boolean

        strSQL = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"
        ' Coarse filter on the segment's overall range; the side ranges are checked in the loop
        ' below.
        If m_AddNum > -1 Then
            strSQL = strSQL & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
        End If
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"
        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Do Until rstSplits.EOF
                isReversed = rstSplits.Fields("reversed").Value
                IsValid = False
                ' Without a number every segment matching the name is kept.
                If m_AddNum = -1 Then
                    IsValid = True
                Else
                    ' For reversed segments "to" is below "from", so the bounds swap: lfrom 198
                    ' and lto 100 test 100 <= n <= 198.
                    If isReversed = "N" Then
                        ' Non-reversed: lfrom 100 and lto 198 accept 150; either side matching is
                        ' enough.
                        If m_AddNum >= rstSplits.Fields("lfrom").Value And m_AddNum <= rstSplits.Fields("lto").Value Then
                            IsValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rfrom").Value And m_AddNum <= rstSplits.Fields("rto").Value Then
                            IsValid = True
                        End If
                    Else
                        If m_AddNum >= rstSplits.Fields("lto").Value And m_AddNum <= rstSplits.Fields("lfrom").Value Then
                            IsValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rto").Value And m_AddNum <= rstSplits.Fields("rfrom").Value Then
                            IsValid = True
                        End If
                    End If
                End If
                If IsValid = True Then
                    objResult = New clsXGGeoCodeResults()
                    ' A number of 0 passes the range tests but gets no number in its label and no
                    ' interpolation.
                    If m_AddNum <= 0 Then
                        objResult.FullStreet = rstSplits.Fields("fullname").Value
                    Else
                        objResult.FullStreet = rstSplits.Fields("fullname").Value & " " & Format(m_AddNum, "")
                    End If

                    objResult.FeatureType = "ROAD"
                    If IsDBNull(rstSplits.Fields("city").Value) = False Then
                        objResult.City = rstSplits.Fields("city").Value
                    Else
                        objResult.City = ""

                    End If

                    If IsDBNull(rstSplits.Fields("county").Value) = False Then
                        objResult.County = rstSplits.Fields("county").Value
                    Else
                        objResult.County = ""
                    End If

                    If IsDBNull(rstSplits.Fields("state").Value) = False Then
                        objResult.State = rstSplits.Fields("state").Value
                    Else
                        objResult.State = ""
                    End If
                    If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then
                        objResult.ZipCode = rstSplits.Fields("zipcode").Value
                    Else
                        objResult.ZipCode = ""
                    End If
                    objResult.X1 = rstSplits.Fields("x1").Value
                    objResult.y1 = rstSplits.Fields("y1").Value
                    ' Moves the result from the segment's stored point to the interpolated spot
                    ' for the house number; if interpolation returns Nothing the stored point
                    ' stays.
                    If m_AddNum > 0 Then
                        Dim objxy As clsXGGeoCodeXY = GetXYbyAddNum(m_AddNum, rstSplits.Fields("fid").Value)
                        If objxy Is Nothing = False Then
                            objResult.X1 = objxy.X
                            objResult.y1 = objxy.Y
                        End If
                    End If

                    AddtoResults(objResult)

                    L1 = L1 + 1
                    ' Counted only for kept rows, so 101 accepted segments end the search.
                    If L1 > 100 Then
                        Exit Function
                    End If
                End If

                rstSplits.MoveNext()
            Loop

        End If

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddressType0", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Same range filtering and result building as FindAddressType0, but the query also requires
    ''' the segment's pre_dir to equal the first pipe part exactly while the name is a prefix match
    ''' on the second.
    ''' </summary>
    Private Function FindAddressType1() As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        Dim SplitType1() As String
        Dim isReversed As String
        Dim isValid As Boolean
        ' Type 1 form is pre-direction|name, so part 0 is the direction and part 1 the name.
        SplitType1 = m_StandardAddress.Split(CChar("|"))
        strSQL = "Select * from roadslayer where str_name like '" & SplitType1(1) & "%' and pre_dir = '" & SplitType1(0) & "'"
        If m_AddNum > -1 Then
            strSQL = strSQL & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
        End If
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"

        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Do Until rstSplits.EOF
                isReversed = rstSplits.Fields("reversed").Value
                isValid = False

                If m_AddNum = -1 Then
                    isValid = True
                Else
                    If isReversed = "N" Then
                        If m_AddNum >= rstSplits.Fields("lfrom").Value And m_AddNum <= rstSplits.Fields("lto").Value Then
                            isValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rfrom").Value And m_AddNum <= rstSplits.Fields("rto").Value Then
                            isValid = True
                        End If
                    Else
                        If m_AddNum >= rstSplits.Fields("lto").Value And m_AddNum <= rstSplits.Fields("lfrom").Value Then
                            isValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rto").Value And m_AddNum <= rstSplits.Fields("rfrom").Value Then
                            isValid = True
                        End If
                    End If
                End If
                If isValid = True Then
                    objResult = New clsXGGeoCodeResults()
                    If m_AddNum <= 0 Then
                        objResult.FullStreet = rstSplits.Fields("fullname").Value
                    Else
                        objResult.FullStreet = rstSplits.Fields("fullname").Value & " " & Format(m_AddNum, "")
                    End If

                    objResult.FeatureType = "ROAD"
                    If IsDBNull(rstSplits.Fields("city").Value) = False Then
                        objResult.City = rstSplits.Fields("city").Value
                    Else
                        objResult.City = ""
                    End If
                    If IsDBNull(rstSplits.Fields("county").Value) = False Then
                        objResult.County = rstSplits.Fields("county").Value
                    Else
                        objResult.County = ""
                    End If

                    If IsDBNull(rstSplits.Fields("state").Value) = False Then
                        objResult.State = rstSplits.Fields("state").Value
                    Else
                        objResult.State = ""
                    End If
                    If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then
                        objResult.ZipCode = rstSplits.Fields("zipcode").Value
                    Else
                        objResult.ZipCode = ""
                    End If
                    objResult.X1 = rstSplits.Fields("x1").Value
                    objResult.y1 = rstSplits.Fields("y1").Value
                    If m_AddNum > 0 Then
                        Dim objxy As clsXGGeoCodeXY = GetXYbyAddNum(m_AddNum, rstSplits.Fields("fid").Value)
                        If objxy Is Nothing = False Then
                            objResult.X1 = objxy.X
                            objResult.y1 = objxy.Y
                        End If
                    End If

                    AddtoResults(objResult)
                    L1 = L1 + 1
                    If L1 > 100 Then
                        Exit Function
                    End If
                End If
                rstSplits.MoveNext()
            Loop
        End If


L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddressType1", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Same as FindAddressType1 with a third exact condition on str_typ from the type 2 form
    ''' pre-direction|name|type.
    ''' </summary>
    Private Function FindAddressType2() As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        Dim SplitType2() As String
        Dim isReversed As String
        Dim IsValid As Boolean
        SplitType2 = m_StandardAddress.Split(CChar("|"))
        ' For N|MAIN|ST the query needs names starting with MAIN, pre_dir N and str_typ ST.
        strSQL = "Select * from roadslayer where str_name like '" & SplitType2(1) & "%' and pre_dir = '" & SplitType2(0) & "' and str_typ = '" & SplitType2(2) & "'"
        If m_AddNum > -1 Then
            strSQL = strSQL & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
        End If
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"

        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Do Until rstSplits.EOF
                isReversed = rstSplits.Fields("reversed").Value
                IsValid = False
                If m_AddNum = -1 Then
                    IsValid = True
                Else
                    If isReversed = "N" Then
                        If m_AddNum >= rstSplits.Fields("lfrom").Value And m_AddNum <= rstSplits.Fields("lto").Value Then
                            IsValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rfrom").Value And m_AddNum <= rstSplits.Fields("rto").Value Then
                            IsValid = True
                        End If
                    Else
                        If m_AddNum >= rstSplits.Fields("lto").Value And m_AddNum <= rstSplits.Fields("lfrom").Value Then
                            IsValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rto").Value And m_AddNum <= rstSplits.Fields("rfrom").Value Then
                            IsValid = True
                        End If
                    End If
                End If
                If IsValid = True Then
                    objResult = New clsXGGeoCodeResults()
                    If m_AddNum <= 0 Then
                        objResult.FullStreet = rstSplits.Fields("fullname").Value
                    Else
                        objResult.FullStreet = rstSplits.Fields("fullname").Value & " " & Format(m_AddNum, "")
                    End If

                    objResult.FeatureType = "ROAD"
                    If IsDBNull(rstSplits.Fields("city").Value) = False Then
                        objResult.City = rstSplits.Fields("city").Value
                    Else
                        objResult.City = ""
                    End If
                    If IsDBNull(rstSplits.Fields("county").Value) = False Then
                        objResult.County = rstSplits.Fields("county").Value
                    Else
                        objResult.County = ""
                    End If

                    If IsDBNull(rstSplits.Fields("state").Value) = False Then
                        objResult.State = rstSplits.Fields("state").Value
                    Else
                        objResult.State = ""
                    End If
                    If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then
                        objResult.ZipCode = rstSplits.Fields("zipcode").Value
                    Else
                        objResult.ZipCode = ""
                    End If
                    objResult.X1 = rstSplits.Fields("x1").Value
                    objResult.y1 = rstSplits.Fields("y1").Value
                    If m_AddNum > 0 Then
                        Dim objxy As clsXGGeoCodeXY = GetXYbyAddNum(m_AddNum, rstSplits.Fields("fid").Value)
                        If objxy Is Nothing = False Then
                            objResult.X1 = objxy.X
                            objResult.y1 = objxy.Y
                        End If
                    End If

                    AddtoResults(objResult)
                    L1 = L1 + 1
                    If L1 > 100 Then
                        Exit Function
                    End If
                End If

                rstSplits.MoveNext()
            Loop
        End If

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddressType2", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Same range filtering and result building for the type 4 form name|type, with no direction
    ''' condition.
    ''' </summary>
    Private Function FindAddressType4() As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstSplits As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim L1 As Integer
        Dim SplitType4() As String
        Dim isReversed As String
        Dim isValid As Boolean
        SplitType4 = m_StandardAddress.Split(CChar("|"))
        ' For OLD MILL|RD the query needs names starting with OLD MILL and str_typ RD.
        strSQL = "Select * from roadslayer where str_name like '" & SplitType4(0) & "%' and str_typ = '" & SplitType4(1) & "'"
        If m_AddNum > -1 Then
            strSQL = strSQL & " and " & Format(m_AddNum, "") & " >= low and " & Format(m_AddNum, "") & " <= high"
        End If
        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " ORDER BY FULLNAME"

        rstSplits = m_CN.GetRecordset(strSQL)
        If rstSplits Is Nothing = False Then
            Do Until rstSplits.EOF
                isReversed = rstSplits.Fields("reversed").Value
                isValid = False
                If m_AddNum = -1 Then
                    isValid = True
                Else
                    If isReversed = "N" Then
                        If m_AddNum >= rstSplits.Fields("lfrom").Value And m_AddNum <= rstSplits.Fields("lto").Value Then
                            isValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rfrom").Value And m_AddNum <= rstSplits.Fields("rto").Value Then
                            isValid = True
                        End If
                    Else
                        If m_AddNum >= rstSplits.Fields("lto").Value And m_AddNum <= rstSplits.Fields("lfrom").Value Then
                            isValid = True
                        End If
                        If m_AddNum >= rstSplits.Fields("rto").Value And m_AddNum <= rstSplits.Fields("rfrom").Value Then
                            isValid = True
                        End If
                    End If
                End If
                If isValid = True Then
                    objResult = New clsXGGeoCodeResults()
                    If m_AddNum <= 0 Then
                        objResult.FullStreet = rstSplits.Fields("fullname").Value
                    Else
                        objResult.FullStreet = rstSplits.Fields("fullname").Value & " " & Format(m_AddNum, "")
                    End If

                    objResult.FeatureType = "ROAD"
                    If IsDBNull(rstSplits.Fields("city").Value) = False Then
                        objResult.City = rstSplits.Fields("city").Value
                    Else
                        objResult.City = ""
                    End If
                    If IsDBNull(rstSplits.Fields("county").Value) = False Then
                        objResult.County = rstSplits.Fields("county").Value
                    Else
                        objResult.County = ""
                    End If

                    If IsDBNull(rstSplits.Fields("state").Value) = False Then
                        objResult.State = rstSplits.Fields("state").Value
                    Else
                        objResult.State = ""
                    End If
                    If IsDBNull(rstSplits.Fields("zipcode").Value) = False Then
                        objResult.ZipCode = rstSplits.Fields("zipcode").Value
                    Else
                        objResult.ZipCode = ""
                    End If
                    objResult.X1 = rstSplits.Fields("x1").Value
                    objResult.y1 = rstSplits.Fields("y1").Value
                    If m_AddNum > 0 Then
                        Dim objxy As clsXGGeoCodeXY = GetXYbyAddNum(m_AddNum, rstSplits.Fields("fid").Value)
                        If objxy Is Nothing = False Then
                            objResult.X1 = objxy.X
                            objResult.y1 = objxy.Y
                        End If
                    End If

                    AddtoResults(objResult)
                    L1 = L1 + 1
                    If L1 > 100 Then
                        Exit Function
                    End If
                End If

                rstSplits.MoveNext()
            Loop
        End If

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindAddressType4", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Places a house number along one road segment. It picks the side by parity, takes that side's
    ''' address range, converts the number into a distance along the segment, then walks the
    ''' segment's vertex pairs in pnts, ordered by pid, to the sub-segment holding that distance and
    ''' interpolates within it. Returns Nothing when the distance runs past the last sub-segment; a
    ''' missing road or point row ends in the error handler and also yields Nothing.
    ''' </summary>
    Private Function GetXYbyAddNum(ByVal argNum As Integer, ByVal argFID As Integer) As clsXGGeoCodeXY
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstXY As ADODB.Recordset
        Dim rstRoad As ADODB.Recordset
        Dim distOne As Double
        Dim isReversed As String
        Dim objRetVal As clsXGGeoCodeXY = Nothing
        Dim startRange As Integer
        Dim endRange As Integer
        Dim distinLink As Double
        Dim distPerUnit As Double
        Dim objXY As clsXGGeoCodeXY
        Dim sX As Double
        Dim sY As Double
        Dim sd As String
        ' Each pnts row is one sub-segment with x1,y1, x2,y2 and its len; pid order is the
        ' digitized direction.
        strSQL = "select * from pnts where fid = " & Format(argFID, "") & " order by pid"
        rstXY = m_CN.GetRecordset(strSQL)
        strSQL = "select * from roadslayer where fid = " & Format(argFID, "")
        rstRoad = m_CN.GetRecordset(strSQL)
        isReversed = rstRoad.Fields("reversed").Value
        ' oddevenl O means the left side carries odd numbers. With left O and right E, 151 goes to
        ' L and 150 to R.
        If IsOdd(argNum) Then
            If rstRoad.Fields("oddevenl").Value = "O" Then
                sd = "L"
            Else
                sd = "R"
            End If
        Else
            If rstRoad.Fields("oddevenl").Value = "O" Then
                sd = "R"
            Else
                sd = "L"
            End If
        End If

        ' When both sides share one code, or either side is B, the whole range is used instead of
        ' one side.
        If rstRoad.Fields("oddevenl").Value = rstRoad.Fields("oddevenr").Value Then
            sd = "B"
        Else
            If rstRoad.Fields("oddevenl").Value = "B" Then
                sd = "B"
            Else
                If rstRoad.Fields("oddevenr").Value = "B" Then
                    sd = "B"
                End If
            End If
        End If
        Select Case sd
            Case "B"
                ' Whole-range case: low and high first; if low is 0 the left range is tried, then
                ' the right one, with reversed segments swapping from and to so the start is the
                ' smaller number.
                startRange = rstRoad.Fields("low").Value
                endRange = rstRoad.Fields("high").Value
                If startRange = 0 Then
                    If isReversed = "N" Then
                        startRange = rstRoad.Fields("lfrom").Value
                        endRange = rstRoad.Fields("lto").Value
                    Else
                        startRange = rstRoad.Fields("lto").Value
                        endRange = rstRoad.Fields("lfrom").Value
                    End If
                    If startRange = 0 Then
                        If isReversed = "N" Then
                            startRange = rstRoad.Fields("rfrom").Value
                            endRange = rstRoad.Fields("rto").Value
                        Else
                            startRange = rstRoad.Fields("rto").Value
                            endRange = rstRoad.Fields("rfrom").Value
                        End If
                        ' All ranges zero: end is forced to 0 too, which makes the distance per
                        ' unit 0 and the result the first vertex.
                        If startRange = 0 Then
                            endRange = 0
                        End If
                    End If

                End If
            Case "L"
                ' Reversed segments store the range the other way, so to becomes the start; the
                ' walk below then runs from the last vertex backwards.
                If isReversed = "N" Then
                    startRange = rstRoad.Fields("lfrom").Value
                    endRange = rstRoad.Fields("lto").Value
                Else
                    startRange = rstRoad.Fields("lto").Value
                    endRange = rstRoad.Fields("lfrom").Value
                End If
            Case "R"
                If isReversed = "N" Then
                    startRange = rstRoad.Fields("rfrom").Value
                    endRange = rstRoad.Fields("rto").Value
                Else
                    startRange = rstRoad.Fields("rto").Value
                    endRange = rstRoad.Fields("rfrom").Value
                End If


        End Select
        distPerUnit = 0
        ' Guards against a zero or negative span; then every number maps to distance 0.
        If (endRange - startRange) > 0 Then
            distPerUnit = rstRoad.Fields("length").Value / (endRange - startRange)
        End If

        ' Example: range 100 to 200 on a 500-long segment gives 5 per unit, so 150 lies 250 along
        ' the road.
        distOne = (argNum - startRange) * distPerUnit
        distinLink = 0.0
        ' Distance 0 returns the first pnts row's start point, also for reversed segments.
        If distOne = 0 Then
            objXY = New clsXGGeoCodeXY()
            objXY.X = rstXY.Fields("x1").Value
            objXY.Y = rstXY.Fields("y1").Value
            GetXYbyAddNum = objXY
            Exit Function
        End If
        ' Forward walk: with sub-segments of 200 and 300, distance 250 passes the first (total
        ' 200) and lands one sixth of the way along the second, (250 - 200) / 300, from its x1,y1
        ' toward x2,y2.
        If isReversed = "N" Then
            Do Until rstXY.EOF
                If distOne <= distinLink + rstXY.Fields("len").Value Then
                    sX = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("x2").Value - rstXY.Fields("x1").Value)
                    sX = rstXY.Fields("x1").Value + sX
                    sY = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("y2").Value - rstXY.Fields("y1").Value)
                    sY = rstXY.Fields("y1").Value + sY
                    objXY = New clsXGGeoCodeXY()
                    objXY.X = sX
                    objXY.Y = sY
                    GetXYbyAddNum = objXY
                    Exit Function
                Else
                    distinLink = distinLink + rstXY.Fields("len").Value
                End If
                rstXY.MoveNext()
            Loop
        Else
            ' Reversed walk starts at the last sub-segment and interpolates from its x2,y2 toward
            ' x1,y1, so distance is measured from the far end of the digitized line.
            rstXY.MoveLast()
            Do Until rstXY.BOF
                If distOne <= distinLink + rstXY.Fields("len").Value Then
                    sX = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("x1").Value - rstXY.Fields("x2").Value)
                    sX = rstXY.Fields("x2").Value + sX
                    sY = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("y1").Value - rstXY.Fields("y2").Value)
                    sY = rstXY.Fields("y2").Value + sY
                    objXY = New clsXGGeoCodeXY()
                    objXY.X = sX
                    objXY.Y = sY
                    GetXYbyAddNum = objXY
                    Exit Function
                Else
                    distinLink = distinLink + rstXY.Fields("len").Value
                End If
                rstXY.MovePrevious()
            Loop


        End If

        ' Reached only when the distance is beyond the summed lengths; the return value is still
        ' Nothing.
        Exit Function

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_GetXYbyAddNum", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Milepoint version of GetXYbyAddNum: the segment's begmp to endmp span is mapped onto its
    ''' length, and the vertex walk always runs forward in pid order. Example: begmp 10, endmp 12
    ''' and length 10560 give 5280 per milepoint, so 10.5 lies 2640 along. Returns Nothing when the
    ''' milepoint lies past the end.
    ''' </summary>
    Private Function GetXYbyMP(ByVal argNum As Single, ByVal argFID As Integer) As clsXGGeoCodeXY
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstXY As ADODB.Recordset
        Dim rstRoad As ADODB.Recordset
        Dim distOne As Double
        Dim isReversed As String
        Dim objRetVal As clsXGGeoCodeXY = Nothing
        Dim endRange As Double
        Dim distinLink As Double
        Dim distPerUnit As Double
        Dim objXY As clsXGGeoCodeXY
        Dim sX As Double
        Dim sY As Double
        strSQL = "select * from pnts where fid = " & Format(argFID, "") & " order by pid"
        rstXY = m_CN.GetRecordset(strSQL)
        strSQL = "select * from roadslayer where fid = " & Format(argFID, "")
        rstRoad = m_CN.GetRecordset(strSQL)
        isReversed = rstRoad.Fields("reversed").Value
        ' Read as Double so fractional milepoints survive the subtraction.
        Dim startRange As Double = rstRoad.Fields("begmp").Value
        endRange = rstRoad.Fields("endmp").Value
        distPerUnit = 0
        If (endRange - startRange) > 0 Then
            distPerUnit = rstRoad.Fields("length").Value / (endRange - startRange)
        End If

        ' A milepoint below begmp gives a negative distance, which matches the first sub-segment
        ' and extrapolates before its start.
        distOne = (argNum - startRange) * distPerUnit
        distinLink = 0.0
        Do Until rstXY.EOF
            If distOne <= distinLink + rstXY.Fields("len").Value Then
                sX = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("x2").Value - rstXY.Fields("x1").Value)
                sX = rstXY.Fields("x1").Value + sX
                sY = ((distOne - distinLink) / rstXY.Fields("len").Value) * (rstXY.Fields("y2").Value - rstXY.Fields("y1").Value)
                sY = rstXY.Fields("y1").Value + sY
                objXY = New clsXGGeoCodeXY()
                objXY.X = sX
                objXY.Y = sY
                GetXYbyMP = objXY
                Exit Do
            Else
                distinLink = distinLink + rstXY.Fields("len").Value
            End If
            rstXY.MoveNext()
        Loop
        rstXY = Nothing
        rstRoad = Nothing
        Exit Function

L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_GetXYbyMP", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Searches the inter table by street names with optional county, zip and state, clearing
    ''' earlier results first. Comma parts are positional: street 1, street 2, county, zip, state.
    ''' Each row becomes an INTER result with UNK for null text and 0 for null coordinates; at most
    ''' 501 are added.
    ''' </summary>
    Public Function FindIntersection(ByVal argSearchString As String) As Integer
        If Not gvarErr.Design Then
            On Error GoTo Error_Handler
        End If
        gvarErr.Clear()
        Dim strSQL As String
        Dim rstInter As ADODB.Recordset
        Dim objResult As clsXGGeoCodeResults
        Dim cntInter As Integer
        Dim arrComma() As String
        strSQL = ""
        Dim fullStreet As String = ""
        Dim SearchString As String
        SearchString = argSearchString
        Dim arrStreets() As String
        ' Only the SQL fragments are reset; the m_County, m_Zip and m_State fields used by
        ' FindAddress are left as they were.
        ClearResults()
        m_StateSQL = ""
        m_ZipSQL = ""
        m_CountySQL = ""
        arrComma = SearchString.Split(CChar(","))
        ' County sits in the third comma field here, one later than in StandardizeAddress, because
        ' the first two fields are both streets. With five or more commas no case matches, the
        ' street text stays empty and the street1 pattern becomes '%%'.
        Select Case arrComma.Length - 1
            Case 0
                fullStreet = arrComma(0)
            Case 1
                fullStreet = arrComma(0) & "," & arrComma(1)
            Case 2
                fullStreet = arrComma(0) & "," & arrComma(1)
                ' "MAIN,ELM,KING" gives street1 like '%MAIN%', street2 like '%ELM%' and county
                ' like 'KING%'.
                If arrComma(2) <> "" Then
                    m_CountySQL = " county like '" & arrComma(2).Replace("'", "''") & "%'"

                End If
            Case 3
                fullStreet = arrComma(0) & "," & arrComma(1)

                If arrComma(2) <> "" Then
                    m_CountySQL = " county like '" & arrComma(2).Replace("'", "''") & "%'"

                End If
                If arrComma(3) <> "" Then
                    m_ZipSQL = " zipcode like '" & arrComma(3).Replace("'", "''") & "%'"

                End If
            Case 4
                fullStreet = arrComma(0) & "," & arrComma(1)

                If arrComma(2) <> "" Then
                    m_CountySQL = " county like '" & arrComma(2).Replace("'", "''") & "%'"

                End If
                If arrComma(3) <> "" Then
                    m_ZipSQL = " zipcode like '" & arrComma(3).Replace("'", "''") & "%'"

                End If
                If arrComma(4) <> "" Then
                    m_StateSQL = " state like '" & arrComma(4).Replace("'", "''") & "%'"

                End If
        End Select
        ' A trailing comma, as in "MAIN,", would split into an empty second street, so it is
        ' removed to get the one-street query.
        If fullStreet.EndsWith(",") Then
            fullStreet = fullStreet.Remove(fullStreet.Length - 1)
        End If
        arrStreets = fullStreet.Split(CChar(","))
        If arrStreets.Length = 1 Then
            ' One street searches street1 only; the second street, when given, must match street2,
            ' so the order of the names matters.
            strSQL = "select * from inter where street1 like '%" & arrStreets(0).Trim.Replace("'", "''") & "%' "
        Else
            If arrStreets.Length = 2 Then
                strSQL = "select * from inter where street1 like '%" & arrStreets(0).Trim.Replace("'", "''") & "%' "
                strSQL = strSQL & " and street2 like '%" & arrStreets(1).Trim.Replace("'", "''") & "%' "
            End If
        End If

        If m_CountySQL <> "" Then
            strSQL = strSQL & " and " & m_CountySQL
        End If
        If m_ZipSQL <> "" Then
            strSQL = strSQL & " and " & m_ZipSQL
        End If
        If m_StateSQL <> "" Then
            strSQL = strSQL & " and " & m_StateSQL
        End If
        strSQL = strSQL & " order by street1"
        rstInter = m_CN.GetRecordset(strSQL)

        If rstInter Is Nothing = False Then
            Do Until rstInter.EOF
                objResult = New clsXGGeoCodeResults()
                If IsDBNull(rstInter.Fields("location").Value) = False Then
                    objResult.FullStreet = rstInter.Fields("location").Value
                Else
                    objResult.FullStreet = "UNK"
                End If

                objResult.FeatureType = "INTER"
                If IsDBNull(rstInter.Fields("city").Value) = False Then
                    objResult.City = rstInter.Fields("city").Value
                Else
                    objResult.City = "UNK"
                End If
                If IsDBNull(rstInter.Fields("county").Value) = False Then
                    objResult.County = rstInter.Fields("county").Value
                Else
                    objResult.County = "UNK"

                End If
                If IsDBNull(rstInter.Fields("state").Value) = False Then
                    objResult.State = rstInter.Fields("state").Value
                Else
                    objResult.State = "UNK"

                End If
                If IsDBNull(rstInter.Fields("zipcode").Value) = False Then
                    objResult.ZipCode = rstInter.Fields("zipcode").Value
                    Debug.WriteLine(objResult.ZipCode)
                Else
                    objResult.ZipCode = "UNK"

                End If
                ' Null coordinates become 0 so the result can still be listed.
                If IsDBNull(rstInter.Fields("x1").Value) = False Then
                    objResult.X1 = rstInter.Fields("x1").Value
                Else
                    objResult.X1 = 0
                End If
                If IsDBNull(rstInter.Fields("y1").Value) = False Then
                    objResult.y1 = rstInter.Fields("y1").Value
                Else
                    objResult.y1 = 0
                End If

                AddtoResults(objResult)
                cntInter = cntInter + 1
                ' Checked after adding, so 501 results are added before the search stops.
                If cntInter > 500 Then
                    Exit Function
                End If

                rstInter.MoveNext()
            Loop

        End If
L_999:
        Exit Function
Error_Handler:
        With gvarErr
            .LogErr(.Number, "clsXGGeoCode.Error_in_FindIntersection", 0)
            .SetLastError(.Number)
        End With
        GoTo L_999
    End Function
    ''' <summary>
    ''' Leaves one empty slot rather than an empty array; the count of 0 is what marks the list as
    ''' empty.
    ''' </summary>
    Private Sub ClearResults()
        m_ResultsCnt = 0
        ReDim m_Results(m_ResultsCnt)
    End Sub
    ''' <summary>
    ''' Grows the array by one per result, keeping the array length equal to the count.
    ''' </summary>
    Private Sub AddtoResults(ByVal argResult As clsXGGeoCodeResults)
        m_ResultsCnt = m_ResultsCnt + 1
        ReDim Preserve m_Results(m_ResultsCnt - 1)
        m_Results(m_ResultsCnt - 1) = argResult
    End Sub
    ''' <summary>
    ''' Zero-based; indexes outside 0 to ResultsCnt - 1 raise an IndexOutOfRangeException, since
    ''' there is no handler here.
    ''' </summary>
    Public Function GetResultsbyIndex(ByVal argIndex As Integer) As clsXGGeoCodeResults
        GetResultsbyIndex = m_Results(argIndex)
    End Function
    ''' <summary>
    ''' Reconnects to the given database and returns one string per distinct state, place and point,
    ''' formatted STATE_PLACENAME_X_Y, e.g. WA_CITY HALL_1000_2000. Rows whose X1 is 0 are left out.
    ''' Returns Nothing if the connection or query fails.
    ''' </summary>
    Public Function GetPlaces(ByVal argGSE As String) As String()

        Dim L As Integer = 0
        Dim strSQL As String
        Dim rstPlaces As ADODB.Recordset
        Dim retVal() As String
        If InitializeAddressSearch(argGSE) = True Then
            strSQL = "select  state, placename, x1, y1 from addresslayer group by  state, placename, x1, y1 order by state, placename "
            rstPlaces = m_CN.GetRecordset(strSQL)
            If rstPlaces Is Nothing = False Then
                ' Moving to the last row makes the provider report the full RecordCount, which
                ' sizes the array before the read loop.
                If rstPlaces.EOF = False Then
                    rstPlaces.MoveLast()
                    L = rstPlaces.RecordCount
                    rstPlaces.MoveFirst()
                End If

                ' An empty recordset gives ReDim to -1, an empty array, so callers get an empty
                ' array rather than Nothing.
                ReDim retVal(L - 1)
                L = 0
                Do Until rstPlaces.EOF
                    ' Points without a location are skipped, so fewer strings than rows may be
                    ' filled.
                    If Not (rstPlaces.Fields("X1").Value = 0) Then
                        L = L + 1
                        retVal(L - 1) = rstPlaces.Fields("state").Value.ToString & "_" & rstPlaces.Fields("placename").Value.ToString & "_" & rstPlaces.Fields("x1").Value.ToString & "_" & rstPlaces.Fields("y1").Value.ToString
                    End If


                    rstPlaces.MoveNext()
                Loop
                ' Shrinks the array to the filled entries; 10 rows with 2 at X1 0 leave 8 strings.
                ReDim Preserve retVal(L - 1)
                rstPlaces = Nothing
                Return retVal
            Else
                Return Nothing
            End If


        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Shows a modal list of states and places and returns the chosen list item, with its X and Y
    ''' through retX and retY. Returns Nothing with zeros when the lists cannot be built or the user
    ''' cancels. Both list calls reconnect to argGSE before the form opens.
    ''' </summary>
    Public Function SelectPlaces(ByVal argGSE As String, ByRef retX As Double, ByRef retY As Double) As String
        ' A form left from an earlier accepted selection is disposed before a new one is made.
        If m_frmSelect Is Nothing = False Then
            m_frmSelect.Dispose()
            m_frmSelect = Nothing
        End If
        retX = 0
        retY = 0
        Dim arrState() As String = GetStates(argGSE)
        If arrState Is Nothing = False Then
            Dim arrPlaces() As String = GetPlaces(argGSE)
            If arrPlaces Is Nothing = False Then
                m_frmSelect = New frmSelect()
                m_frmSelect.SetPlaces(arrState, arrPlaces)
                ' Blocks until the user closes the form.
                m_frmSelect.ShowDialog()
                If m_frmSelect.Cancel = False Then
                    ' The form's X and Y are converted with Val, so text that is not a number
                    ' gives 0.
                    retX = Val(m_frmSelect.X)
                    retY = Val(m_frmSelect.Y)
                    ' On acceptance the form stays in m_frmSelect until the next selection call
                    ' disposes it.
                    Return m_frmSelect.ListBox1.SelectedItem.ToString
                Else
                    m_frmSelect.Dispose()
                    m_frmSelect = Nothing
                    Return Nothing
                End If


            Else
                Return Nothing
            End If


        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same flow as SelectPlaces but the second list holds counties, built by GetCounties.
    ''' </summary>
    Public Function SelectCounty(ByVal argGSE As String, ByRef retX As Double, ByRef retY As Double) As String
        If m_frmSelect Is Nothing = False Then
            m_frmSelect.Dispose()
            m_frmSelect = Nothing
        End If
        retX = 0
        retY = 0
        Dim arrState() As String = GetStates(argGSE)
        If arrState Is Nothing = False Then
            Dim arrCounty() As String = GetCounties(argGSE)
            If arrCounty Is Nothing = False Then
                m_frmSelect = New frmSelect()
                m_frmSelect.SetPlaces(arrState, arrCounty)
                m_frmSelect.ShowDialog()
                If m_frmSelect.Cancel = False Then
                    retX = Val(m_frmSelect.X)
                    retY = Val(m_frmSelect.Y)
                    Return m_frmSelect.ListBox1.SelectedItem.ToString
                Else
                    m_frmSelect.Dispose()
                    m_frmSelect = Nothing
                    Return Nothing
                End If


            Else
                Return Nothing
            End If


        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' County version of GetPlaces: reconnects, returns STATE_COUNTY_X_Y strings for rows whose X1
    ''' is not 0, or Nothing on failure.
    ''' </summary>
    Public Function GetCounties(ByVal argGSE As String) As String()

        Dim L As Integer = 0
        Dim strSQL As String
        Dim rstPlaces As ADODB.Recordset
        Dim retVal() As String
        If InitializeAddressSearch(argGSE) = True Then
            strSQL = "select  state, county, x1, y1 from addresslayer group by  state, county, x1, y1 order by state, county "
            rstPlaces = m_CN.GetRecordset(strSQL)
            If rstPlaces Is Nothing = False Then
                If rstPlaces.EOF = False Then
                    rstPlaces.MoveLast()
                    L = rstPlaces.RecordCount
                    rstPlaces.MoveFirst()
                End If

                ReDim retVal(L - 1)
                L = 0
                Do Until rstPlaces.EOF
                    If Not (rstPlaces.Fields("X1").Value = 0) Then
                        L = L + 1
                        retVal(L - 1) = rstPlaces.Fields("state").Value.ToString & "_" & rstPlaces.Fields("county").Value.ToString & "_" & rstPlaces.Fields("x1").Value.ToString & "_" & rstPlaces.Fields("y1").Value.ToString
                    End If


                    rstPlaces.MoveNext()
                Loop
                ReDim Preserve retVal(L - 1)
                rstPlaces = Nothing
                Return retVal
            Else
                Return Nothing
            End If


        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Reconnects and returns each distinct state in alphabetical order; unlike the place and
    ''' county lists, no rows are skipped, and an empty table gives an empty array.
    ''' </summary>
    Public Function GetStates(ByVal argGSE As String) As String()
        Dim cnt As Integer = 0
        Dim strSQL As String
        Dim rstPlaces As ADODB.Recordset
        Dim strValues() As String
        If InitializeAddressSearch(argGSE) = True Then
            strSQL = "select state from addresslayer group by state order by state"
            rstPlaces = m_CN.GetRecordset(strSQL)
            If rstPlaces Is Nothing = False Then
                If rstPlaces.EOF = False Then
                    rstPlaces.MoveLast()
                    cnt = rstPlaces.RecordCount
                    rstPlaces.MoveFirst()
                End If

                ReDim strValues(cnt - 1)
                cnt = 0
                Do Until rstPlaces.EOF
                    cnt = cnt + 1
                    strValues(cnt - 1) = rstPlaces.Fields("state").Value.ToString
                    rstPlaces.MoveNext()
                Loop
                rstPlaces = Nothing
                Return strValues
            Else
                Return Nothing
            End If


        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    '''  Pass Back X,Y from search. Function adds to XGFeature to specifiy different features (Road Selected, Intersection Selected, etc).
    ''' </summary>
    ''' <param name="argX">X Coordinate</param>
    ''' <param name="argY">Y Coordinate</param>
    ''' <param name="argWidth">Width ie 1 - 1 meiter tolerance</param>
    ''' <param name="argFeatures">Returns Features in Calculate Address in XGFeatures array. True or False ..default false</param>
    ''' <returns>Boolean  TRUE or FALSE meaning result was found or not.</returns>
    Public Function CalculateAddress(ByVal argX As Double, ByVal argY As Double, ByVal argWidth As Double, Optional ByVal argFeatures As Boolean = False) As Boolean

        ' Reverse geocoding for one point. It resets the outputs, then scans a square of half-size
        ' argWidth three times: intersections (first id kept), address points (nearest one gives
        ' CalcPlace), and road sub-segments (nearest perpendicular foot gives the street, county,
        ' state, milepoint and interpolated house number). Returns True only when a road segment
        ' was picked; the intersection and place results are set even when it returns False.
        ' Errors are not caught here and reach the caller.
        Dim minDist As Double
        Dim strSQL As String
        Dim curDist As Double
        Dim rstCalc As ADODB.Recordset
        Dim Placename As String
        Dim Fulladd As String
        Dim P1 As PointF
        Dim P2 As PointF
        Dim P0 As PointF
        Dim PD1 As PointF
        Dim PD2 As PointF
        Dim PDP0 As PointF
        Dim PDP1 As PointF
        Dim unitsPerFoot As Double
        Dim LenO As Double
        Dim RFrom As Integer
        Dim RTo As Integer
        Dim LFrom As Integer
        Dim LTo As Integer
        Dim MP1 As Double
        Dim MP2 As Double
        Dim intAdd As Integer
        Dim END_FEET As Double
        Dim sta1 As Double
        Dim PickUpNbr As Integer
        Dim Street As String = ""
        Dim reversed As String = ""
        Dim objF As clsXGFeature = Nothing
        Dim cntF As Integer = 0
        Dim hasPlace As Boolean

        ' CalcCounty and CalcState are not reset here; they change only when a road is picked.
        m_CalcFeatures = Nothing
        m_CalcMP = ""
        m_CalcAddress = ""
        m_CalcPlace = ""
        m_CalcStreet = ""
        m_IDPlace = -1
        m_IDAddress = -1
        m_IDIntersection = -1
        m_IDRoad = -1

        ' Square search window; e.g. point (1000, 2000) with width 50 spans 950 to 1050 by 1950 to
        ' 2050, with strict inequalities at the edges.
        Dim curXmin As Double = argX - argWidth 'TOLERANCE
        Dim curXmax As Double = argX + argWidth
        Dim curYmin As Double = argY - argWidth
        Dim curYmax As Double = argY + argWidth


        strSQL = "SELECT [ID], Y1, X1, LOCATION "
        strSQL = strSQL & " FROM [inter] "
        strSQL = strSQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
        strSQL = strSQL.Replace("[X1]", curXmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[X2]", curXmax.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y1]", curYmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y2]", curYmax.ToString(System.Globalization.CultureInfo.InvariantCulture))


        rstCalc = m_CN.GetRecordset(strSQL)
        If rstCalc Is Nothing = False Then
            If rstCalc.EOF = False Then

                ' Only the first returned intersection's id is kept; the query has no ORDER BY, so
                ' which one is first depends on the database.
                m_IDIntersection = rstCalc.Fields("id").Value
                ' Every intersection in the window becomes a feature only when features were asked
                ' for.
                If argFeatures = True Then
                    Do Until rstCalc.EOF = True

                        cntF = cntF + 1
                        ReDim Preserve m_CalcFeatures(cntF - 1)
                        objF = New clsXGFeature()
                        m_CalcFeatures(cntF - 1) = objF
                        objF.Type = clsXGFeature.FeatureType.XGFIntersection
                        objF.ID = rstCalc.Fields("ID").Value
                        objF.X1 = rstCalc.Fields("x1").Value
                        objF.Y1 = rstCalc.Fields("y1").Value
                        objF.FullName = rstCalc.Fields("location").Value
                        rstCalc.MoveNext()
                    Loop

                End If

            End If

        End If

        ' The newer schema's * brings muid_g and the other columns read below; the older list
        ' names only the columns the loop needs.
        If Val(m_dbVersion) > 10 Then
            strSQL = "SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
            strSQL = strSQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
        Else
            strSQL = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName "
            strSQL = strSQL & " FROM qryaddsessions "
            strSQL = strSQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
        End If

        strSQL = strSQL.Replace("[X1]", curXmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[X2]", curXmax.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y1]", curYmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y2]", curYmax.ToString(System.Globalization.CultureInfo.InvariantCulture))


        rstCalc = m_CN.GetRecordset(strSQL)
        ' Sentinel larger than any real distance so the first address point always becomes the
        ' current nearest.
        minDist = 999999999.0#
        If rstCalc Is Nothing = False Then
            Do Until rstCalc.EOF

                If argFeatures = True Then
                    cntF = cntF + 1
                    ReDim Preserve m_CalcFeatures(cntF - 1)
                    objF = New clsXGFeature()
                    m_CalcFeatures(cntF - 1) = objF
                    objF.Type = clsXGFeature.FeatureType.XGFAddress
                    objF.ID = rstCalc.Fields("ID").Value
                    objF.X1 = rstCalc.Fields("x1").Value
                    objF.Y1 = rstCalc.Fields("y1").Value
                    If IsDBNull(rstCalc.Fields("fulladd").Value) = False Then
                        objF.FullName = rstCalc.Fields("fulladd").Value
                    Else
                        objF.FullName = ""
                    End If
                    If IsDBNull(rstCalc.Fields("placename").Value) = False Then
                        objF.PlaceName = rstCalc.Fields("placename").Value
                    Else
                        objF.PlaceName = ""
                    End If
                    ' Address points with an empty or UNK full address are reported as places.
                    If objF.FullName.StartsWith("UNK") Or objF.FullName = "" Then
                        objF.Type = clsXGFeature.FeatureType.XGPlace
                    End If
                    If IsDBNull(rstCalc.Fields("layername").Value) = False Then
                        objF.LayerName = rstCalc.Fields("layername").Value
                    End If
                    If Val(m_dbVersion) > 10 Then
                        If IsDBNull(rstCalc.Fields("muid_g").Value) = False Then
                            objF.MUIDG = rstCalc.Fields("muid_g").Value
                        End If
                    End If


                End If
                ' Straight-line distance from the input point to the address point.
                curDist = (((argX - rstCalc.Fields("X1").Value) ^ 2) + ((argY - rstCalc.Fields("Y1").Value) ^ 2)) ^ 0.5
                If curDist < minDist Then
                    minDist = curDist

                    If IsDBNull(rstCalc.Fields("fulladd").Value) = False Then
                        Fulladd = rstCalc.Fields("fulladd").Value
                    Else
                        Fulladd = ""

                    End If
                    If IsDBNull(rstCalc.Fields("placename").Value) = False Then
                        Placename = rstCalc.Fields("placename").Value
                    Else
                        Placename = ""
                    End If
                    ' Both ids get the nearest address point's id; later nearer points overwrite
                    ' them.
                    m_IDPlace = rstCalc.Fields("id").Value
                    m_IDAddress = rstCalc.Fields("id").Value
                    If Fulladd.ToUpper.StartsWith("UNK") Then
                        Fulladd = ""
                    End If
                    ' Text for an empty or UNK address falls back to the place name; the distance
                    ' is rounded to a whole number, e.g. 12.6 shows as "Place: CITY HALL (Dist:
                    ' 13)".
                    If Fulladd = "" Then
                        m_CalcPlace = "Place: " & Placename & " (Dist: " & Format(curDist, "0") & ")"
                    Else
                        m_CalcPlace = "Place: " & Fulladd & " (Dist: " & Format(curDist, "0") & ")"
                    End If


                End If
                rstCalc.MoveNext()
            Loop
        End If

        ' Joins each sub-segment with its road so range, milepoint, direction and length are at
        ' hand. A row is returned when either end of the sub-segment lies inside the window, so a
        ' long sub-segment crossing the window with both ends outside is not seen.
        strSQL = "SELECT PNTS.FID, roadslayer.id, ROADSLAYER.FULLNAME, PNTS.x1, PNTS.y1, PNTS.x2, PNTS.y2, PNTS.LEN, PNTS.STA, roadslayer.county, roadslayer.state, "
        strSQL = strSQL & " ROADSLAYER.LFROM, ROADSLAYER.LTO, ROADSLAYER.RFROM, ROADSLAYER.RTO, ROADSLAYER.BEGMP, ROADSLAYER.ENDMP, ROADSLAYER.REVERSED, roadslayer.length "
        strSQL = strSQL & " FROM PNTS INNER JOIN ROADSLAYER ON PNTS.FID = ROADSLAYER.FID "
        strSQL = strSQL & "WHERE(((PNTS.x1) > [X1] And (PNTS.x1) < [X2]) And ((PNTS.y1) > [Y1] And (PNTS.y1) < [Y2])) Or (((PNTS.x2) > [X1] And (PNTS.x2) < [X2]) And ((PNTS.y2) > [Y1] And (PNTS.y2) < [Y2])) "
        strSQL = strSQL.Replace("[X1]", curXmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[X2]", curXmax.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y1]", curYmin.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strSQL = strSQL.Replace("[Y2]", curYmax.ToString(System.Globalization.CultureInfo.InvariantCulture))

        rstCalc = m_CN.GetRecordset(strSQL)
        Debug.WriteLine(strSQL)
        ' Sentinel for the nearest-road search; PickUpNbr -1 means no segment picked yet.
        minDist = 99999999.0#
        PickUpNbr = -1

        If rstCalc Is Nothing = False Then
            Do Until rstCalc.EOF
                If argFeatures = True Then
                    cntF = cntF + 1
                    ReDim Preserve m_CalcFeatures(cntF - 1)
                    objF = New clsXGFeature()
                    m_CalcFeatures(cntF - 1) = objF
                    objF.Type = clsXGFeature.FeatureType.XGFRoad
                    objF.ID = rstCalc.Fields("FID").Value
                    objF.X1 = rstCalc.Fields("x1").Value
                    objF.Y1 = rstCalc.Fields("y1").Value
                    objF.X2 = rstCalc.Fields("x2").Value
                    objF.Y2 = rstCalc.Fields("y2").Value
                    If IsDBNull(rstCalc.Fields("fullname").Value) = False Then
                        objF.FullName = rstCalc.Fields("fullname").Value
                    Else
                        objF.FullName = ""
                    End If
                End If

                P1 = New PointF()  'X1 Road Endpoints
                P2 = New PointF()  'X2 Road Endpoints
                P0 = New PointF()
                P0.X = argX 'Test Point
                P0.Y = argY
                P1.X = rstCalc.Fields("x1").Value
                P1.Y = rstCalc.Fields("y1").Value
                P2.X = rstCalc.Fields("x2").Value
                P2.Y = rstCalc.Fields("y2").Value
                hasPlace = True


                ' After this call the code treats curXmin and curYmin as the foot of the
                ' perpendicular from the input point onto the line through P1 and P2, and the
                ' window bounds are no longer read as bounds.
                If GetPerp(curXmin, curYmin, P1, P2, P0) = True Then
                    ' The foot must lie between the endpoints in x and in y, i.e. on the
                    ' sub-segment itself rather than on its extension.
                    If P1.X > P2.X Then
                        If curXmin <= P1.X And curXmin >= P2.X Then
                            'HAS PLACE
                        Else
                            hasPlace = False

                        End If
                    Else
                        If curXmin <= P2.X And curXmin >= P1.X Then
                            'HAS PLACE
                        Else
                            hasPlace = False

                        End If
                    End If
                    If hasPlace = True Then
                        If P1.Y > P2.Y Then
                            If curYmin <= P1.Y And curYmin >= P2.Y Then
                                'HAS PLACE
                            Else
                                hasPlace = False

                            End If
                        Else
                            If curYmin <= P2.Y And curYmin >= P1.Y Then
                                'HAS PLACE
                            Else
                                hasPlace = False

                            End If
                        End If
                    End If
                    If hasPlace = True Then

                        ' Distance from the input point to the foot; the sub-segment with the
                        ' smallest one wins.
                        curDist = (((argX - curXmin) ^ 2) + ((argY - curYmin) ^ 2)) ^ 0.5
                        If curDist < minDist Then
                            Debug.WriteLine(rstCalc.Fields("reversed").Value)

                            ' PD1 is where numbering and stationing start: P1 for a normal
                            ' segment, P2 for a reversed one.
                            If rstCalc.Fields("reversed").Value = "N" Then
                                PD1 = P1
                                PD2 = P2
                            Else
                                PD1 = P2
                                PD2 = P1
                            End If
                            PDP0 = New PointF()
                            PDP0.X = curXmin
                            PDP0.Y = curYmin
                            PDP1 = P0
                            ' Everything needed after the loop is copied now, because the
                            ' recordset moves on.
                            PickUpNbr = rstCalc.Fields("fid").Value
                            If IsDBNull(rstCalc.Fields("fullname").Value) = False Then
                                Street = rstCalc.Fields("fullname").Value
                            Else
                                Street = ""
                            End If
                            If IsDBNull(rstCalc.Fields("county").Value) = False Then
                                m_CalcCounty = rstCalc.Fields("county").Value
                            Else
                                m_CalcCounty = ""
                            End If
                            If IsDBNull(rstCalc.Fields("state").Value) = False Then
                                m_CalcState = rstCalc.Fields("state").Value
                            Else
                                m_CalcState = ""
                            End If
                            m_CalcStreet = Street
                            LenO = rstCalc.Fields("len").Value
                            RFrom = rstCalc.Fields("rfrom").Value
                            LFrom = rstCalc.Fields("lfrom").Value
                            RTo = rstCalc.Fields("rto").Value
                            LTo = rstCalc.Fields("lto").Value
                            ' Zero ranges are filled from the other side so interpolation has a
                            ' usable start and end: lfrom 0, lto 0, rfrom 101, rto 199 become
                            ' LFrom 101, LTo 101, RFrom 101, RTo 199.
                            If LFrom = 0 Then
                                LFrom = RFrom

                            End If
                            If RFrom = 0 Then
                                RFrom = LFrom

                            End If
                            If LTo = 0 Then
                                LTo = LFrom

                            End If
                            If RTo = 0 Then
                                RTo = LTo

                            End If

                            ' END_FEET is the road's whole length and is the divisor of every rate
                            ' below, so it must not be zero.
                            END_FEET = rstCalc.Fields("length").Value
                            reversed = rstCalc.Fields("reversed").Value
                            ' sta is taken as the distance along the road at the end of this
                            ' sub-segment, so sta minus len is its start.
                            sta1 = rstCalc.Fields("sta").Value
                            If IsDBNull(rstCalc.Fields("begmp").Value) = False Then
                                MP1 = rstCalc.Fields("begmp").Value
                            Else
                                MP1 = 0
                            End If
                            If IsDBNull(rstCalc.Fields("endmp").Value) = False Then
                                MP2 = rstCalc.Fields("endmp").Value
                            Else
                                MP2 = 0
                            End If
                            m_IDRoad = rstCalc.Fields("id").Value
                            minDist = curDist

                        End If

                    End If

                Else

                End If
                rstCalc.MoveNext()
            Loop
            ' Only a picked segment yields an address; with none, only the intersection and place
            ' results remain.
            If PickUpNbr <> -1 Then

                If argFeatures = True Then
                    ' The picked segment was itself added to the features, so the array exists;
                    ' one slot is added at its end for the perpendicular foot.
                    cntF = m_CalcFeatures.Length
                    ReDim Preserve m_CalcFeatures(cntF)
                    objF = New clsXGFeature()
                    m_CalcFeatures(cntF) = objF
                    objF.Type = clsXGFeature.FeatureType.XGFPointPerp
                    objF.ID = 1
                    objF.X1 = PDP0.X
                    objF.Y1 = PDP0.Y
                    objF.X2 = 0
                    objF.Y2 = 0
                    objF.FullName = Street
                    objF.LayerName = "Perpendicular Point"

                End If


                ' Milepoints are shown only when the segment has an increasing range.
                If MP2 > MP1 Then
                    ' There are MPs lets display them.
                    curDist = sta1 - LenO + (((PDP0.X - PD1.X) ^ 2 + (PDP0.Y - PD1.Y) ^ 2) ^ 0.5)
                    ' Distance along the road is scaled into the milepoint span: sta 300, len 100
                    ' and 40 from PD1 give 240; with MP 10 to 12 over length 480 this is 10 + 240
                    ' * 2 / 480, shown as "11.00 MP - " plus the street.
                    curDist = MP1 + curDist * (MP2 - MP1) / END_FEET
                    m_CalcMP = Format(curDist, "0.00") & " MP - " & Street
                End If
                ' Decides from the input point, the start point and the foot which side of the
                ' road the point lies on; True selects the left range.
                If PickPointLeft(PDP1, PD1, PDP0) = True Then
                    Debug.WriteLine(PickUpNbr & "," & Street & " Left")
                    If reversed = "N" Then
                        ' Rate of house numbers per unit of length: LFrom 101, LTo 199 and length
                        ' 490 give 0.2.
                        unitsPerFoot = (LTo - LFrom) / END_FEET
                        curDist = sta1 - LenO + (((PDP0.X - PD1.X) ^ 2 + (PDP0.Y - PD1.Y) ^ 2) ^ 0.5)
                        ' Assigning to an Integer rounds to the nearest whole number, ties to
                        ' even; at 245 along, 101 + 49 gives 150.
                        intAdd = LFrom + (curDist * unitsPerFoot)

                        ' Keeps the number on the same odd or even side as the range start: 150
                        ' against an odd LFrom 101 becomes 151.
                        If IsOdd(LFrom) = True Then
                            If IsOdd(intAdd) = False Then
                                intAdd += 1
                            End If
                        Else
                            If IsOdd(intAdd) = True Then
                                intAdd += 1
                            End If
                        End If

                        m_CalcAddress = intAdd.ToString & " " & Street
                    Else
                        ' Reversed segments count from LTo toward LFrom and measure the distance
                        ' from the other end of the road.
                        unitsPerFoot = (LFrom - LTo) / END_FEET
                        ' Distance from the far end: length minus the sub-segment's station plus
                        ' the offset from PD1 to the foot.
                        curDist = END_FEET - sta1 + (((PDP0.X - PD1.X) ^ 2 + (PDP0.Y - PD1.Y) ^ 2) ^ 0.5)
                        intAdd = LTo + (curDist * unitsPerFoot)

                        If IsOdd(LTo) = True Then
                            If IsOdd(intAdd) = False Then
                                intAdd += 1
                            End If
                        Else
                            If IsOdd(intAdd) = True Then
                                intAdd += 1
                            End If
                        End If

                        m_CalcAddress = intAdd.ToString & " " & Street

                    End If
                Else
                    Debug.WriteLine(PickUpNbr & "," & Street & " Right")
                    ' Right side: same interpolation and parity correction using the right range.
                    If reversed = "N" Then
                        unitsPerFoot = (RTo - RFrom) / END_FEET
                        curDist = sta1 - LenO + (((PDP0.X - PD1.X) ^ 2 + (PDP0.Y - PD1.Y) ^ 2) ^ 0.5)
                        intAdd = RFrom + (curDist * unitsPerFoot)
                        If IsOdd(RFrom) = True Then
                            If IsOdd(intAdd) = False Then
                                intAdd += 1
                            End If
                        Else
                            If IsOdd(intAdd) = True Then
                                intAdd += 1
                            End If
                        End If
                        m_CalcAddress = intAdd.ToString & " " & Street
                    Else
                        ' Reversed right side starts at RTo and counts toward RFrom.
                        unitsPerFoot = (RFrom - RTo) / END_FEET
                        curDist = END_FEET - sta1 + (((PDP0.X - PD1.X) ^ 2 + (PDP0.Y - PD1.Y) ^ 2) ^ 0.5)

                        intAdd = RTo + (curDist * unitsPerFoot)

                        If IsOdd(RTo) = True Then
                            If IsOdd(intAdd) = False Then
                                intAdd += 1
                            End If
                        Else
                            If IsOdd(intAdd) = True Then
                                intAdd += 1
                            End If
                        End If

                        m_CalcAddress = intAdd.ToString & " " & Street

                    End If
                End If
                ' A road was picked, so CalcAddress and CalcStreet now hold its interpolated
                ' address and name.
                CalculateAddress = True
            Else
                Debug.WriteLine(PickUpNbr & "," & Street & " ")
                ' The window held sub-segments but no perpendicular foot landed on one of them.
                CalculateAddress = False
            End If
        Else
            CalculateAddress = False

        End If

    End Function

End Class
