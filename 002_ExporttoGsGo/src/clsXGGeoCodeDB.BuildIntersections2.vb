' Finds street intersections for one session by checking where road segments meet at their
' endpoints, and writes each one as a row in the inter table. BuildIntersections2 reads every
' segment of the session from roadslayer. For each of a segment's two endpoints, it asks the
' database for segments that have an endpoint inside a tolerance square around it. A neighbour
' with a different street name gives a "street1 & street2" location. The location is written only
' when the gsUnique string list accepts it, and each write also bumps the shared
' m_IntersectionCnt. SqlNumber formats the square's bounds for the SQL text, and CloseRecordset
' releases each neighbour query before the next one runs.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.runtime.InteropServices
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports dotNetDataConnection5
Imports XGGeoCodeLib5
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Math
Imports ADODB
Imports System.Globalization

Partial Friend Class clsXGGeoCodeDB


#Region "Properties"
    ''' <summary>
    ''' Raised from BuildIntersections2 with the percent of road rows done and True, at most once
    ''' per whole percent.
    ''' </summary>
    Public Event ProgressPercent As ProgressPercentEventHandler

#End Region
#Region "Intersections"

#Region "BuildIntersections2"
    ''' <summary>
    ''' Returns how many inter rows this call added. It returns 0 when the connection fails, and
    ''' also when an exception is caught, because the Catch branch has no Return and Integer
    ''' defaults to 0.
    ''' </summary>
    Private Function BuildIntersections2(ByVal sessionID As Integer, Optional ByVal unique As Boolean = True) As Integer
        Try
            Dim dp As New clsGsConn5()
            Dim pos As Integer = 1
            Dim cnt As Integer = 0
            Dim added As Integer = 0
            Dim x1, y1, lowX1, lowY1, highX1, highY1 As Double
            Dim mStreet1, mStreet2, location1 As String
            Dim sqlStreet1 As String
            Dim gsUnique As New IxtaVik.Shared5.clsGSStrings
            ' The unique flag is passed straight to the string list; a row is written only when
            ' its Add returns True.
            gsUnique.Unique = unique

            Dim roadRS As ADODB.Recordset
            Dim nextStreetrs As ADODB.Recordset
            Dim interRS As ADODB.Recordset
            ' The textbox is parsed before the POINT check, so non-numeric text throws into the
            ' outer Catch even when the tolerance would be replaced.
            Dim tolerance As Double = CType(mvarForm.txtBoxTol.Text, Double)

            ' For POINT input the typed value is ignored and a fixed half-width of 0.1 is used.
            If mvarForm.txtBoxTol.Tag.ToString.ToUpper = "POINT" Then
                tolerance = 0.1
            End If

            'now that we're connected (hopefully), build the recordset of the streets from MUv1

            dp.Password = "<database-password>"

            ' The Finally block below closes the connection even when a query or Update fails
            ' partway through.
            If dp.ConnectADO_Access(mvartxtDB.Text) Then
                Try
                ' interRS is opened over the whole inter table only so AddNew can append to it;
                ' existing rows are never read.
                roadRS = dp.GetRecordset("select * from roadslayer where sessionid = " & sessionID.ToString)
                interRS = dp.GetRecordset("select * from inter")


                If roadRS.EOF = False Then
                    ' pos starts at 1, so an empty session skips the loop and no progress event is
                    ' raised.
                    pos = dp.CountRecords(roadRS)
                End If
                Dim prevPercentage As Integer
                Do While (roadRS.EOF = False)

                    'set up the percentage and draw the status bar
                    cnt += 1
                    ' CInt rounds half to even. With pos = 200, cnt = 1 gives 0.5, which rounds to
                    ' 0, so no event is raised. With cnt = 2 the value is 1, so 1 is raised and
                    ' becomes prevPercentage.
                    If CInt((cnt / pos) * 100) - prevPercentage >= 1 Then RaiseEvent ProgressPercent(CInt((cnt / pos) * 100), True) : prevPercentage = CInt((cnt / pos) * 100)
                    'now get the first x/y pair
                    x1 = roadRS("x1").Value
                    y1 = roadRS("y1").Value
                    highX1 = x1 + tolerance
                    highY1 = y1 + tolerance
                    lowX1 = x1 - tolerance
                    lowY1 = y1 - tolerance
                    ' A null street name becomes "". This means two unnamed segments never form a
                    ' crossing, but a named and an unnamed one do, giving a location such as "Main
                    ' & ".
                    If IsDBNull(roadRS("fullname").Value) = False Then
                        mStreet1 = roadRS("fullname").Value
                    Else
                        mStreet1 = ""
                    End If


                    ' Matches any segment with either endpoint inside a square of side 2 *
                    ' tolerance around this endpoint; with x1 = 100 and tolerance 0.1 the x range
                    ' is 99.9 to 100.1. The query is limited to this session's segments.
                    sqlStreet1 = "select fid, fullname, x1, y1, x2, y2 " & _
                                 "from roadslayer " & _
                                 "where sessionid = " & sessionID.ToString & " and ((x1 >= " & SqlNumber(lowX1) & " and x1 <= " & SqlNumber(highX1) & " and y1 >= " & SqlNumber(lowY1) & " and y1 <= " & SqlNumber(highY1) & ") or " & _
                                 " (x2 >= " & SqlNumber(lowX1) & " and x2 <= " & SqlNumber(highX1) & " and y2 >= " & SqlNumber(lowY1) & " and y2 <= " & SqlNumber(highY1) & "))"
                    ' On the first endpoint of the first row, nextStreetrs is still Nothing, which
                    ' CloseRecordset allows.
                    CloseRecordset(nextStreetrs)
                    nextStreetrs = dp.GetRecordset(sqlStreet1)

                    If Not nextStreetrs Is Nothing Then

                        Do While (nextStreetrs.EOF = False)
                            If IsDBNull(nextStreetrs("fullname").Value) = False Then
                                mStreet2 = nextStreetrs("fullname").Value
                            Else
                                mStreet2 = ""
                            End If
                            ' The comparison ignores case. The current segment always matches its
                            ' own endpoint in the query, and this name test is what drops it.
                            If mStreet2.ToUpper <> mStreet1.ToUpper Then
                                'its a cross

                                location1 = mStreet1 & " & " & mStreet2

                                'check to see if this location has already been put into the table.
                                If gsUnique.Add(location1) = True Then
                                    m_IntersectionCnt += 1
                                    added += 1
                                    With interRS
                                        .AddNew()
                                        ' muid takes the neighbour's fid. The coordinates are the
                                        ' current endpoint, and the state, county, zipcode and
                                        ' city come from the current road row.
                                        .Fields("muid").Value = nextStreetrs("fid").Value
                                        .Fields("street1").Value = mStreet1
                                        .Fields("street2").Value = mStreet2
                                        .Fields("location").Value = location1
                                        .Fields("x1").Value = x1
                                        .Fields("y1").Value = y1
                                        .Fields("sessionid").Value = sessionID
                                        If Not IsDBNull(roadRS("state").Value) Then .Fields("state").Value = roadRS("state").Value
                                        If Not IsDBNull(roadRS("county").Value) Then .Fields("county").Value = roadRS("county").Value
                                        If Not IsDBNull(roadRS("zipcode").Value) Then .Fields("zipcode").Value = roadRS("zipcode").Value
                                        If Not IsDBNull(roadRS("city").Value) Then .Fields("city").Value = roadRS("city").Value
                                        .Update()
                                    End With
                                End If
                            End If
                            nextStreetrs.MoveNext()
                        Loop
                    End If
                    ' Second pass, the same as the first but centred on the segment's other
                    ' endpoint. A crossing found at both ends is written only if the string list
                    ' accepts it again.
                    x1 = roadRS("x2").Value
                    y1 = roadRS("y2").Value
                    highX1 = x1 + tolerance
                    highY1 = y1 + tolerance
                    lowX1 = x1 - tolerance
                    lowY1 = y1 - tolerance
                    If IsDBNull(roadRS("fullname").Value) = False Then
                        mStreet1 = roadRS("fullname").Value
                    Else
                        mStreet1 = ""
                    End If

                    sqlStreet1 = "select fid, fullname, x1, y1, x2, y2 " & _
                                "from roadslayer " & _
                                "where sessionid = " & sessionID.ToString & " and ((x1 >= " & SqlNumber(lowX1) & " and x1 <= " & SqlNumber(highX1) & " and y1 >= " & SqlNumber(lowY1) & " and y1 <= " & SqlNumber(highY1) & ") or " & _
                                 " (x2 >= " & SqlNumber(lowX1) & " and x2 <= " & SqlNumber(highX1) & " and y2 >= " & SqlNumber(lowY1) & " and y2 <= " & SqlNumber(highY1) & "))"
                    ' The recordset from the first endpoint's query is closed here before it is
                    ' replaced.
                    CloseRecordset(nextStreetrs)
                    nextStreetrs = dp.GetRecordset(sqlStreet1)

                    If Not nextStreetrs Is Nothing Then

                        Do While (nextStreetrs.EOF = False)
                            If IsDBNull(nextStreetrs("fullname").Value) = False Then
                                mStreet2 = nextStreetrs("fullname").Value
                            Else
                                mStreet2 = ""
                            End If
                            If mStreet2.ToUpper <> mStreet1.ToUpper Then
                                'its a cross

                                location1 = mStreet1 & " & " & mStreet2

                                'check to see if this location has already been put into the table.
                                If gsUnique.Add(location1) = True Then
                                    m_IntersectionCnt += 1
                                    added += 1
                                    With interRS
                                        .AddNew()
                                        .Fields("muid").Value = nextStreetrs("fid").Value
                                        .Fields("street1").Value = mStreet1
                                        .Fields("street2").Value = mStreet2
                                        .Fields("location").Value = location1
                                        .Fields("x1").Value = x1
                                        .Fields("y1").Value = y1
                                        .Fields("sessionid").Value = sessionID
                                        If Not IsDBNull(roadRS("state").Value) Then .Fields("state").Value = roadRS("state").Value
                                        If Not IsDBNull(roadRS("county").Value) Then .Fields("county").Value = roadRS("county").Value
                                        If Not IsDBNull(roadRS("zipcode").Value) Then .Fields("zipcode").Value = roadRS("zipcode").Value
                                        If Not IsDBNull(roadRS("city").Value) Then .Fields("city").Value = roadRS("city").Value
                                        .Update()
                                    End With
                                End If
                            End If
                            nextStreetrs.MoveNext()
                        Loop
                    End If
                    ' Advance only after both endpoints are done; without this the outer loop
                    ' never reaches EOF.
                    roadRS.MoveNext()

                Loop

                ' Closes the last neighbour query along with the two table recordsets; the
                ' connection itself is closed in Finally.
                CloseRecordset(nextStreetrs)
                CloseRecordset(roadRS)
                CloseRecordset(interRS)
                Finally
                dp.CloseConnection()
                End Try

            Else
                ' A failed connection only shows a message, and the method goes on to return 0.
                MsgBox("Could not connect to " & mvartxtDB.Text)
            End If

            ' Drops every recordset and connection reference and forces a garbage collection
            ' before returning the count.
            dp = Nothing
            roadRS = Nothing
            nextStreetrs = Nothing
            interRS = Nothing
            GC.Collect()
            Return added
        Catch ex As Exception
            ' Errors are shown to the user, and rows already written by Update stay in the table.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try

    End Function

    ''' <summary>
    ''' Uses the invariant culture so the bounds always use "." as the decimal point: 99.9 stays
    ''' "99.9" and never becomes "99,9" in the SQL text.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Double) As String
        Return value.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Accepts Nothing or an already closed recordset, so it can be called before every new query
    ''' and again at cleanup.
    ''' </summary>
    Private Sub CloseRecordset(ByVal rs As ADODB.Recordset)
        If rs IsNot Nothing AndAlso rs.State <> CInt(ObjectStateEnum.adStateClosed) Then rs.Close()
    End Sub

#End Region
 
#End Region
#Region "DBFiles"

#End Region

#Region ""

#End Region
    
End Class
