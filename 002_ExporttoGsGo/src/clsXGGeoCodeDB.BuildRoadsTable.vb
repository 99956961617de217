' Copies every feature of the chosen polyline layer into an Access database as one roadslayer row
' per usable feature and one pnts row per line segment. Columns are filled in two passes driven by
' FieldsMap, built from the match list: first the street name, then by ordinal the address ranges,
' measures and text fields. The house-number ranges are then used to derive parity codes, a
' reversed flag and the low and high values. Shapes are projected to the map's spatial reference
' when the reference names differ, and optionally thinned by a distance tolerance before segments
' are written. Each roads row and its segment rows share one FID, and progress events bracket the
' run.
Imports ADODB

Imports dotNetDataConnection5

Imports System.Runtime.InteropServices


Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto


Imports IxtaVik.Shared5


Imports XGGeoCodeLib5

Partial Friend Class clsXGGeoCodeDB
    Inherits Object


    ''' <summary>
    ''' Returns 1 after processing all features. It returns 0 when the database cannot be opened
    ''' (Return False converts to 0), when the layer has no feature class, or after the error
    ''' handler runs. SessionID is stamped on every roads row, and on segment rows only when pnts
    ''' has a sessionid column.
    ''' </summary>
    Private Function BuildRoadsTable(ByVal SessionID As Integer) As Integer

        ' The handler is installed only outside design mode, so at design time errors propagate to
        ' the caller instead of being logged here.
        If Not gvarErr.Design Then On Error GoTo Error_in_BuildRoadsTable
        gvarErr.Clear()

        Dim stIdx As Integer
        Dim iCount As Integer
        Dim fld As IField
        Dim flds As IFields
        Dim i As Integer
        Dim j As Integer

        Dim GotSTofRD As Boolean
        Dim GotMUID As Boolean

        Dim fcursor As IFeatureCursor
        Dim FC As IFeatureClass
        Dim ft As IFeature
        Dim FL As IFeatureLayer
        Dim pline As IPolyline
        Dim pPT1 As IPoint
        Dim pPT2 As IPoint
        Dim ppc As IPointCollection
        Dim pProximity As IProximityOperator
        Dim PreDirCalc As String
        Dim conn As clsGsConn5

        ' Slots 0 to 13 match the match-list rows and the rsRoads field ordinals. -1 means
        ' unmapped, -2 a CONSTANT: value, -3 an FN$: formula, and 0 or more a source field index.
        Dim FieldsMap(13) As Integer

        Dim OK As Integer
        Dim FastDup As Boolean
        Dim ft_Id As String
        Dim FID As Integer

        Dim GotFID As Boolean

        Dim valFrom As Integer
        Dim valTo As Integer
        Dim LowVal As Integer
        Dim HighVal As Integer

        Dim Reversed As Boolean

        Dim LNGTH As Double

        Dim PLGeo As IPolyline


        Dim PC1 As IPointCollection

        Dim PCID As Integer

        Dim lpLayer As ILayer
        Dim STA As Double

        Dim PLtoo As IPolyline

        Dim ra() As Integer

        Dim raLen As Integer

        Dim pTools As clsXGLyTools

        Dim TempStr As String
        Dim ParityStr As String
        Dim pt As IPoint
        Dim PCx As IPointCollection

        Dim rsRoads As Recordset

        Dim rsPoints As Recordset
        Dim vVarLen As Object = Nothing
        pTools = New clsXGLyTools
        Dim bSourceOK As Boolean
        Dim sValArray() As String


        Dim GotSession As Boolean

        Dim Min_Dbl_Dist As Double

        Dim GotRealDist As Boolean

        Dim TransGeo As New clsTransformer
        Dim iComplete As Integer = 0

        Dim TempStr2 As String = ""

        Dim sCompName() As String
        Dim sCompText As String = ""


        TransGeo.SpatialReference = Me.mvarMap.SpatialReference


        Min_Dbl_Dist = 100.0

        ' The default of 100 is always replaced. Text that Val cannot read gives 0, and then every
        ' segment with positive length passes the thinning test, so only zero-length steps are
        ' dropped.
        Min_Dbl_Dist = Val(Me.mvarForm.txtBoxTol.Text)
        'Calc full distance to here.
        Dim FullDist As Double = 0.0
        GotRealDist = False
        GotSession = False

        ' The Tag is converted to Boolean and decides whether vertices are thinned by the
        ' tolerance or written one segment per original vertex pair.
        GotSession = mvarForm.txtBoxTol.Tag

        conn = New clsGsConn5

        conn.Password = "<database-password>"


        ' Returns 0 without touching the layer when the Access file cannot be opened.
        If conn.ConnectADO_Access(Me.mvartxtDB.Text) Then
        Else
            MsgBox("Could not open database.")
            conn = Nothing
            Return False

        End If

        ' Ordering by id lets MoveLast reach the highest existing id, which seeds the next FID.
        rsRoads = conn.GetRecordset("select * from roadslayer order by id")
        rsPoints = conn.GetRecordset("pnts")

        Dim hasSession As Boolean
        ' The segment table may lack sessionid, so the column is written only when it exists.
        hasSession = conn.FieldExists(rsPoints, "sessionid")

        lpLayer = pTools.GetILayerbyName(Me.mvarMap, Me.mvarCBOLayers.Text.ToUpper)

        FL = CType(lpLayer, IFeatureLayer)
        FC = FL.FeatureClass

        ' j is reused as a counter later; TotalNumber keeps the full feature count as the base for
        ' the progress percentage.
        j = FC.FeatureCount(Nothing)


        Dim TotalNumber As Integer = j

        Dim TransData As Integer


        Dim TempInt As Integer

        ' Every slot starts unmapped so that match rows with an empty second column are ignored in
        ' both column passes.
        For i = 0 To 13
            FieldsMap(i) = -1
        Next i

        flds = FC.Fields

        For i = 0 To flds.FieldCount - 1

            fld = flds.Field(i)

            System.Diagnostics.Debug.WriteLine(fld.Name)


        Next

        GotMUID = False
        GotSTofRD = False

        ' MUID_G is copied only when the layer has it (matched in any case) and the roads
        ' recordset also has muid_g.
        For i = 0 To flds.FieldCount - 1
            If flds.Field(i).Name.ToUpper = "MUID_G" Then
                GotMUID = True
            End If
        Next
        GotFID = conn.FieldExists(rsRoads, "muid_g")


        'See if we need to use test for max feet.
        For i = 0 To mvarLSVMatch2.Items.Count - 1
            ' Row i of the match list fills FieldsMap(i). Only rows whose second column is
            ' non-empty get mapped; the rest stay -1.
            If mvarLSVMatch2.Items(i).SubItems.Count > 1 Then
                If mvarLSVMatch2.Items(i).SubItems(1).Text <> "" Then
                    ' The constant prefix is 9 characters, but values are later taken with
                    ' Right(text, Len - 10), dropping one more character. For example, "CONSTANT:
                    ' 25" has length 12, so the value read is "25".
                    If Left(mvarLSVMatch2.Items(i).SubItems(1).Text, 9) = "CONSTANT:" Then
                        FieldsMap(i) = -2
                    ElseIf Left(Me.mvarLSVMatch2.Items(i).SubItems(1).Text, 4) = "FN$:" Then
                        FieldsMap(i) = -3
                    Else
                        ' Names compare case-insensitively; if several layer fields match, the
                        ' last index wins.
                        For j = 0 To flds.FieldCount - 1
                            fld = flds.Field(j)

                            If fld.Name.ToUpper = mvarLSVMatch2.Items(i).SubItems(1).Text.ToUpper Then
                                FieldsMap(i) = j
                            End If
                        Next

                    End If
                End If
            Else

            End If
        Next

        For i = 0 To 13
            System.Diagnostics.Debug.WriteLine(FieldsMap(i))
        Next i

        ' ' Down to here, settings the fields.


        If FC Is Nothing Then Return 0

        ' A non-recycling cursor (False) returns a separate feature object for each row read.
        fcursor = FC.Search(Nothing, False)

        ft = fcursor.NextFeature

        Me.mvarForm.Obj = Me

        RaiseEvent ProgressPercent(0, True)

        TempStr = ""

        ' FID continues after the highest stored id, for example a last ID of 57 gives 58, and
        ' starts at 1 on an empty table.
        If rsRoads.EOF Then
            FID = 1
        Else
            Call rsRoads.MoveLast()
            FID = rsRoads.Fields("ID").Value + 1

            Call rsRoads.MoveFirst()
        End If


        m_RoadsCnt = 0
        Do While Not ft Is Nothing

            m_RoadsCnt = m_RoadsCnt + 1


            ' These sentinels track the smallest and largest nonzero house numbers of this
            ' feature; they are reset for each feature.
            LowVal = 99999999
            HighVal = -99999999
            Reversed = False


            bSourceOK = True
            pline = CType(ft.Shape, IPolyline)

            ppc = CType(pline, IPointCollection)


            ' A feature is skipped when it has no shape or fewer than 2 vertices. It is also
            ' skipped when it has zero length with a first vertex inside longitude and latitude
            ' ranges, such as (-97.5, 32.7), or under 0.01 length otherwise, such as (650000,
            ' 3600000).
            If pline Is Nothing Then
                bSourceOK = False

            Else

                If ppc Is Nothing OrElse ppc.PointCount < 2 Then
                    bSourceOK = False
                Else
                    'See if projected or geographic.
                    'Projected [ >360, > 90]
                    'Geographic [<360, <90 ]


                    If (Math.Abs(ppc.Point(0).X) < 360) And (Math.Abs(ppc.Point(0).Y) < 90) Then

                        'Geographic
                        If pline.Length = 0 Then
                            bSourceOK = False
                        End If
                    Else
                        'Projected.
                        If pline.Length < 0.01 Then
                            bSourceOK = False
                        End If
                    End If

                    If ppc.PointCount < 2 Then
                        bSourceOK = False
                    End If
                End If
            End If

            If bSourceOK Then

                'At this point, we can calculate the vector data.

                Call rsRoads.AddNew()
                ' New rows start with zero ranges and UNK place fields, so unmapped columns still
                ' hold defined values.
                rsRoads.Fields("SessionID").Value = SessionID

                'To add the fields.

                rsRoads.Fields("LFROM").Value = 0
                rsRoads.Fields("LTO").Value = 0
                rsRoads.Fields("RFROM").Value = 0
                rsRoads.Fields("RTO").Value = 0

                rsRoads.Fields("CITY").Value = "UNK"
                rsRoads.Fields("COUNTY").Value = "UNK"
                rsRoads.Fields("ZIPCODE").Value = "UNK"
                rsRoads.Fields("STATE").Value = "UNK"

                rsRoads.Fields("FID").Value = FID

                ' Slot 1 is the street name. When it is unmapped, TempStr is still the empty
                ' string set before the loop, because only the formula branch changes it, so
                ' fullname gets an empty value.
                If FieldsMap(1) = -1 Then

                    rsRoads.Fields("fullname").Value = UCase(Trim(TempStr))

                Else
                    If FieldsMap(1) = -3 Then
                        'Name is from a formula.

                        'Clear the string.
                        sCompText = ""
                        TempStr2 = ""

                        TempStr = ""

                        'Strip lead char.
                        sCompText = mvarLSVMatch2.Items(1).SubItems(1).Text
                        'remove the FN$:
                        sCompText = sCompText.Remove(0, 4)

                        'Now split into components.

                        sCompName = sCompText.Split(CChar("+"))

                        ' Non-empty values are joined with "|". For example, parts "N", "MAIN" and
                        ' "ST" give "N|MAIN|ST|"; the trim, replace and trim below turn this into
                        ' "N MAIN ST", and the second Trim removes the space left by the trailing
                        ' pipe.
                        For Each TempStr2 In sCompName

                            stIdx = flds.FindFieldByAliasName(TempStr2)

                            If stIdx >= 0 Then
                                If Not (IsDBNull(ft.Value(stIdx))) Then

                                    If Trim(ft.Value(stIdx).ToString).Length > 0 Then
                                        TempStr = TempStr + ft.Value(stIdx).ToString + "|"
                                    End If
                                End If
                            End If

                        Next

                        If TempStr <> "" Then
                            TempStr = TempStr.Trim
                            TempStr = TempStr.Replace("|", " ")
                            TempStr = TempStr.Trim

                            rsRoads.Fields("RAWNAME").Value = TempStr.ToUpper
                            ' After StandardizeAddress, the code reads myGC.StandardType and
                            ' splits myGC.StandardAddress on "|", expecting the part counts each
                            ' case below indexes.
                            Dim UpperStr As String = UCase(myGC.StandardizeAddress(TempStr))
                            rsRoads.Fields("fullname").Value = UCase(UpperStr)

                            ' Type 0 stores the whole standardized string as str_name. Type 1
                            ' fills pre_dir and name, type 2 adds the street type, and type 4
                            ' fills name and type. Types 3 and 5 leave these columns unset.
                            Select Case myGC.StandardType
                                Case 0
                                    ' Just street name.
                                    rsRoads.Fields("str_name").Value = UpperStr
                                Case 1
                                    ' Just name, pre dir.
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("pre_dir").Value = sValArray(0)
                                    rsRoads.Fields("str_name").Value = sValArray(1)
                                Case 2
                                    ' Just name, pre dir, and typ
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("pre_dir").Value = sValArray(0)
                                    rsRoads.Fields("str_name").Value = sValArray(1)
                                    rsRoads.Fields("STR_TYP").Value = sValArray(2)
                                Case 3
                                    ' No street first.
                                Case 4
                                    ' just current.
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("str_name").Value = sValArray(0)
                                    rsRoads.Fields("STR_TYP").Value = sValArray(1)

                                Case 5
                                    '  No first - no current.

                            End Select


                        End If

                    Else

                        ' RAWNAME keeps the uppercased source value, and fullname holds the
                        ' standardized form, split into parts the same way as the formula branch.
                        If Not (IsDBNull(ft.Value(FieldsMap(1)))) Then
                            rsRoads.Fields("RAWNAME").Value = UCase(Convert.ToString(ft.Value(FieldsMap(1))))
                            Dim UpperStr As String = UCase(myGC.StandardizeAddress(Convert.ToString(ft.Value(FieldsMap(1)))))
                            rsRoads.Fields("fullname").Value = UCase(UpperStr)

                            Select Case myGC.StandardType
                                Case 0
                                    ' Just street name.
                                    rsRoads.Fields("str_name").Value = UpperStr
                                Case 1
                                    ' Just name, pre dir.
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("pre_dir").Value = sValArray(0)
                                    rsRoads.Fields("str_name").Value = sValArray(1)
                                Case 2
                                    ' Just name, pre dir, and typ
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("pre_dir").Value = sValArray(0)
                                    rsRoads.Fields("str_name").Value = sValArray(1)
                                    rsRoads.Fields("STR_TYP").Value = sValArray(2)
                                Case 3
                                    ' No street first.
                                Case 4
                                    ' just current.
                                    sValArray = myGC.StandardAddress.Split(CChar("|"))
                                    rsRoads.Fields("str_name").Value = sValArray(0)
                                    rsRoads.Fields("STR_TYP").Value = sValArray(1)

                                Case 5
                                    '  No first - no current.

                            End Select
                        End If
                    End If
                End If

                ' The slot index doubles as the rsRoads field ordinal, so the roads table columns
                ' must follow the match-list row order. Slot 1, when mapped to a field, is also
                ' written here as uppercased raw text at ordinal 1, and slot 0 falls into no case.
                For i = 0 To 13

                    If FieldsMap(i) > -1 Then

                        Select Case i

                            Case 2 To 5
                                If Not (IsDBNull(ft.Value(FieldsMap(i)))) Then
                                    ' When CastData reports success, vVarLen holds the converted
                                    ' value. Slots 2 to 5 are the address-range columns that the
                                    ' parity code below reads by name.
                                    If CastData(ft.Value(FieldsMap(i)), "INTEGER", vVarLen) Then
                                        rsRoads.Fields(i).Value = vVarLen

                                        'Just testing the value for checking min max and shift DL risk. 
                                        'If so add the field.
                                        If vVarLen = 0 Then
                                        Else
                                            If vVarLen < LowVal Then LowVal = vVarLen
                                            If vVarLen > HighVal Then HighVal = vVarLen
                                        End If
                                    End If
                                End If

                            Case 6 To 7

                                If Not (IsDBNull(ft.Value(FieldsMap(i)))) Then
                                    If CastData(ft.Value(FieldsMap(i)), "DOUBLE", vVarLen) Then
                                        rsRoads.Fields(i).Value = vVarLen
                                    End If
                                End If


                            Case 1, 8 To 13

                                If Not (IsDBNull(ft.Value(FieldsMap(i)))) Then
                                    If CastData(ft.Value(FieldsMap(i)), "STRING", vVarLen) Then
                                        If i = 12 Then
                                            rsRoads.Fields("oneway").Value = UCase(vVarLen)
                                        ElseIf i = 13 Then
                                            ' Val returns 0 for text without leading digits, so
                                            ' such values store an esn of 0.
                                            If IsNumeric(Val(vVarLen)) Then
                                                rsRoads.Fields("esn").Value = CInt(Val(vVarLen))
                                            End If

                                        Else
                                            rsRoads.Fields(i).Value = UCase(vVarLen)
                                        End If

                                    End If

                                End If
                        End Select


                    Else

                        ' Constants are parsed by slot: 2 to 5 as Int32, 6 to 7 as Double and 8 to
                        ' 11 as uppercased text. Slots 1, 12 and 13 take no constant here.
                        If FieldsMap(i) = -2 Then

                            Select Case i

                                Case 2 To 5


                                    rsRoads.Fields(i).Value = Convert.ToInt32(Right(mvarLSVMatch2.Items(i).SubItems(1).Text, Len(mvarLSVMatch2.Items(i).SubItems(1).Text) - 10))


                                Case 6 To 7

                                    rsRoads.Fields(i).Value = Convert.ToDouble(Right(mvarLSVMatch2.Items(i).SubItems(1).Text, Len(mvarLSVMatch2.Items(i).SubItems(1).Text) - 10))


                                Case 8 To 11

                                    rsRoads.Fields(i).Value = UCase(Right(Me.mvarLSVMatch2.Items(i).SubItems(1).Text, Len(mvarLSVMatch2.Items(i).SubItems(1).Text) - 10))
                            End Select


                        End If
                    End If

                Next


                ' A side counts as descending when its from value exceeds its to value; either
                ' side descending marks the row reversed, for example RFROM 199 and RTO 101.
                If rsRoads.Fields("rfrom").Value > rsRoads.Fields("rto").Value Then Reversed = True
                If rsRoads.Fields("lfrom").Value > rsRoads.Fields("lto").Value Then Reversed = True

                ' Parity is O when both ends are odd, E when both are even and B when they differ.
                ' For example, 101 and 198 give B, and 0 and 0 give E.
                If IsOdd(rsRoads.Fields("rfrom").Value) Then
                    ParityStr = "O"
                Else
                    ParityStr = "E"
                End If

                If IsOdd(rsRoads.Fields("rto").Value) Then
                    If ParityStr = "O" Then
                        ParityStr = "O"
                    Else
                        ParityStr = "B"
                    End If
                Else
                    If ParityStr = "E" Then
                        ParityStr = "E"
                    Else
                        ParityStr = "B"
                    End If
                End If

                rsRoads.Fields("oddevenr").Value = ParityStr

                If IsOdd(rsRoads.Fields("lfrom").Value) Then
                    ParityStr = "O"
                Else
                    ParityStr = "E"
                End If

                If IsOdd(rsRoads.Fields("lto").Value) Then

                    If ParityStr = "O" Then
                        ParityStr = "O"
                    Else
                        ParityStr = "B"
                    End If
                Else
                    If ParityStr = "E" Then
                        ParityStr = "E"
                    Else
                        ParityStr = "B"
                    End If
                End If

                rsRoads.Fields("oddevenl").Value = ParityStr


                If Reversed Then

                    rsRoads.Fields("reversed").Value = "Y"
                Else
                    rsRoads.Fields("reversed").Value = "N"
                End If

                ' With no nonzero house numbers both sentinels remain, so low and high are stored
                ' as 0.
                If LowVal = 99999999 Then LowVal = 0
                If HighVal < 0 Then HighVal = 0

                rsRoads.Fields("low").Value = LowVal
                rsRoads.Fields("high").Value = HighVal

                pline = CType(ft.Shape, IPolyline)

                ' An UNKNOWN reference or a matching reference name uses the shape as is.
                ' Otherwise the vertices are copied into a new polyline with the source reference
                ' and projected, so the coordinates stored below are in the map's reference.
                If pline.SpatialReference.Name.ToUpper = "UNKNOWN" Then
                    PLGeo = pline
                Else
                    If pline.SpatialReference.Name = TransGeo.SpatialReference.Name Then
                        'No transformation needed.
                        PLGeo = pline

                    Else
                        PLGeo = New PolylineClass

                        PLGeo.SpatialReference = pline.SpatialReference
                        ppc = CType(pline, IPointCollection)

                        PC1 = CType(PLGeo, IPointCollection)

                        For i = 0 To ppc.PointCount - 1

                            Dim pnt1 As New PointClass

                            pnt1.X = ppc.Point(i).X
                            pnt1.Y = ppc.Point(i).Y

                            PC1.AddPoint(pnt1)
                        Next

                        PLGeo.Project(TransGeo.SpatialReference)

                    End If


                End If



                ' From here on, ppc refers to the output geometry; the segment code below reads
                ' its vertices.
                ppc = CType(PLGeo, IPointCollection)

                ' val_object is Y only for a positive projected length with at least 2 vertices;
                ' endpoints are stored only in that case.
                If PLGeo.Length > 0 Then

                    rsRoads.Fields("length").Value = PLGeo.Length


                    If ppc.PointCount > 1 Then
                        rsRoads.Fields("val_object").Value = "Y"


                        rsRoads.Fields("x1").Value = ppc.Point(0).X
                        rsRoads.Fields("y1").Value = ppc.Point(0).Y

                        rsRoads.Fields("x2").Value = ppc.Point(ppc.PointCount - 1).X
                        rsRoads.Fields("y2").Value = ppc.Point(ppc.PointCount - 1).Y
                    Else
                        rsRoads.Fields("val_object").Value = "N"
                    End If
                Else
                    rsRoads.Fields("val_object").Value = "N"
                End If

                If GotFID And GotMUID Then
                    If Not (IsDBNull(ft.Value(ft.Fields.FindField("MUID_G")))) Then
                        rsRoads.Fields("muid_g").Value = ft.Value(ft.Fields.FindField("muid_g"))
                    End If
                End If

                rsRoads.Fields("FID").Value = FID

                ' The roads row is committed before its segment rows, which reuse the same FID.
                rsRoads.Update()


                PCID = 0
                STA = 0.0
                LNGTH = 0.0

                FullDist = 0.0

                ' Thinning always keeps the first vertex, then keeps a vertex once the distance
                ' since the last kept one exceeds the tolerance. For example, with a tolerance of
                ' 100 and segments of 40, 50, 30 and 80, the running totals are 40, 90, 120
                ' (vertex 3 kept, LNGTH 120) and 200 (80 is not over 100).
                If GotSession Then
                    PLtoo = New PolylineClass
                    PCx = CType(PLtoo, IPointCollection)

                    pt = New PointClass
                    pt.X = ppc.Point(0).X
                    pt.Y = ppc.Point(0).Y

                    PCx.AddPoint(pt)

                    For i = 0 To ppc.PointCount - 2
                        pPT1 = ppc.Point(i)
                        pPT2 = ppc.Point(i + 1)
                        pProximity = CType(pPT1, IProximityOperator)

                        FullDist += pProximity.ReturnDistance(pPT2)

                        If FullDist - LNGTH > Min_Dbl_Dist Then
                            'Add the point.
                            pt = New PointClass


                            pt.X = ppc.Point(i + 1).X
                            pt.Y = ppc.Point(i + 1).Y

                            PCx.AddPoint(pt)

                            LNGTH = FullDist
                        End If

                    Next

                    'Now, add the ending feature if need be.
                    pProximity = CType(PCx.Point(PCx.PointCount - 1), IProximityOperator)

                    If Not pProximity.ReturnDistance(ppc.Point(ppc.PointCount - 1)) = 0 Then

                        pt = New PointClass

                        pt.X = ppc.Point(ppc.PointCount - 1).X
                        pt.Y = ppc.Point(ppc.PointCount - 1).Y

                        PCx.AddPoint(pt)

                    End If

                    ' One row is written per kept segment. PID counts from 0 within each road, LEN
                    ' is the segment length and STA the running distance at its end, for example
                    ' kept segments of 120 and 80 give STA 120 and 200.
                    FullDist = 0.0

                    For i = 0 To PCx.PointCount - 2


                        rsPoints.AddNew()

                        rsPoints.Fields("FID").Value = FID

                        rsPoints.Fields("PID").Value = PCID


                        If hasSession Then
                            rsPoints.Fields("sessionid").Value = SessionID
                        End If


                        pPT1 = PCx.Point(i)
                        pPT2 = PCx.Point(i + 1)
                        pProximity = CType(pPT1, IProximityOperator)

                        rsPoints.Fields("X1").Value = PCx.Point(i).X
                        rsPoints.Fields("Y1").Value = PCx.Point(i).Y

                        rsPoints.Fields("X2").Value = PCx.Point(i + 1).X
                        rsPoints.Fields("Y2").Value = PCx.Point(i + 1).Y

                        rsPoints.Fields("LEN").Value = pProximity.ReturnDistance(pPT2)

                        FullDist += pProximity.ReturnDistance(pPT2)

                        rsPoints.Fields("STA").Value = FullDist

                        PCID = PCID + 1


                        rsPoints.Update()
                    Next


                Else
                    ' Without thinning, every original segment becomes a row with the same PID,
                    ' LEN and STA rules.
                    PCID = 0
                    FullDist = 0.0

                    For i = 0 To ppc.PointCount - 2


                        rsPoints.AddNew()

                        rsPoints.Fields("FID").Value = FID

                        rsPoints.Fields("PID").Value = PCID


                        If hasSession Then
                            rsPoints.Fields("sessionid").Value = SessionID
                        End If


                        pPT1 = ppc.Point(i)
                        pPT2 = ppc.Point(i + 1)
                        pProximity = CType(pPT1, IProximityOperator)

                        rsPoints.Fields("X1").Value = ppc.Point(i).X
                        rsPoints.Fields("Y1").Value = ppc.Point(i).Y

                        rsPoints.Fields("X2").Value = ppc.Point(i + 1).X
                        rsPoints.Fields("Y2").Value = ppc.Point(i + 1).Y

                        rsPoints.Fields("LEN").Value = pProximity.ReturnDistance(pPT2)

                        FullDist += pProximity.ReturnDistance(pPT2)

                        rsPoints.Fields("STA").Value = FullDist

                        PCID = PCID + 1

                        rsPoints.Update()
                    Next
                End If


                ' iCount counts only written features. An event fires when the percentage rises by
                ' more than 1 point; with 400 features, 9 gives 2, 13 gives 3 (no event) and 17
                ' gives 4. Skipped features keep the last value below 100.
                iCount += 1
                If CInt(iCount / TotalNumber * 100) - iComplete > 1 Then
                    RaiseEvent ProgressPercent(CInt(iCount / TotalNumber * 100), True)
                    iComplete = CInt(iCount / TotalNumber * 100)
                End If

            End If

            ' FID advances for skipped features too, so skipped shapes leave gaps in the id
            ' sequence.
            FID = FID + 1

            ft = fcursor.NextFeature

        Loop

        ' A 0 with False closes the progress display after the last feature.
        RaiseEvent ProgressPercent(0, False)

        If Not conn Is Nothing Then conn.CloseConnection()

        conn = Nothing

        pPT2 = Nothing
        pProximity = Nothing
        ft = Nothing
        fcursor = Nothing
        pPT1 = Nothing
        flds = Nothing
        fld = Nothing

        FC = Nothing
        FL = Nothing

        rsRoads = Nothing
        rsPoints = Nothing

        ' The COM references are released before forcing a collection, so the ArcObjects and ADO
        ' objects can be freed here.
        GC.Collect()

        Return 1

' After logging and showing the error, the function falls to End Function and returns 0.
Error_in_BuildRoadsTable:

        ' The error number is logged and kept as the last error before the message appears and the
        ' connection, if opened, is closed.
        With gvarErr
            .LogErr(.Number, "clsXGGeoCodeDB.Error_in_BuildRoadsTable", 0)
            .SetLastError(.Number)
        End With
        MsgBox(Err.Description, MsgBoxStyle.Critical, "GeoSync XG Publisher")

        If Not conn Is Nothing Then conn.CloseConnection()

    End Function

End Class
