Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Net
Imports Newtonsoft.Json
Imports System.Text
Imports System.Data.Odbc
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Data.OleDb

''' <summary>
''' Z-Tools' global module: shared types, the g_ globals every tool reads, and the file, LAS, CSV and
''' ogr2ogr helpers the tools call (most taken over from 008's modGsGOAM).
''' </summary>
Module modFeaturestoPointCloud
    ''' <summary>
    ''' A PNT2D tagged with an integer zone and a layer name.
    ''' </summary>
    Public Structure DeedUTM
        Public pnt2d As PNT2D
        Public iZone As Integer
        Public layer As String
    End Structure
    ''' <summary>
    ''' Despite the name the structure carries Z; across this module X is longitude or easting, Y
    ''' latitude or northing and Z elevation, and all three start at 0.
    ''' </summary>
    Public Structure PNT2D
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure
    Public Structure geo_json
        Dim type As String
        Dim properties As String
        Dim geometry As String
    End Structure

    ''' <summary>
    ''' Passed to Decrypt by CheckLicenseGo; Encrypt and Decrypt use only the first eight characters
    ''' of a key as the DES key.
    ''' </summary>
    Friend Const g_Key As String = "YOUR_KEY"
    ''' <summary>
    ''' The text before "|" is a display label and the proj4 definition follows it, so the string
    ''' has to be split before it can serve as an SRS.
    ''' </summary>
    Friend Const g_KYSZProj4 As String = "KY Single Zone(3089) | +proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=us-ft +no_defs"
    ''' <summary>
    ''' g_4326 is plain WGS84 longitude/latitude; ProcessCSVtoGeoJSON2 uses it as the target SRS,
    ''' and as the source when none is given. g_3857 is the spherical Mercator of tiled web maps.
    ''' </summary>
    Friend Const g_4326 As String = "+proj=longlat +datum=WGS84 +no_defs"
    Friend Const g_3857 As String = "+proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"
    ''' <summary>
    ''' Base addresses of tiled imagery map services.
    ''' </summary>
    Friend Const g_MapImagery As String = "https://services.arcgisonline.com/arcgis/rest/services/World_Imagery/MapServer"
    Friend Const g_MapKyBaseMap As String = "https://kygisserver.ky.gov/arcgis/rest/services/WGS84WM_Services/Ky_Imagery_Phase3_3IN_WGS84WM/MapServer"
    Friend Const g_MapTnImagery As String = "https://tnmap.tn.gov/arcgis/rest/services/BASEMAPS/IMAGERY_WEB_MERCATOR/MapServer"

    Friend g_Form As frmMain
    ''' <summary>
    ''' Folder and tool paths filled in at startup; the helpers below build file paths by appending
    ''' "\" and a name to them.
    ''' </summary>
    Friend g_rootProjects As String = ""
    Friend g_rootFolder As String = ""
    Friend g_RootData As String = "" 'envar root for data
    Friend g_Project As String = ""
    Friend g_pdalPath As String = ""
    Friend g_QGISpath As String = ""
    Friend g_CCexe As String = ""
    Friend g_GsViewerEXE As String = ""
    Friend g_3DLicense As String = ""
    Friend g_isStandAlone As Boolean = False
    Friend g_IsTrial As Boolean = False
    Friend g_Account As String = ""
    Friend g_ProjectionDefault As String = ""
    Friend g_ProjectionGlobal As String = ""
    Friend g_CustomMap As String = ""
    ''' <summary>
    ''' Read by frmZMap; a value of zero or less makes the map fall back to 19.
    ''' </summary>
    Friend g_MaxZoom As Integer = 21
    ''' <summary>
    ''' Starting zoom and centre of the map tool.
    ''' </summary>
    Friend g_ZMapZoom As Integer = 3
    Friend g_ZMapLat As Double = 38
    Friend g_ZMapLng As Double = -84
    ''' <summary>
    ''' A running estimate of data pulled over ODBC, added to by GetODBCDataSet at 30 bytes per cell
    ''' for the connections it singles out by host name.
    ''' </summary>
    Friend g_bytes As Integer = 0
    Friend g_frmPub As frmPublisher = Nothing
    ''' <summary>
    ''' One error record as stored by AddGsGOErr; nothing in this module removes entries, so the
    ''' list grows for the life of the process.
    ''' </summary>
    Friend Structure GsGoErr
        Dim errDate As DateTime
        Dim errMod As String
        Dim errFunction As String
        Dim errMessage As String
    End Structure
    Friend g_GsGoErrList As New List(Of GsGoErr)

    ''' <summary>
    ''' Builds the two-table layer dataset: GsLayer with the caller's fields plus fixed geometry
    ''' columns, then a Settings table with columns only.
    ''' </summary>
    Friend Function BuildGseXMLDataset2(ByVal fldList As List(Of String)) As DataSet
        Try
            Dim ds As New DataSet
            Dim tbl As DataTable = ds.Tables.Add("GsLayer")

            Dim f As String()
            Dim dcol As DataColumn
            ' Each entry is name, name^type or name^type^length; empty entries are skipped, and an
            ' entry with no "^" becomes a string column.
            For Each sf As String In fldList
                If Not sf = "" Then
                    f = sf.Split("^")
                    If f.Length > 1 Then
                        Dim dtyp As String = f(1).ToLower
                        Dim iSingle As Integer
                        ' Type names are matched in lower case and cover several spellings of each
                        ' field type; any other type becomes a string column.
                        Select Case dtyp
                            Case "double", "(number)", "double precision decimal", "single precision decimal"
                                tbl.Columns.Add(f(0), GetType(System.Double))
                            Case "integer", "int32", "long integer (32-bit)", "small integer (16-bit)", "esri object identifier"
                                tbl.Columns.Add(f(0), GetType(System.Int32))
                            Case "datetime", "(date)", "date/time"
                                tbl.Columns.Add(f(0), GetType(System.DateTime))
                            Case "string", "(string)"
                                dcol = tbl.Columns.Add(f(0), GetType(System.String))
                                ' A string type needs the length part, or f(2) throws and the
                                ' outer Catch returns Nothing. Lengths under 50 are raised to 50:
                                ' "Owner^String^30" gets MaxLength 50, "Owner^String^120" gets
                                ' 120.
                                If Val(f(2)) < 50 Then
                                    dcol.MaxLength = 50
                                Else
                                    dcol.MaxLength = CInt(f(2))
                                End If
                            Case Else
                                tbl.Columns.Add(f(0), GetType(System.String))
                        End Select
                    Else
                        tbl.Columns.Add(sf, GetType(System.String))
                    End If
                End If
            Next
            ' Added only when no column of that caption exists, compared without regard to case.
            If Not DataTableColumnExists(tbl, "muid_g") Then tbl.Columns.Add("muid_g", GetType(String))
            ' All fixed columns share one Try, so if the caller's fields already include one of
            ' these names, Add throws and that column and the ones after it are not added.
            Try
                tbl.Columns.Add("x1", GetType(Double))
                tbl.Columns.Add("y1", GetType(Double))
                tbl.Columns.Add("minx", GetType(Double))
                tbl.Columns.Add("miny", GetType(Double))
                tbl.Columns.Add("maxx", GetType(Double))
                tbl.Columns.Add("maxy", GetType(Double))
                tbl.Columns.Add("m_arc", GetType(Object))
                tbl.Columns.Add("m_arctype", GetType(String))
                tbl.Columns.Add("geocnt", GetType(Integer))
                tbl.Columns.Add("geometry", GetType(String))
                tbl.Columns.Add("geometrytype", GetType(String))
                tbl.Columns.Add("gslength", GetType(Double))
                tbl.Columns.Add("gsarea", GetType(Double))
                tbl.Columns.Add("FlagReview", GetType(String))
            Catch ex As Exception

            End Try

            'build settings table
            tbl = ds.Tables.Add("Settings")
            ' The Settings columns are created with no rows; rows are left to the caller.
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
            ' Tables(0) is GsLayer and Tables(1) is Settings, the order other code indexes by.
            Return ds
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' "C:\data" becomes "C:\data\", and a path already ending in "\" comes back unchanged; only
    ''' the backslash is tested, so a path ending in "/" also gets a "\" added.
    ''' </summary>
    Friend Function CheckforSlash(ByVal argPath As String) As String
        On Error Resume Next

        If argPath.EndsWith("\") Then
            Return argPath
        Else
            argPath &= "\"
            Return argPath
        End If

    End Function

    ''' <summary>
    ''' Deletes only the files directly in the folder; subfolders and their files stay, and a
    ''' missing folder or an undeletable file is ignored.
    ''' </summary>
    Friend Sub ClearFolder(ByVal argFolder As String)
        Try
            Dim folder As String
            folder = argFolder
            Dim sFiles() As String = System.IO.Directory.GetFiles(folder)
            For Each f As String In sFiles
                DeleteFile2(f)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            ' CreateDirectory also makes missing parent folders and does nothing when the folder
            ' already exists, so True means the folder is there afterwards.
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function DataTableColumnExists(ByVal argDT As DataTable, ByVal argColumnName As String) As Boolean
        Try
            Dim dc As DataColumn
            For Each dc In argDT.Columns
                ' Caption is compared, not ColumnName; the two are the same unless a caption was
                ' set. The test ignores case, so "X1" finds "x1".
                If dc.Caption.ToLower = argColumnName.ToLower Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reverses Encrypt: the input is Base64 text, and the key must share its first eight
    ''' characters with the one used to encrypt.
    ''' </summary>
    Friend Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim IV() As Byte = byKey
        Dim inputByteArray(strText.Length) As Byte

        Try
            ' DES needs an 8-byte key, so the first eight characters must each be one UTF-8 byte;
            ' a shorter key makes the decryptor throw.
            Dim byteKey() As Byte = Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byteKey, IV), CryptoStreamMode.Write)

            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8

            Return enc.GetString(ms.ToArray)
        Catch ex As Exception
            ' On failure the exception message comes back in place of the plain text, so callers
            ' cannot tell the two apart by type; the error is also logged through AddGsGOErr.
            AddGsGOErr("modGalveRio", "Decrypt", ex.Message)
            Return ex.Message
        End Try

    End Function

    Friend Sub DeleteFile2(ByVal argFile As String)
        Try
            ' A missing file is a no-op, and a delete that fails (file in use, no access) is
            ' silently ignored, so callers that need the file gone must check again.
            If File.Exists(argFile) Then File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub

    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim IV() As Byte = byKey
        Try
            ' Same key rule as Decrypt; the output is Base64 so it can be stored as text.
            Dim byteKey() As Byte = Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim byteText() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byteKey, IV), CryptoStreamMode.Write)

            cs.Write(byteText, 0, byteText.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray)
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "Encrypt", ex.Message)
            Return ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Writes argNm.csv with a header row plus an argNm.csvt type line for the CSV reader of
    ''' ogr2ogr. dt is the caller's own table, so the columns removed below are gone from it
    ''' afterwards.
    ''' </summary>
    Friend Sub ExportXMLtoCSV(ByVal argPath As String, ByVal argNm As String, ByVal argDT As DataTable, Optional ByVal includeWKT As Boolean = False, Optional ByVal ShowMsg As Boolean = True)
        Dim fexists As Boolean = False
        Dim sb As Text.StringBuilder
        Dim fldList As String = ""
        Dim fldTyp As String
        Dim fld As String
        Dim recCnt As Integer
        Dim dt As DataTable
        Dim fn As String
        Try
            ' A stale .csvt is always removed; an existing .csv is deleted, and if it cannot be
            ' (file in use) fexists stays True and nothing is written.
            fexists = File.Exists(argPath & "\" & argNm & ".csv")
            DeleteFile2(argPath & "\" & argNm & ".csvt")

            If fexists Then
                DeleteFile2(argPath & "\" & argNm & ".csv")
                fexists = File.Exists(argPath & "\" & argNm & ".csv")
            End If
            If Not fexists Then
                sb = New Text.StringBuilder

                dt = argDT
                ' With both x1 and y1 present, any longitude and latitude columns are dropped so
                ' x1 and y1 can be written under those names.
                If DataTableColumnExists(dt, "x1") And DataTableColumnExists(dt, "y1") Then
                    Try
                        dt.Columns.Remove("longitude")
                    Catch ex As Exception

                    End Try
                    Try
                        dt.Columns.Remove("latitude")
                    Catch ex As Exception

                    End Try
                End If

                Try
                    dt.Columns.Remove("wkt")
                Catch ex As Exception

                End Try
                ' These removals share one Try, so the first column that is not there stops the
                ' rest of the group.
                Try
                    dt.Columns.Remove("minx")
                    dt.Columns.Remove("maxx")
                    dt.Columns.Remove("miny")
                    dt.Columns.Remove("maxy")
                    dt.Columns.Remove("geocnt")
                    dt.Columns.Remove("gslength")
                    dt.Columns.Remove("gsarea")
                    dt.Columns.Remove("flagreview")
                Catch ex As Exception

                End Try
                ' Columns whose captions start with m_arc or geometry (which takes in
                ' geometrytype) are left out of the header, and the same test runs on every row so
                ' the values line up with the header.
                For Each dc As DataColumn In dt.Columns
                    If Not dc.Caption.ToLower.StartsWith("m_arc") Then
                        If Not dc.Caption.ToLower.StartsWith("geometry") Then
                            If dc.Caption.ToLower.StartsWith("x1") Then
                                If Not DataTableColumnExists(dt, "longitude") Then
                                    fldList = "longitude,"
                                End If
                            Else
                                If dc.Caption.ToLower.StartsWith("y1") Then
                                    If Not DataTableColumnExists(dt, "latitude") Then
                                        fldList = "latitude,"
                                    End If
                                Else
                                    fldList = dc.Caption & ","
                                End If
                            End If
                            ' The .csvt lists one type per written column, in order: Int32 as
                            ' integer, Double as real, anything else as string.
                            Select Case dc.DataType.Name.ToLower
                                Case "int32", "integer"
                                    fldTyp &= "integer,"
                                Case "double"
                                    fldTyp &= "real,"
                                Case Else
                                    fldTyp &= "string,"
                            End Select
                            sb = sb.Append(fldList)
                        End If
                    End If
                Next
                If includeWKT Then
                    fldList = "wkt,"
                    sb = sb.Append(fldList)
                    fldTyp &= "string,"
                End If
                ' Replaces the last character, the trailing comma, with a line break:
                ' "name,longitude,latitude," ends as "name,longitude,latitude" and a new line.
                sb.Replace(",", vbNewLine, sb.Length - 1, 1)
                fldTyp = fldTyp.TrimEnd(",")
                Try
                    ' The .csvt is a single line with no trailing comma, for example
                    ' "string,real,real".
                    File.WriteAllText(argPath & "\" & argNm & ".csvt", fldTyp)
                Catch ex As Exception

                End Try

                recCnt = 0
                For Each dr As DataRow In dt.Rows
                    recCnt += 1
                    For i As Integer = 0 To dt.Columns.Count - 1

                        fldList = ""

                        If Not dt.Columns(i).Caption.ToLower.StartsWith("m_arc") Then
                            If Not dt.Columns(i).Caption.ToLower.StartsWith("geometry") Then
                                ' Object-typed columns are written as an empty quoted value.
                                If Not dt.Columns(i).DataType Is GetType(Object) Then
                                    Select Case dt.Columns(i).DataType.Name.ToLower
                                        ' Numbers use the invariant culture, so the decimal mark
                                        ' is always "."; a DBNull number is written as 0, a DBNull
                                        ' date as an empty field and DBNull text as "".
                                        Case "int32", "double"
                                            If Not IsDBNull(dr.Item(i)) Then
                                                fldList = Convert.ToString(dr.Item(i), Globalization.CultureInfo.InvariantCulture) & ","
                                                sb = sb.Append(fldList)
                                            Else
                                                fldList = "0" & ","
                                                sb = sb.Append(fldList)
                                            End If
                                        Case "datetime"
                                            If Not IsDBNull(dr.Item(i)) Then
                                                fldList = dr.Item(i).ToString & ","
                                                sb = sb.Append(fldList)
                                            Else
                                                fldList = "" & ","
                                                sb = sb.Append(fldList)
                                            End If
                                        ' Text values are wrapped in double quotes so commas
                                        ' inside them stay in one field.
                                        Case Else
                                            If Not IsDBNull(dr.Item(i)) Then
                                                fldList = """" & dr.Item(i).ToString & ""","
                                                sb = sb.Append(fldList)
                                            Else
                                                fldList = """" & """" & ","
                                                sb = sb.Append(fldList)
                                            End If
                                    End Select
                                Else
                                    fldList = """" & """" & ","
                                    sb = sb.Append(fldList)
                                End If
                            End If

                        End If
                    Next
                    ' The WKT column comes last: a point is built from x1 and y1, for example
                    ' "point (-84.5 38.2)"; a polyline or polygon comes from its geometry XML
                    ' through GetPNTF and GetGeomList; any other geometry type gives "".
                    If includeWKT Then
                        Dim wkt As String = ""
                        Dim wb As New clsToByteArray
                        Dim pnts() As PNT2D
                        Select Case dr.Item("geometrytype").ToString.ToLower
                            Case "point"
                                wkt = "point (" & Convert.ToString(dr("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(dr("y1"), Globalization.CultureInfo.InvariantCulture) & ")"
                            Case "polyline"
                                wkt = dr("geometry")
                                pnts = GetPNTF(wkt)
                                wkt = GetGeomList("polyline", pnts)
                            Case "polygon"
                                wkt = dr("geometry")
                                pnts = GetPNTF(wkt)
                                wkt = GetGeomList("polygon", pnts)

                        End Select
                        sb = sb.Append("""" & wkt & """,")

                    End If
                    ' Same trailing-comma swap as the header, ending each row.
                    sb.Replace(",", vbNewLine, sb.Length - 1, 1)
                Next
                If Not fexists Then
                    ' The .csv name has backslashes replaced by underscores; ASCII encoding turns
                    ' any non-ASCII character into "?".
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm.Replace("\", "_") & ".csv", sb.ToString, False, Encoding.ASCII)
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns six-digit text from the timer-seeded VB random generator; two calls can give the
    ''' same value.
    ''' </summary>
    Friend Function GenerateRandomNumber() As String
        Dim fn As String 'hold the ID of the random number file
        Dim ProjectID As String
        Dim ms As String
        Dim dt As Date
        Dim sn As Integer
        Dim ichar As String
        Dim aryBytes() As Byte
        Dim sc As String 'sort character
        Dim OldDir As String
        Dim dir As String

        'this is a psudo random number generator

        ms = Date.Now.Millisecond
        Randomize()
        Dim x As Single
        ' Randomize seeds from the system timer; Rnd with a positive argument returns the next
        ' number in the range 0 up to 1.
        x = Rnd(Date.Now.Millisecond)
        'x is up to 6 digits in long
        ProjectID = Format(CInt(x * 1000000 + 3), "000000")
        GenerateRandomNumber = ProjectID
    End Function

    ''' <summary>
    ''' Reads the coordinates of a WKT polygon's last ring: "POLYGON ((1 2, 3 4, 1 2))" splits at
    ''' "(" to "1 2, 3 4, 1 2))", at ")" to "1 2, 3 4, 1 2", then at "," into three points.
    ''' </summary>
    Friend Function GeoListtoPolygon(ByVal argGeoList As String) As PNT2D()
        Dim pstr() As String
        pstr = argGeoList.Split("(")
        pstr = pstr(pstr.Length - 1).Split(")")
        pstr = pstr(0).Split(",")
        Dim cntr As Integer = 0
        Dim pnts(pstr.Length - 1) As PNT2D
        For Each s As String In pstr
            Dim c() As String
            c = s.Trim.Split(" ")
            ' Each pair is "X Y" with one space after trimming; the text is converted to Double by
            ' the current culture's rules.
            pnts(cntr).X = c(0)
            pnts(cntr).Y = c(1)
            cntr += 1
        Next
        Return pnts

    End Function

    ''' <summary>
    ''' Reads a WKT linestring: "LINESTRING (1 2, 3 4)" keeps the part after the first "(", splits
    ''' it at ",", and the ")" left on the last pair is trimmed from its Y.
    ''' </summary>
    Friend Function GeoListtoPolyline(ByVal argGeoList As String) As PNT2D()
        Dim pstr() As String
        pstr = argGeoList.Split("(")
        pstr = pstr(1).Split(",")
        Dim cntr As Integer = 0
        Dim pnts(pstr.Length - 1) As PNT2D
        For Each s As String In pstr
            Dim c() As String
            c = s.Trim.Split(" ")
            pnts(cntr).X = c(0)
            pnts(cntr).Y = c(1).TrimEnd(")")
            cntr += 1
        Next
        Return pnts

    End Function

    ''' <summary>
    ''' Splits a path at its last separator into the name and the folder with its separator. Both "\" and
    ''' "/" count, since Mono lists the files of a folder with "/" after the folder given.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        ' Mid is 1-based, so i is the separator's position and Substring(0, i) keeps the
        ' separator: "C:\data\a.las" gives "a.las" and "C:\data\". A path with no separator leaves
        ' both ByRef results unchanged.
        Try

            Dim i As Integer

            For i = Len(fName) To 1 Step -1

                If Mid(fName, i, 1) = "\" OrElse Mid(fName, i, 1) = "/" Then

                    ReturnName = Mid(fName, i + 1)

                    ReturnPath = fName.Substring(0, i)

                    Exit For

                End If

            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Only "polygon" and "polyline", in any case, give text; any other type returns "".
    ''' </summary>
    Friend Function GetGeomList(ByVal argType As String, ByVal pntf() As PNT2D) As String
        Dim s As String = ""
        Try
            Try
                If argType.ToLower = "polygon" Then
                    s = PointstoList22(pntf, "polygon")
                Else
                    If argType.ToLower = "polyline" Then
                        s = PointstoList22(pntf, "polyline")
                    End If
                End If
            Catch exx As Exception
            End Try
            Return s
        Catch ex As Exception
            GoTo out1
        End Try
out1:
        pntf = Nothing
        Return ""

    End Function

    ''' <summary>
    ''' Returns the elevation text at a point from an image service identify call, or "NoData" when
    ''' the call fails or no value is found.
    ''' </summary>
    Friend Function GetKYAPEDElevation(ByVal argLat As String, ByVal argLong As String) As String
        Dim tmp As String
        Dim js As String
        Dim data() As String
        Dim fld As String
        Dim response As HttpWebResponse

        Try
            response = Nothing
            ' The point is a JSON geometry encoded into the query with spatial reference 4326, so
            ' x is longitude and y latitude; the arguments are pasted in as given, so they must be
            ' plain numeric text.
            tmp = My.Settings.KYElevationRoot & "Ky_DEM_KYAPED_5FT/ImageServer/identify?" & _
            "geometry=%7B%0D%0A%22x%22+%3A+[XLONG]%2C+%22y%22+%3A+[YLAT]%2C+%22spatialReference%22+%3A+%7B%22wkid%22+%3A+4326%7D%0D%0A%7D&" & _
            "geometryType=esriGeometryPoint&mosaicRule=&renderingRule=&pixelSize=&time=&returnGeometry=false&returnCatalogItems=false&f=pjson"
            tmp = tmp.Replace("[XLONG]", argLong)
            tmp = tmp.Replace("[YLAT]", argLat)
            Dim req As HttpWebRequest = HttpWebRequest.Create(tmp)
            response = req.GetResponse()
            Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
            js = reader.ReadToEnd
            reader.Close() : response.Close()
            data = js.Split(",")
            Debug.WriteLine(js)
            Dim isValue As Boolean = False
            Dim jreader As JsonTextReader = New JsonTextReader(New StringReader(js))
            ' Walks the JSON tokens: once a property named "value" is seen, the first string token
            ' after it is returned, so a number or null straight after "value" is passed over
            ' until some string appears.
            Do While jreader.Read

                If Not jreader.Value Is Nothing Then
                    If isValue Then
                        If jreader.TokenType.ToString = "String" Then
                            fld = jreader.Value.ToString
                            Return fld
                        End If

                    Else
                        If jreader.TokenType.ToString = "PropertyName" Then
                            If jreader.Value.ToString = "value" Then
                                isValue = True

                            End If
                        End If
                    End If


                End If

            Loop
        Catch ex As Exception

        End Try
        ' Reached on any error and when the reply has no "value" property.
        Return "NoData"
    End Function

    ''' <summary>
    ''' Fills a dataset from a CSV folder, an .mdb file or any ODBC connection string, chosen by how
    ''' argCN ends; Nothing comes back when the query fails.
    ''' </summary>
    Friend Function GetODBCDataSet(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet
        Dim ds As New DataSet
        Dim cs As String = ""
        ' For CSV the folder is the data source and argSQL names the file as its table; the Jet
        ' text provider is available only to 32-bit processes. The dataset table is named
        ' argTableName lower-cased without ".csv".
        If argCN.ToLower.EndsWith(".csv") Then
            Dim csvName As String
            Dim csvFolder As String
            GetFileName(argCN, csvName, csvFolder)
            cs = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & csvFolder & ";Extended Properties=""Text;HDR=YES;FMT=Delimited"""
            Dim odbAdapter As OleDbDataAdapter
            Try
                odbAdapter = New OleDbDataAdapter()
                odbAdapter.SelectCommand = New OleDbCommand(argSQL, New OleDbConnection(cs))
                odbAdapter.Fill(ds, argTableName.ToLower.Replace(".csv", ""))
                odbAdapter.Dispose()
            Catch ex As Exception
                ds = Nothing
            End Try
        Else
            If argCN.ToLower.EndsWith(".mdb") Then
                Dim mdbName As String
                Dim mdbFolder As String
                GetFileName(argCN, mdbName, mdbFolder)

                ' GetFileName returns the folder with its trailing backslash, trimmed here for
                ' DEFAULTDIR; DBQ gets the file name alone.
                cs = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & mdbFolder.TrimEnd("\") & ";DBQ=" & mdbName & ";"
                Dim odbAdapter As Odbc.OdbcDataAdapter
                odbAdapter = New OdbcDataAdapter
                Try
                    odbAdapter.SelectCommand = New OdbcCommand(argSQL, New Odbc.OdbcConnection(cs))
                    odbAdapter.Fill(ds, argTableName)
                    ds.Dispose()
                Catch ex As Exception
                    ds = Nothing
                End Try
            Else
                Dim odbAdapter As Odbc.OdbcDataAdapter
                odbAdapter = New OdbcDataAdapter
                Try
                    ' Any other argCN is used whole as an ODBC connection string.
                    odbAdapter.SelectCommand = New OdbcCommand(argSQL, New Odbc.OdbcConnection(argCN))
                    odbAdapter.Fill(ds, argTableName)
                    odbAdapter.Dispose()
                Catch ex As Exception
                    ds = Nothing
                End Try
                If argCN.ToLower.Contains(".cloudapp.net") Then
                    Try
                        ' For these connections the counter adds 30 per cell: 100 rows by 5
                        ' columns adds 15000. When the fill failed, ds is Nothing and the Try
                        ' skips the count.
                        Dim i As Integer = ds.Tables(0).Rows.Count * ds.Tables(0).Columns.Count * 30
                        g_bytes += i
                    Catch ex As Exception

                    End Try

                End If
            End If

        End If

        Return ds
    End Function

    ''' <summary>
    ''' Pulls points out of geometry XML: each X element's text is kept and the next Y element
    ''' completes a point, so "&lt;P&gt;&lt;X&gt;1&lt;/X&gt;&lt;Y&gt;2&lt;/Y&gt;&lt;/P&gt;" gives
    ''' one point (1,2).
    ''' </summary>
    Friend Function GetPNTF(ByVal argGeometry As String) As PNT2D()

        Dim ms As MemoryStream
        Dim xr As XmlTextReader
        Dim x As String = ""
        Dim y As String = ""
        Dim cnt As Integer = 0
        Dim pnts() As PNT2D = Nothing
        Dim bytes() As Byte
        bytes = StrToByteArray(argGeometry)
        ms = New MemoryStream(bytes)
        xr = New XmlTextReader(ms)
        Try
            While xr.Read
                ' Element names are matched exactly, so lower-case x and y elements are ignored.
                If xr.Name = "X" Then
                    x = xr.ReadString
                Else
                    If xr.Name = "Y" Then
                        y = xr.ReadString
                        ' The array grows by one for each Y; with no Y at all pnts stays Nothing,
                        ' which callers such as PolylinetoPointCloud test for.
                        ReDim Preserve pnts(cnt)
                        cnt += 1
                        pnts(cnt - 1).X = x
                        pnts(cnt - 1).Y = y
                        ' X is reset after each point, so a Y with no X before it gets X 0.
                        x = 0
                        y = 0
                    End If
                End If
            End While
        Catch


        End Try
        bytes = Nothing
        ms.Dispose()
        ms = Nothing
        xr = Nothing
        ' Malformed XML ends the read at the error, and the points found before it are returned.
        Return pnts
    End Function

    Friend Function Is64Bit() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

    ''' <summary>
    ''' True only when the lasinfo report gives version 1.2; the other fields read play no part in
    ''' the result.
    ''' </summary>
    Friend Function IsLAS12(ByVal argLas As String) As Boolean
        Dim fld As String()
        Dim tmp As String = ReadLASHeader(argLas)
        Dim line As String
        Dim rec As String()
        Dim ver As String = ""
        Dim pts As String = ""
        Dim min As String = ""
        Dim max As String = ""
        ' Removing LF and splitting at the remaining CR gives one entry per report line.
        tmp = tmp.Replace(vbLf, "")
        fld = tmp.Split(vbCrLf)
        For Each s As String In fld
            line = s.ToLower.Trim
            ' Each line is trimmed, lower-cased and split at ":", so "version major.minor:  1.2"
            ' yields key "version major.minor" and value "1.2", and the file counts as 1.2.
            rec = line.Split(":")
            Select Case rec(0)
                Case "version major.minor"
                    ver = rec(1).Trim
                Case "number of point records"
                    pts = rec(1).Trim
                Case "min x y z"
                    min = rec(1).Trim
                Case "max x y z"
                    max = rec(1).Trim

            End Select
        Next

        ' A report with no version line leaves ver empty, and CDbl throws to the caller.
        If CDbl(ver) = 1.2 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Converts a CSV to GeoJSON with ogr2ogr, stamping WGS84 longitude/latitude on the output
    ''' without reprojecting it.
    ''' </summary>
    Friend Sub ProcessCSVtoGeoJSON(ByVal argCSVFile As String, ByVal argOutFile As String, Optional ByVal argSelect As String = "")
        Dim json As String = ""
        Dim exe As String
        exe = g_pdalPath & "\ogr2ogr.exe"
        Dim frmMsg As frmMessage
        Dim strCmd As String
        Dim file As String
        Dim fn As String
        Dim fn_path As String
        Dim lname As String
        Dim DestinationFolder As String
        ' Returns without converting when ogr2ogr is not in g_pdalPath.
        If Not IO.File.Exists(exe) Then
            frmMsg = New frmMessage
            frmMsg.label1.Text = "Can't find program. " & exe
            Exit Sub
        End If

        strCmd = "-f ""GeoJSON"" -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""
        If Not argSelect = "" Then
            ' argSelect is pasted in as extra ogr2ogr options ahead of -a_srs, for example a
            ' "-select" field list.
            strCmd = "-f ""GeoJSON"" " & argSelect & " -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""

        End If

        file = argCSVFile
        ' A .csvt type file is never converted itself.
        If file.ToLower.EndsWith(".csvt") Then Exit Sub

        GetFileName(file, fn, fn_path)
        Dim sa() As String
        sa = fn.Split(".") 'to strip extension
        lname = sa(0)

        Dim source As String = argCSVFile 'csv file
        Dim dest As String = argOutFile


        ' The output is deleted first so ogr2ogr creates it fresh.
        DeleteFile2(dest)

        ' The placeholders are filled after the options are chosen; both paths are already wrapped
        ' in quotes, so paths with spaces pass as one argument.
        strCmd = strCmd.Replace("<IN>", source)
        strCmd = strCmd.Replace("<OUT>", dest)
        Try
            Dim ogrProcess As New Process

            ogrProcess.StartInfo.FileName = exe

            ogrProcess.StartInfo.Arguments = strCmd
            ogrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ogrProcess.Start()
            ' WaitForExit blocks the calling thread, so when called from the form it stops
            ' responding until ogr2ogr ends; the exit code is not read.
            ogrProcess.WaitForExit()
            ogrProcess.Dispose()
            ogrProcess = Nothing
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Converts a CSV to a shapefile in argOutFolder named after the CSV.
    ''' </summary>
    Friend Sub ProcessCSVtoSHP(ByVal argCSVFile As String, ByVal argOutFolder As String, Optional ByVal argSelect As String = "")
        Dim json As String = ""
        Dim exe As String

        exe = g_pdalPath & "\ogr2ogr.exe"

        Dim frmMsg As frmMessage
        Dim strCmd As String
        Dim file As String
        Dim fn As String
        Dim fn_path As String
        Dim lname As String
        Dim DestinationFolder As String
        If Not IO.File.Exists(exe) Then
            frmMsg = New frmMessage
            frmMsg.label1.Text = "Can't find program. " & exe
            Exit Sub
        End If

        ' -overwrite lets ogr2ogr replace a shapefile layer of the same name.
        strCmd = "-f ""ESRI Shapefile"" -overwrite -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""

        If Not argSelect = "" Then
            strCmd = "-f ""ESRI Shapefile"" -overwrite " & argSelect & " -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""
        End If

        file = argCSVFile
        If file.ToLower.EndsWith(".csvt") Then Exit Sub

        GetFileName(file, fn, fn_path)
        Dim sa() As String
        sa = fn.Split(".") 'to strip extension
        ' The layer name is the file name up to its first dot: "C:\t\parcels.v2.csv" gives
        ' parcels.shp.
        lname = sa(0)

        Dim source As String = argCSVFile 'csv file
        Dim dest As String = argOutFolder

        DeleteFile2(dest)

        strCmd = strCmd.Replace("<IN>", source)
        strCmd = strCmd.Replace("<OUT>", dest & "\" & lname & ".shp")
        Try
            Dim ogrProcess As New Process

            ogrProcess.StartInfo.FileName = exe

            ogrProcess.StartInfo.Arguments = strCmd
            ogrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ogrProcess.Start()
            ogrProcess.WaitForExit()
            ogrProcess.Dispose()
            ogrProcess = Nothing
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Not a sectioned INI reader: it finds the first line equal to argKey, ignoring case, and
    ''' returns the line after it, so a file holding "[PDAL]" then "C:\pdal" answers "[pdal]" with
    ''' "C:\pdal".
    ''' </summary>
    Friend Function ReadINI(ByVal argFile As String, ByVal argKey As String) As String

        On Error Resume Next

        Dim Rc, LineNum As String

        Dim strSearch, Find As String

        If Dir(argFile) <> "" Then   ' does the file exist?
            ' FileClose with no arguments closes every file opened with FileOpen, so any other VB
            ' file number open at that moment is closed too; file number 1 is then used here.
            FileClose() 'precaution
            FileOpen(1, argFile, OpenMode.Input)
            If Err.Number <> 0 Then 'unable to open user ini

                Return (vbNullString)
            End If

            strSearch = LCase(argKey)  ' desired section

            ' vbNullString is Nothing in VB.NET, so a key that is not found, like a missing file,
            ' returns Nothing rather than an empty string.
            ReadINI = vbNullString 'set failure default

            ' loop until we find the desired section
            Do While Not EOF(1)  ' loop until end of file
                ' read in a line from user ini file
                Rc = LineInput(1)
                Find = UCase(argKey)

                If UCase(Rc) = Find Then
                    ' The line after the key is returned as read, without trimming.
                    Rc = LineInput(1)
                    ReadINI = Rc

                    FileClose() 'cleanup before you leave
                    Exit Function

                End If
            Loop
            'cleanup before you leave
            FileClose()

            Exit Function
        End If

    End Function

    ''' <summary>The lasinfo report of argLAS; with argDetails the points are read as well (no -no_check, -cd).</summary>
    Friend Function ReadLASHeader(ByVal argLAS As String, Optional ByVal argDetails As Boolean = False) As String
        ' Runs lasinfo from the potree folder beside the program and reads its report back as
        ' text; an empty string means the LAS file does not exist.
        Dim lasInfo As String = ""
        If File.Exists(argLAS) Then
            ' The report goes to one fixed file in g_RootData\_temp, which must already exist, so
            ' two calls at once would share it.
            Dim lsFileName As String = CheckforSlash(g_RootData) & "_temp\lidar_info.txt"
            Dim strCommand As String = """" & argLAS & """" & If(argDetails, " -cd ", " -no_check ") & " -o " & """" & lsFileName & """"

            ' run lasinfo.exe to generate lasinfo.txt
            Dim p As New Process
            ' The old report is deleted first so a failed run is not mistaken for an earlier
            ' file's report; if no report is written, ReadAllText throws to the caller.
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
            lasInfo = File.ReadAllText(lsFileName)

        End If
        Return lasInfo
    End Function

    ''' <summary>
    ''' Returns a bitmap copy of an image file, or Nothing on any error.
    ''' </summary>
    Friend Function ShowImage(ByVal argFile As String) As Bitmap
        Try
            ' Backslashes become the platform separator, so Windows-style paths also work where
            ' the separator is "/".
            Dim img As Image = Image.FromFile(argFile.Replace("\", IO.Path.DirectorySeparatorChar))
            ' Drawing into a new bitmap and disposing the loaded image releases the file, which
            ' Image.FromFile keeps locked while that image lives.
            Dim newImage As Bitmap = New Bitmap(img.Width, img.Height)
            Dim newGraphics As Graphics = Graphics.FromImage(newImage)
            newGraphics.SmoothingMode = SmoothingMode.None
            ' Nearest-neighbour, no smoothing, same size: a pixel-for-pixel copy.
            newGraphics.InterpolationMode = InterpolationMode.NearestNeighbor
            newGraphics.PixelOffsetMode = PixelOffsetMode.HighSpeed
            newGraphics.DrawImage(img, 0, 0, img.Width, img.Height)
            newImage.SelectActiveFrame(FrameDimension.Page, 0)
            newGraphics.Dispose()
            img.Dispose()
            Return newImage
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' UTF-8 bytes of the text; GetPNTF reads geometry XML from these in memory.
    ''' </summary>
    Friend Function StrToByteArray(ByVal str As String) As Byte()
        Dim enc As New System.Text.UTF8Encoding()
        Return enc.GetBytes(str)
    End Function

    ''' <summary>
    ''' Converts longitude (X) and latitude (Y) to UTM easting and northing; the zone is not
    ''' returned and Z is left 0, so results from different zones cannot be mixed.
    ''' </summary>
    Friend Function ProjectLLtoUTM2(ByVal argLL As PNT2D) As PNT2D
        Dim lat As GPS.Coordinate = New GPS.Coordinate(argLL.Y, GPS.CoordinateType.Latitude)
        Dim lng As GPS.Coordinate = New GPS.Coordinate(argLL.X, GPS.CoordinateType.Longitude)
        Dim pnt As PNT2D
        Dim utm As GPS.UTM = New GPS.UTM(lat, lng)
        pnt.X = utm.Easting
        pnt.Y = utm.Northing
        Return pnt
    End Function

    ''' <summary>
    ''' Unpacks every file entry of a zip into outFolder, keeping its folders; existing files are
    ''' overwritten, and errors reach the caller after the archive is closed.
    ''' </summary>
    Friend Sub ExtractZipFile(ByVal archiveFilenameIn As String, ByVal password As String, ByVal outFolder As String)
        Dim zf As ZipFile = Nothing
        Try
            Dim fs As FileStream = File.OpenRead(archiveFilenameIn)
            zf = New ZipFile(fs)
            ' An empty outFolder means the current folder; the trailing separator makes the prefix
            ' test below match whole folder names, so "C:\out" does not accept "C:\outside".
            Dim outFolderFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(outFolder), ".", outFolder))
            If Not outFolderFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                outFolderFull &= Path.DirectorySeparatorChar
            End If
            If Not String.IsNullOrEmpty(password) Then
                zf.Password = password     ' AES encrypted entries are handled automatically
            End If
            For Each zipEntry As ZipEntry In zf
                If Not zipEntry.IsFile Then
                    Continue For           ' Ignore directories
                End If
                Dim entryFileName As String = zipEntry.Name
                ' Optionally match entrynames against a selection list here to skip as desired.
                ' The unpacked length is available in the zipEntry.Size property.

                Dim buffer As Byte() = New Byte(4095) {}    ' 4K is optimum

                ' Manipulate the output filename here as desired.
                Dim fullZipToPath As String = Path.GetFullPath(Path.Combine(outFolder, entryFileName))
                ' GetFullPath resolves ".." parts first, so an entry named "..\x.txt" ends outside
                ' outFolderFull and is skipped.
                If Not fullZipToPath.StartsWith(outFolderFull, StringComparison.OrdinalIgnoreCase) Then
                    Continue For           ' Entry lies outside the output folder
                End If
                Dim zipStream As Stream = zf.GetInputStream(zipEntry)
                ' The entry's folders are created before its file is written.
                Dim directoryName As String = Path.GetDirectoryName(fullZipToPath)
                If directoryName.Length > 0 Then
                    Directory.CreateDirectory(directoryName)
                End If

                ' Unzip file in buffered chunks. This is just as fast as unpacking
                ' to a buffer the full size of the file, but does not waste memory.
                ' The "Using" will close the stream even if an exception occurs.
                Using streamWriter As FileStream = File.Create(fullZipToPath)
                    StreamUtils.Copy(zipStream, streamWriter, buffer)
                End Using
            Next
        Finally
            If zf IsNot Nothing Then
                ' IsStreamOwner makes Close also close the FileStream opened on the archive.
                zf.IsStreamOwner = True
                zf.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the viewer program on a file or web address and returns at once without waiting for
    ''' it.
    ''' </summary>
    Friend Sub OpenGSViewer(ByVal argS As String)

        Dim strFolder As String
        Dim strFile As String

        If g_GsViewerEXE = "" Then Exit Sub

        ' GetFileName leaves strFolder with its trailing backslash, so the tmp folder is made next
        ' to the viewer program.
        Call GetFileName(g_GsViewerEXE, strFile, strFolder)

        Call CreateFolder(strFolder & "tmp")

        Dim strImage As String = strFolder & "tmp"
        If argS.ToLower.StartsWith("https://") Then
            strImage = argS
        Else
            strImage = argS
        End If

        Application.DoEvents()

        Dim Proc5 As Process
        Dim startInfoP As New ProcessStartInfo()

        startInfoP.FileName = g_GsViewerEXE
        ' The viewer runs from its own folder, given without a trailing backslash.
        startInfoP.WorkingDirectory = strFolder.TrimEnd("\"c)
        ' An empty argument opens the viewer with no file.
        If argS = "" Then
            startInfoP.Arguments = ""
        Else
            If IO.File.Exists(strImage) Then
            End If
            ' The path is wrapped in quotes so one with spaces reaches the viewer as a single
            ' argument.
            startInfoP.Arguments = """" & strImage & """"
        End If

        Proc5 = Process.Start(startInfoP)

        startInfoP = Nothing

    End Sub

    ''' <summary>Copies a table to argPath\argNm.csv: the older name of ExportXMLtoCSV.</summary>
    Friend Sub ExportCSV(ByVal argPath As String, ByVal argNm As String, ByVal argDT As DataTable, Optional ByVal includeWKT As Boolean = False, Optional ByVal ShowMsg As Boolean = True)
        ExportXMLtoCSV(argPath, argNm, argDT, includeWKT, ShowMsg)
    End Sub

    ''' <summary>Degrees from a D.MMSS angle text, through DeedRunner's Utility.</summary>
    Friend Function DMStoDeg(ByRef sAngle As String) As Double
        Return New DeedRunner10.Utility().DMStoDeg(sAngle)
    End Function

    ''' <summary>
    ''' Reads the GeoSync GO authorization file (computer|plan|account|expiry, encrypted) and returns True
    ''' while it names this computer and has not expired.
    ''' </summary>
    Friend Function CheckLicenseGo(ByRef retAccount As String, ByRef retUser As String, ByRef retLevel As String, ByRef retExpires As String, ByRef retCompany As String, ByRef retStatus As String) As Boolean
        ' The authorization file lives under the user's Documents folder.
        Dim cfg As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg"
        ' Every ByRef result is reset first, so after any failure the caller sees blanks and "not
        ' authorized".
        retAccount = "" : retUser = "" : retLevel = "" : retExpires = "" : retCompany = "" : retStatus = "not authorized"
        Try
            If Not File.Exists(cfg) Then Return False
            ' The file holds one encrypted text whose fields are separated by "|". If decryption
            ' fails, Decrypt returns an error message, which does not match the computer name, so
            ' the result is False.
            Dim tokens As String() = Decrypt(File.ReadAllText(cfg), g_Key).Split("|"c)
            ' Token 0 must equal this computer's name, ignoring case.
            If tokens(0).ToLower <> My.Computer.Name.ToLower Then Return False
            retLevel = tokens(1)
            retAccount = tokens(2)
            ' User and company are optional; fewer than four tokens throws on tokens(3), which the
            ' Catch turns into False.
            If tokens.Length > 4 Then retUser = tokens(4)
            If tokens.Length > 5 Then retCompany = tokens(5)
            ' The expiry is checked only after level and account are set, so a caller can get
            ' those values back even when the result is False.
            If Not IsDate(tokens(3)) Then Return False
            retExpires = tokens(3)
            ' Authorized only while now is strictly before the expiry; on success the account is
            ' also copied to g_Account.
            If Date.Compare(DateTime.Now, CDate(tokens(3))) < 0 Then
                g_Account = retAccount
                retStatus = "authorized"
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>Fills argCombo with the project folders under g_rootProjects, keeping its text.</summary>
    Friend Sub GetProjectsList(ByVal argCombo As ComboBox)
        ' Lists each folder name under the projects root except one named "server" in any case.
        Dim keep As String = argCombo.Text
        Dim tmpName As String = ""
        Dim tmpPath As String = ""
        ' The typed text is kept across the Clear and put back, even if it names no folder in the
        ' list.
        argCombo.Items.Clear()
        If Not Directory.Exists(g_rootProjects) Then Exit Sub
        For Each fld As String In Directory.GetDirectories(g_rootProjects)
            GetFileName(fld, tmpName, tmpPath)
            If Not tmpName.ToLower = "server" Then argCombo.Items.Add(tmpName)
        Next
        argCombo.Text = keep
    End Sub

    ''' <summary>Downloads one index file (grid XML or video list) into the root's grids\downloads folder; one the server lacks is skipped.</summary>
    Friend Sub DownloadIndexFile(ByVal argName As String)
        ' Downloads into a .tmp file and copies it over the real name only when the download
        ' completes, so a failed download leaves the earlier copy in place; the .tmp file is
        ' removed either way.
        Dim folder As String = CheckforSlash(g_rootFolder) & "grids\downloads"
        CreateFolder(folder)
        Dim tmpFile As String = folder & "\" & argName & ".tmp"
        Dim webClient As New WebClient()
        Try
            ' The address is the DownloadRoot setting with the name appended directly, so that
            ' setting must end with a separator.
            webClient.DownloadFile(My.Settings.DownloadRoot & argName, tmpFile)
            File.Copy(tmpFile, folder & "\" & argName, True)
        Catch ex As Exception
        Finally
            webClient.Dispose()
            DeleteFile2(tmpFile)
        End Try
    End Sub

    ''' <summary>Number of point records in a LAS or LAZ file, read from its public header block.</summary>
    Friend Function GetNumberofPoints(ByVal argLAS As String) As String
        ' Reads the LAS header directly rather than running lasinfo; LAZ files share the same
        ' uncompressed header.
        Try
            Using br As New BinaryReader(File.OpenRead(argLAS))
                ' The first four bytes must be the "LASF" signature; any other file returns "0".
                If New String(br.ReadChars(4)) <> "LASF" Then Return "0"
                ' Byte 25 holds the minor version and bytes 107 to 110 the legacy 32-bit point
                ' count.
                br.BaseStream.Seek(25, SeekOrigin.Begin)
                Dim verMinor As Byte = br.ReadByte()
                br.BaseStream.Seek(107, SeekOrigin.Begin)
                Dim legacy As UInteger = br.ReadUInt32()
                ' LAS 1.4 may leave the legacy count at 0 and keep a 64-bit count at byte 247; the
                ' length test makes sure bytes 247 to 254 exist. A 1.4 file with legacy 0 returns
                ' the 64-bit count, while a 1.2 file returns the legacy value.
                If legacy = 0 AndAlso verMinor >= 4 AndAlso br.BaseStream.Length > 255 Then
                    br.BaseStream.Seek(247, SeekOrigin.Begin)
                    Return br.ReadUInt64().ToString
                End If
                Return legacy.ToString
            End Using
        Catch ex As Exception
            ' Unreadable or missing files return "0", the same as an empty cloud.
            Return "0"
        End Try
    End Function

    ''' <summary>Rewrites a LAS/LAZ 1.4 file in place as version 1.2 (las2las), so the PDAL pipelines can read it.</summary>
    Friend Sub ProcessLAZ14(ByVal argFile As String, ByVal argFolder As String)
        ' Rewrites the file in place as LAS 1.2 through a temporary "_v12_" copy in argFolder.
        Dim tmpName As String = ""
        Dim tmpPath As String = ""
        GetFileName(argFile, tmpName, tmpPath)
        Dim tmpOut As String = CheckforSlash(argFolder) & "_v12_" & tmpName
        Dim p As New Process
        Try
            DeleteFile2(tmpOut)
            p.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
            p.StartInfo.Arguments = "-i """ & argFile & """ -set_version 1.2 -o """ & tmpOut & """"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
            ' The original is overwritten only when las2las produced output, so a failed
            ' conversion leaves it untouched.
            If File.Exists(tmpOut) Then
                File.Copy(tmpOut, argFile, True)
                DeleteFile2(tmpOut)
            End If
        Catch ex As Exception
        End Try
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Points every argSpacing units along the polylines of a GSE XML layer, written as x y z text and
    ''' turned into argOutLaz by las2las.
    ''' </summary>
    Friend Sub PolylinetoPointCloud(ByVal argXML As String, ByVal argSpacing As Double, ByVal argOutLaz As String, ByVal argProj4 As String)
        ' Writes points at argSpacing along each polyline of a GSE XML layer, then has las2las
        ' turn the text into argOutLaz.
        If Not File.Exists(argXML) Then Exit Sub
        Dim ds As New DataSet
        ' ReadSchema restores the column types from the schema written with the layer.
        ds.ReadXml(argXML, XmlReadMode.ReadSchema)
        Dim sb As New StringBuilder
        For Each row As DataRow In ds.Tables(0).Rows
            Dim pnts() As PNT2D = GetPNTF(row("geometry").ToString)
            ' Rows whose geometry gives no points or a single point are skipped.
            If pnts Is Nothing OrElse pnts.Length < 2 Then Continue For
            ' An empty argProj4 keeps the points in the layer's own coordinates.
            If Not argProj4 = "" Then pnts = NAD83PointstoProj4(pnts, argProj4)
            For Each pt As PNT2D In StationLine3DbyValue(pnts, argSpacing)
                ' One "x y z" line per station in the invariant culture, so decimals use ".", for
                ' example "-84.5 38.2 912.3".
                sb.AppendLine(pt.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & pt.Y.ToString(Globalization.CultureInfo.InvariantCulture) & " " & pt.Z.ToString(Globalization.CultureInfo.InvariantCulture))
            Next
        Next
        ' The text file sits beside the output with ".txt" added, and is deleted after las2las
        ' runs.
        Dim txt As String = argOutLaz & ".txt"
        File.WriteAllText(txt, sb.ToString)
        Dim p As New Process
        Try
            p.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
            ' -iparse xyz tells las2las that each line holds x, y and z in that order.
            p.StartInfo.Arguments = "-i """ & txt & """ -iparse xyz -o """ & argOutLaz & """"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
        Catch ex As Exception
        End Try
        p.Dispose()
        DeleteFile2(txt)
    End Sub

    ''' <summary>Runs ogr2ogr from g_PDALPath with the given arguments; False when it is missing.</summary>
    Private Function RunOgr2Ogr(ByVal argArgs As String) As Boolean
        ' g_PDALPath is the same variable as g_pdalPath, since VB names are not case-sensitive.
        Dim exe As String = g_PDALPath & "\ogr2ogr.exe"
        ' A missing ogr2ogr returns False without running anything.
        If Not File.Exists(exe) Then
            Dim frmMsg As New frmMessage
            frmMsg.label1.Text = "Can't find program. " & exe
            Return False
        End If
        Try
            Dim p As New Process
            p.StartInfo.FileName = exe
            p.StartInfo.Arguments = argArgs
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.Start()
            p.WaitForExit()
            p.Dispose()
        Catch ex As Exception
            Return False
        End Try
        ' True means ogr2ogr ran to its exit; its exit code is not read, so the output files are
        ' the only sign of success.
        Return True
    End Function

    ''' <summary>CSV with a WKT column in argProj4 to GeoJSON in lat/long; argSelect is extra ogr2ogr options.</summary>
    Friend Sub ProcessCSVtoGeoJSON2(ByVal argCSVFile As String, ByVal argOutFile As String, ByVal argProj4 As String, ByVal argSchema As String, Optional ByVal argSelect As String = "")
        If argCSVFile.ToLower.EndsWith(".csvt") Then Exit Sub
        DeleteFile2(argOutFile)
        ' With no argProj4 the source is taken as WGS84, so the output is not reprojected.
        Dim srs As String = If(argProj4 = "", g_4326, argProj4)
        ' GEOM_POSSIBLE_NAMES=WKT makes the CSV reader take the geometry from a column named WKT,
        ' and KEEP_GEOM_COLUMNS=NO drops that text column from the attributes.
        RunOgr2Ogr("-f ""GeoJSON"" " & argSelect & " -s_srs """ & srs & """ -t_srs """ & g_4326 & """ -oo GEOM_POSSIBLE_NAMES=WKT -oo KEEP_GEOM_COLUMNS=NO """ & argOutFile & """ """ & argCSVFile & """")
    End Sub

    ''' <summary>DXF to CSV, one row per entity with its geometry as WKT.</summary>
    Friend Sub ProcessDXFtoCSV(ByVal argDXF As String, ByVal argCSV As String, Optional ByVal argSelect As String = "")
        DeleteFile2(argCSV)
        ' GEOMETRY=AS_WKT writes each geometry as a WKT text column; the old CSV is deleted first
        ' so ogr2ogr creates the file fresh.
        RunOgr2Ogr("-f ""CSV"" " & argSelect & " -lco GEOMETRY=AS_WKT """ & argCSV & """ """ & argDXF & """")
    End Sub

    ''' <summary>Shapefile to CSV, one row per feature with its geometry as WKT.</summary>
    Friend Sub ProcessSHPtoCSV(ByVal argSHP As String, ByVal argCSV As String, Optional ByVal argSelect As String = "")
        DeleteFile2(argCSV)
        ' Same as ProcessDXFtoCSV, with a shapefile as the source.
        RunOgr2Ogr("-f ""CSV"" " & argSelect & " -lco GEOMETRY=AS_WKT """ & argCSV & """ """ & argSHP & """")
    End Sub

    ''' <summary>GeoJSON to KML.</summary>
    Friend Sub ProcessGeoJSONtoKML(ByVal argJSON As String, ByVal argKML As String)
        DeleteFile2(argKML)
        ' The output is deleted first so ogr2ogr creates it anew.
        RunOgr2Ogr("-f ""KML"" """ & argKML & """ """ & argJSON & """")
    End Sub

    ''' <summary>A copy of argImage fitted to argSize; with keepAspect the longer side fits and the ratio stays.</summary>
    Friend Function ResizeImage(ByVal argImage As Image, ByVal argSize As Size, Optional ByVal keepAspect As Boolean = True) As Image
        Dim w As Integer = argSize.Width
        Dim h As Integer = argSize.Height
        If keepAspect Then
            ' The smaller of the two scale factors is used so both sides fit: 4000x3000 into
            ' 800x800 gives min(0.2, 0.2667) = 0.2 and 800x600. A smaller image is enlarged the
            ' same way.
            Dim ratio As Double = Math.Min(argSize.Width / argImage.Width, argSize.Height / argImage.Height)
            w = CInt(argImage.Width * ratio)
            h = CInt(argImage.Height * ratio)
        End If
        ' Without keepAspect the image is stretched to exactly argSize; the caller owns the new
        ' bitmap, and argImage is left unchanged.
        Dim newImage As New Bitmap(w, h)
        Using g As Graphics = Graphics.FromImage(newImage)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(argImage, 0, 0, w, h)
        End Using
        Return newImage
    End Function

    ''' <summary>The EXIF GPS position of a photo (X longitude, Y latitude, Z altitude); all 0 when it has none.</summary>
    Friend Function GetPhotoLatLng(ByVal argFile As String) As PNT2D
        Dim pnt As PNT2D
        Try
            ' Any read error leaves all three coordinates at 0, the same as a photo with no GPS
            ' data, so (0,0) cannot be told from a real point there.
            Dim dirs = MetadataExtractor.ImageMetadataReader.ReadMetadata(argFile)
            ' Only the first GPS directory is used.
            Dim gps = dirs.OfType(Of MetadataExtractor.Formats.Exif.GpsDirectory)().FirstOrDefault()
            If gps IsNot Nothing Then
                Dim loc = gps.GetGeoLocation()
                If loc IsNot Nothing Then
                    pnt.X = loc.Longitude
                    pnt.Y = loc.Latitude
                End If
                Dim alt As Double
                ' Altitude is read even when no location is found, so a point may have Z set while
                ' X and Y are still 0.
                If MetadataExtractor.DirectoryExtensions.TryGetDouble(gps, MetadataExtractor.Formats.Exif.GpsDirectory.TagAltitude, alt) Then pnt.Z = alt
            End If
        Catch ex As Exception
        End Try
        Return pnt
    End Function

    ''' <summary>The EXIF orientation of a photo (1 to 8); 1 when it has none.</summary>
    Friend Function GetPhotoOrientation(ByVal argFile As String) As Integer
        Try
            Dim dirs = MetadataExtractor.ImageMetadataReader.ReadMetadata(argFile)
            Dim ifd0 = dirs.OfType(Of MetadataExtractor.Formats.Exif.ExifIfd0Directory)().FirstOrDefault()
            Dim o As Integer
            ' The stored value is returned as it is, with no range check; a missing tag or a read
            ' error gives 1.
            If ifd0 IsNot Nothing AndAlso MetadataExtractor.DirectoryExtensions.TryGetInt32(ifd0, MetadataExtractor.Formats.Exif.ExifDirectoryBase.TagOrientation, o) Then Return o
        Catch ex As Exception
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Builds WKT text from points: (1,2),(3,4) as a polyline give "LINESTRING (1 2, 3 4)", and as
    ''' any other type "POLYGON ((1 2, 3 4))".
    ''' </summary>
    Private Function PointstoList22(ByVal argPoints() As PNT2D, ByVal argType As String) As String
        Try
            Dim p As PNT2D
            Dim sb As New StringBuilder
            Dim s As String = ""
            Dim cnt As Integer
            If argType.ToLower = "polyline" Then
                sb.Append("LINESTRING (")
            Else
                ' The ring is not closed here, so a polygon's points must already repeat the first
                ' point at the end.
                sb.Append("POLYGON ((")
            End If
            Try

                ' Invariant culture keeps "." as the decimal mark; a Nothing point array is caught
                ' by the inner Try and gives an empty "LINESTRING ()" or "POLYGON (())".
                For cnt = 0 To argPoints.Length - 1
                    p = argPoints(cnt)
                    If cnt = argPoints.Length - 1 Then
                        sb.Append(p.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p.Y.ToString(Globalization.CultureInfo.InvariantCulture))
                    Else
                        sb.Append(p.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", ")

                    End If

                Next
            Catch ex As Exception

            End Try
            If argType.ToLower = "polyline" Then
                sb.Append(")")
            Else
                sb.Append("))")
            End If
            s = sb.ToString
            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Records the error with the current time in g_GsGoErrList; nothing is shown to the user.
    ''' </summary>
    Friend Sub AddGsGOErr(ByVal argMod As String, ByVal argFunc As String, ByVal argMsg As String)
        Dim r As GsGoErr
        r.errDate = Date.Now
        r.errFunction = argFunc
        r.errMessage = argMsg
        r.errMod = argMod
        g_GsGoErrList.Add(r)
    End Sub

    ''' <summary>
    ''' StationLinebyValue for 3D lines: the stations take their Z from FindStationPoint3D.
    ''' </summary>
    Friend Function StationLine3DbyValue(argPnts() As PNT2D, argInterval As Double) As PNT2D()
        Dim lastDist As Double
        Dim retlist As New List(Of PNT2D)
        ' The first point is always kept; an empty or Nothing array throws here.
        retlist.Add(argPnts(0))
        ' The station count is the whole number of intervals in the length MeasureDistance2 gives:
        ' length 25 with interval 10 gives 2 stations, at 10 and 20, so 4 points in all. An
        ' interval of 0 makes the division infinite and CInt throws.
        Dim numint As Integer = CInt((Int(MeasureDistance2(argPnts) / argInterval)))
        For i = 0 To numint - 1
            lastDist = lastDist + argInterval
            retlist.Add(FindStationPoint3D(argPnts, lastDist))
        Next
        ' When the length is an exact multiple, for example 30 with interval 10, both the station
        ' at 30 and the end point are added.
        retlist.Add(argPnts(argPnts.Length - 1))
        Return retlist.ToArray
    End Function

End Module
