' Builds a street intersection table for a geocoding session from a polyline layer and writes it
' to the "inter" recordset of an Access database. The main routine walks every feature of the
' layer picked by name. For each street longer than the tolerance, it searches around the start
' point and then the end point, using one of the two cursor helpers according to the tolerance
' box's tag. For each neighbour with a different feature id, it forms names for both streets. When
' AddStringToList accepts the "A & B" key, it appends a row holding the session id, point
' coordinates and mapped attribute values. The connection and recordset are opened before the
' walk, each search cursor is released after its end is processed, and the connection is closed at
' the end or in the error handler.
#Region "Imports"
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataSourcesRaster
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Framework
Imports dotNetDataConnection5

#End Region

Partial Friend Class clsXGGeoCodeDB
#Region "Member Variables"

#End Region


   ''' <summary>
   ''' Returns a cursor over features of argFeatureClass whose geometry touches argPnt, meaning it
   ''' shares a boundary with the point but no interior; for a line this means the point lies at one
   ''' of its ends. Any failure in Search yields Nothing instead of an error.
   ''' </summary>
   Private Function GetSpatialCursor2(ByVal argFeatureClass As IFeatureClass, ByVal argPnt As ESRI.ArcGIS.Geometry.Point) As IFeatureCursor
      Dim lpFeatureCursor As IFeatureCursor = Nothing
      Dim lpSpatialFilter As ISpatialFilter = New SpatialFilter
        lpSpatialFilter.Geometry = argPnt
       lpSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelTouches

      Try
         ' The search is non-recycling (False), so each NextFeature gives its own feature object,
         ' which the caller holds while comparing it with the current street.
         lpFeatureCursor = argFeatureClass.Search(lpSpatialFilter, False)

         GetSpatialCursor2 = lpFeatureCursor

      Catch exc As Exception
         ' Callers test for Nothing before reading from the cursor, so a failed search simply
         ' contributes no neighbours for that end of the street.
         GetSpatialCursor2 = Nothing
      End Try

   End Function


   ''' <summary>
   ''' Returns a cursor over features of argFeatureClass whose geometry intersects argRect, so any
   ''' street crossing or lying inside the search square is found, including the street the square
   ''' was built around. Failures also return Nothing.
   ''' </summary>
   Private Function GetSpatialCursor(ByVal argFeatureClass As IFeatureClass, ByVal argRect As ESRI.ArcGIS.Geometry.Envelope) As IFeatureCursor
      Dim lpFeatureCursor As IFeatureCursor = Nothing
        Dim lpSpatialFilter As ISpatialFilter = New SpatialFilter
        lpSpatialFilter.Geometry = argRect
        lpSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects

      Try
         lpFeatureCursor = argFeatureClass.Search(lpSpatialFilter, False)

         GetSpatialCursor = lpFeatureCursor

      Catch exc As Exception
         GetSpatialCursor = Nothing
      End Try

   End Function

   ''' <summary>
   ''' The Integer result is never assigned, so every path returns 0; the number of rows written is
   ''' left in m_IntersectionCnt. SessionID is stored on every new row.
   ''' </summary>
   Private Function BuildIntersectionTable(ByVal SessionID As Integer) As Integer

        ' ################################################################
        ' FUNCTION BuildIntersectionTable
        '	Purpose: searches around the start and end point of every street
        '             within the tolerance distance, and writes each new pair
        '             of differing street names found there to the
        '             intersection table.
        '   Arguments: SESSIONID
        ' Error Handled BY: INTERNAL ROUTINE
        ' ################################################################

      'errors pass to global control

      If gvarErr.Design = False Then
         ' Error trapping is switched on only outside design mode; in design mode, errors do not
         ' reach the handler at the bottom.
         On Error GoTo Error_in_BuildIntersectionTable
      End If
      gvarErr.Clear()


        Dim iAliasPos As Int32
        Dim bUidPresent As Boolean            'this is to test if the table has a uid field
        Dim bUIDWritten As Boolean           ' test to see if we have written it in
        Dim ix, cnt As Int32
        Dim blnPartInAttributes As Boolean
        Dim dFeatureCursor As IFeatureCursor
        Dim dFlds As System.Collections.Specialized.StringDictionary
        Dim dTol As Double
        Dim d1FeatureClass As IFeatureClass
        Dim d1Feature As IFeature
        Dim FL As IFeatureLayer
        Dim dField As IField
        Dim d1Fields As IFields
        Dim d1Polyline As IPolyline
        Dim d2polyline, dPolyline As IPolyline
        Dim d1Point As IPoint
        Dim d1PointColl As IPointCollection
        Dim d1rect As IEnvelope
        Dim d1FeatureCursor As IFeatureCursor
        Dim d1rectFeature As IFeature
        Dim sStreet1, sStreet2 As String
        Dim dcH As clsGsConn5


        Dim iPos1, iNewRecsAdded, iFieldPos As Int32
        Dim sValue As String
        Dim sSQL As String

        Dim Lay2 As ESRI.ArcGIS.Carto.ILayer

        Dim lvi As System.Windows.Forms.ListViewItem

        '
        Dim thePolyLine As IPolyline
        'the polylines member array

        Dim pIdxArray() As Int32
        Dim sFullNameSpec As String = ""


        Dim lyTools As New clsXGLyTools
        d1FeatureCursor = Nothing

      dFlds = New System.Collections.Specialized.StringDictionary
        ' The tolerance text serves two purposes: it is the minimum street length that gets
        ' searched, and it is half the side of the search square around each end point.
        dTol = mvarForm.txtBoxTol.Text

        Dim pos, PcntCounter As System.Int32
        Dim pPoint, dpPoint As ESRI.ArcGIS.Geometry.Point
        Dim dpColl As IPointCollection
        Dim myRs As ADODB.Recordset

        Dim myStreetData() As String

        Dim NameField, stSQL As String

        Dim myTransformer As New clsTransformer

       PcntCounter = 0
       Dim m_strfullname As String = ""
       Dim dFld As String = ""
       NameField = ""

       Dim RectangleFlag As String = "Rectangle"

        ' The tag of the tolerance box picks the search style. "Rectangle" uses the envelope
        ' search. Any other value uses the touches search at the exact end point, where the
        ' tolerance only acts as the minimum length.
        RectangleFlag = CStr(mvarForm.txtBoxTol.Tag)
        ' Written coordinates are projected into the map's spatial reference held here whenever
        ' their own reference has a different name.
        myTransformer.SpatialReference = mvarMap.SpatialReference

        'get a connection to the database

       dcH = New clsGsConn5
        dcH.Password = "YOUR_DB_PASSWORD"
       ' Opens the Access database named in the text box. On failure, the user is told and the
       ' function leaves before any layer or recordset is touched.
       If dcH.ConnectADO_Access(mvartxtDB.Text) Then
          ' do nothing we are connected
       Else
          MsgBox("Could not open database.")
          dcH = Nothing
          Exit Function
       End If

      '
      ' now open a recordset
      '
      myRs = dcH.GetRecordset("inter")

        ' Get the search layer if any
        Lay2 = lyTools.GetILayerbyName(mvarMap, mvarCBOLayers.Text.ToUpper)
        ' The layer is found by its upper-cased name from the combo box and used as a feature
        ' layer. Its feature class supplies both the streets walked and the neighbours searched.
        FL = Lay2
        d1FeatureClass = FL.FeatureClass

        ' The total count is used only to turn the running count into a progress percentage.
        Dim numFeatures As Int32 = d1FeatureClass.FeatureCount(Nothing)

        ReDim pIdxArray(11)
        pos = (-1)

      Dim ndex, ix1 As Int32

       ' Set up for populating field values
       ' First set defaults to -1
       For ndex = 0 To 9
          pIdxArray(ndex) = (-1)
       Next
      ' now we find a feature id field for the layer

       d1Fields = d1FeatureClass.Fields
       ' The feature id column is looked up first as FID and then as OBJECTID; if neither exists,
       ' pos stays -1. The id's value is what keeps each street out of its own neighbour results.
       pos = (-1)

       For ix = 0 To (d1Fields.FieldCount - 1)
            If d1Fields.Field(ix).Name.ToUpper = "FID" Then
                pos = ix
            End If
        Next

      '
      ' try OBJECTID for other feature classes
      '
      If pos = (-1) Then
         For ix = 0 To (d1Fields.FieldCount - 1)
            If d1Fields.Field(ix).Name.ToUpper = "OBJECTID" Then
               pos = ix
            End If
         Next
      End If

      bUidPresent = False
        blnPartInAttributes = False


      ' This is checked once. When inter has a muid_g column, each new row receives a fresh GUID
      ' string.
      bUidPresent = dcH.FieldExists(myRs, "muid_g")

       ReDim pIdxArray(2)

       ' Finds the first match row named FULLNAME to decide how street names are read. Text
       ' starting with "FN$:" marks a composite of several fields and sets index 1 to -3.
       ' Otherwise, on a row with image 1, index 1 takes the position of the named field. The loop
       ' stops at the first FULLNAME row, whatever its image.
       For Each lvi In mvarLSVMatch2.Items
          If lvi.ImageIndex = 1 Then
             If UCase(lvi.Text) = "FULLNAME" Then
                ' This is a composite number of fields
                ' the fields are separated by +  marks.
                If lvi.SubItems(1).Text.StartsWith("FN$:") = True Then
                   ' The -3 value is what both neighbour loops test to choose the composite path.
                   pIdxArray(1) = (-3)
                   sFullNameSpec = lvi.SubItems(1).Text

                Else
                   Debug.WriteLine(lvi.SubItems(1).Text)
                   pIdxArray(1) = d1Fields.FindField(lvi.SubItems(1).Text)
                End If
                Exit For
            End If
         Else
            If UCase(lvi.Text) = "FULLNAME" Then
               If lvi.SubItems(1).Text.StartsWith("FN$:") = True Then
                  pIdxArray(1) = (-3)
                  sFullNameSpec = lvi.SubItems(1).Text
               End If
               Exit For
            End If
            End If
        Next
      If d1FeatureClass Is Nothing Then
         Exit Function
      End If

      ' This outer cursor walks every feature of the class. Each end search opens its own cursor,
      ' so this one keeps its position.
      dFeatureCursor = d1FeatureClass.Search(Nothing, False)
      d1rectFeature = dFeatureCursor.NextFeature
      mvarForm.Obj = Me
      ' Progress starts at zero here; a final event with False ends it after the walk.
      RaiseEvent ProgressPercent(0, True)

        pPoint = Nothing
        cnt = 0
        ' The intersection counter is reset so it reflects only this run.
        m_IntersectionCnt = 0

        While Not d1rectFeature Is Nothing

         cnt = cnt + 1

            ' A progress event is raised only when the whole percentage has grown by at least one.
            ' For example, with 400 features the fourth street gives 1 and raises an event, while
            ' the fifth gives 1.25, rounds to 1 and raises nothing.
            If Not (CInt(cnt / numFeatures * 100) - PcntCounter < 1) Then
                RaiseEvent ProgressPercent(CInt(cnt / numFeatures * 100), True)
                PcntCounter = CInt(cnt / numFeatures * 100)
            End If

            '
            ' Get the polyline  and check its SR
            '
            d1Polyline = d1rectFeature.Shape

            If (d1Polyline.SpatialReference.Name.ToUpper = "UNKNOWN") Then
                dPolyline = d1Polyline
            Else
                ' check ref
                If (myTransformer.SpatialReference.Name = d1Polyline.SpatialReference.Name) Then
                    dPolyline = d1Polyline
                Else
                    dPolyline = d1Polyline
                End If
            End If


            ' Process only if the length is beyond the threshold
            ' Next two loops are for each end of the street
            '
            If dPolyline.Length > dTol Then

                ' Both end searches run only for streets longer than the tolerance. This id of the
                ' current street is compared with each neighbour's id.
                iPos1 = CInt(d1rectFeature.Value(pos))

                ' Get the start point of the line

                pPoint = dPolyline.FromPoint

                ' Get the envelope to test for

                d1rect = New EnvelopeClass
                ' The square has a side of twice the tolerance and is centred on the start point.
                ' For a point at (100, 200) with tolerance 5, the corners are (95, 195) and (105,
                ' 205).
                d1rect.PutCoords(pPoint.X - dTol, pPoint.Y - dTol, pPoint.X + dTol, pPoint.Y + dTol)

                If RectangleFlag = "Rectangle" Then

                    d1FeatureCursor = GetSpatialCursor(d1FeatureClass, d1rect)

                Else
                    d1FeatureCursor = GetSpatialCursor2(d1FeatureClass, pPoint)
                End If


                ' Process this shape block

                d1Feature = Nothing
                ' A failed search leaves both the cursor and d1Feature as Nothing, so the loop
                ' body below is never entered for this end.
                If (Not d1FeatureCursor Is Nothing) Then
                    d1Feature = d1FeatureCursor.NextFeature
                End If


                ' Use Do loops so we know if we never enter a loop body
                Do While (Not d1Feature Is Nothing)
                    '
                    ' Get the polyline  and check its SR
                    '
                    d2polyline = d1Feature.Shape

                    If (d2polyline.SpatialReference.Name.ToUpper = "UNKNOWN") Then
                        d1Polyline = d2polyline
                    Else
                        ' check ref
                        If (myTransformer.SpatialReference.Name = d2polyline.SpatialReference.Name) Then
                            d1Polyline = d2polyline
                        Else
                            d1Polyline = d2polyline
                        End If
                    End If


                    ' Skips the current street itself, which the envelope search returns because
                    ' its own end lies inside the square.
                    If d1Feature.Value(pos) <> iPos1 Then

                        ' DO WE HAVE A COMPOSITE FIELD?
                        If pIdxArray(1) = (-3) Then
                            ' Every piece is reset for each neighbour so that name parts from the
                            ' previous pair do not carry over.
                            m_strfullname = ""
                            dFld = ""
                            NameField = ""
                            sStreet1 = ""
                            sStreet2 = ""
                            ' The composite spec is read from the FULLNAME row that set -3.
                            ' For example, "FN$:PREFIX+NAME+TYPE" loses its
                            ' 4-character prefix and splits into PREFIX, NAME and TYPE. Each part
                            ' is looked up by field alias, and an alias that is not found is
                            ' skipped.
                            m_strfullname = sFullNameSpec
                            m_strfullname = m_strfullname.Remove(0, 4)
                            ' After the 4-character prefix is removed, the remaining text is split
                            ' on "+" into field aliases, in the order they were given.
                            myStreetData = m_strfullname.Split("+"c)
                            For Each dFld In myStreetData
                                iAliasPos = d1Fields.FindFieldByAliasName(dFld)

                                If iAliasPos >= 0 Then
                                    ' The null test is made only on the current street's value.
                                    ' The neighbour's value goes through ToString, which turns
                                    ' DBNull into an empty string, and the length test then drops
                                    ' it. Each kept value is followed by a "|" separator.
                                    If IsDBNull(d1rectFeature.Value(iAliasPos)) = False Then
                                        If Trim(d1rectFeature.Value(iAliasPos).ToString).Length > 0 Then
                                            sStreet1 = sStreet1 & d1rectFeature.Value(iAliasPos).ToString & "|"
                                        End If
                                        If Trim(d1Feature.Value(iAliasPos).ToString).Length > 0 Then
                                            sStreet2 = sStreet2 & d1Feature.Value(iAliasPos).ToString & "|"
                                        End If
                                    End If
                                End If
                            Next
                            ' need to trim trailing spaces 
                            If sStreet1 <> "" Then
                                ' The separators become spaces, and the second Trim removes the
                                ' space left by the last separator. For example, "N|MAIN|ST|"
                                ' becomes "N MAIN ST" before it is standardized and upper-cased. A
                                ' street with no usable parts stays empty.
                                sStreet1 = sStreet1.Trim
                                sStreet1 = sStreet1.Replace("|", " ")
                                sStreet1 = sStreet1.Trim
                                sStreet1 = UCase(myGC.StandardizeAddress(sStreet1))
                            End If

                            If sStreet2 <> "" Then
                                sStreet2 = sStreet2.Trim
                                sStreet2 = sStreet2.Replace("|", " ")
                                sStreet2 = sStreet2.Trim
                                sStreet2 = UCase(myGC.StandardizeAddress(sStreet2))
                            End If

                        Else
                            ' With a single name field, Convert.ToString turns a null value into
                            ' an empty string before it is standardized.
                            sStreet1 = myGC.StandardizeAddress(Convert.ToString(d1rectFeature.Value(pIdxArray(1))))
                            sStreet2 = myGC.StandardizeAddress(Convert.ToString(d1Feature.Value(pIdxArray(1))))
                        End If

                        ' Names that are equal ignoring case do not form an intersection. This
                        ' drops further segments of the same street, and also pairs where both
                        ' names are empty.
                        If sStreet1.ToUpper <> sStreet2.ToUpper Then
                            ' The key puts the current street first, as in "MAIN ST & OAK AVE".
                            ' Seen from the other street, the same corner gives "OAK AVE & MAIN
                            ' ST", which is a different string.
                            sValue = sStreet1.ToUpper & " & " & sStreet2.ToUpper 'ALWAYS USE &, never and
                            bUIDWritten = AddStringToList(sValue, dFlds)


                        ' A row is written only when AddStringToList returns True for this key.
                        ' dFlds is created empty for this run and is passed on every call.
                        If bUIDWritten = True Then
                                ' incrment number of intersection counter
                                m_IntersectionCnt = m_IntersectionCnt + 1
                                myRs.AddNew()
                                ' add new record to table

                                If bUidPresent = True Then
                                    ' The GUID is set only when the column was found, so a table
                                    ' without muid_g still accepts rows.
                                    myRs.Fields("muid_g").Value = Guid.NewGuid.ToString
                                End If

                                myRs.Fields("SessionID").Value = SessionID
                                ' A new point receives pPoint's coordinates and reference, so
                                ' Project changes only the new point. pPoint keeps its position
                                ' for further neighbours at this end.
                                d1Point = New PointClass         'this is what should be inserted
                                ' into the x1 and y1 fields.
                                d1Point.SpatialReference = pPoint.SpatialReference
                                d1Point.X = pPoint.X
                                d1Point.Y = pPoint.Y
                                ' Coordinates with an unknown reference are written unchanged.
                                ' Others are projected only when their reference name differs from
                                ' the map's.
                                If d1Point.SpatialReference.Name.ToUpper = "UNKNOWN" Then
                                    ' nothing
                                Else
                                    If myTransformer.SpatialReference.Name <> d1Point.SpatialReference.Name Then
                                        d1Point.Project(myTransformer.SpatialReference)
                                    End If
                                End If

                                ' The stored coordinates are those of the current street's end
                                ' point, not a computed crossing position.
                                myRs.Fields("X1").Value = d1Point.X
                                myRs.Fields("Y1").Value = d1Point.Y
                                iNewRecsAdded = iNewRecsAdded + 1
                                myRs.Fields("STREET1").Value = sStreet1.ToUpper
                                myRs.Fields("STREET2").Value = sStreet2.ToUpper
                                myRs.Fields("Location").Value = UCase(sValue)

                                ' Extra columns come from the match rows. Rows with image 5 supply
                                ' constant text. Rows with other non-negative images copy values
                                ' from the current street, not the neighbour. Rows with -1 are
                                ' ignored.
                                For Each lvi In mvarLSVMatch2.Items
                                    If lvi.ImageIndex > -1 Then
                                        If lvi.ImageIndex = 5 Then

                                            ' A constant value is written only when the text is
                                            ' longer than 9 characters and inter has a column of
                                            ' the row's name. The part after the first
                                            ' colon, up to any second colon, is stored trimmed.
                                            ' For example, "VALUE: ABC" stores "ABC". Rows
                                            ' starting with "FN$:" are composite names and are not
                                            ' written here.
                                            If lvi.SubItems(1).Text.StartsWith("FN$:") = True Then
                                                ' no need to write this field
                                            Else
                                                If Len(lvi.SubItems(1).Text) > 9 AndAlso dcH.FieldExists(myRs, lvi.Text) Then
                                                    myStreetData = lvi.SubItems(1).Text.Split(":"c)
                                                    myRs.Fields(lvi.Text).Value = Trim(myStreetData(1))
                                                End If
                                            End If

                                        Else
                                            ' Only CITY, COUNTY, ZIPCODE and STATE rows are
                                            ' copied, and only from string, small integer, integer
                                            ' or double fields; other names or field types write
                                            ' nothing. Numbers are turned into text with Format
                                            ' before they are upper-cased.
                                            If lvi.SubItems(1).Text.StartsWith("FN$:") = False AndAlso IsDBNull(d1rectFeature.Value(d1Fields.FindField(lvi.SubItems(1).Text))) = False Then
                                                dField = d1Fields.Field(d1Fields.FindField(lvi.SubItems(1).Text))
                                                iFieldPos = d1Fields.FindField(lvi.SubItems(1).Text)

                                                Select Case UCase(lvi.Text)
                                                    Case "CITY", "COUNTY", "ZIPCODE", "STATE"
                                                        Select Case dField.Type
                                                            Case esriFieldType.esriFieldTypeString
                                                                ' FT_String
                                                                myRs.Fields(lvi.Text).Value = UCase(d1rectFeature.Value(iFieldPos))

                                                            Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeDouble
                                                                ' FT_LONG, FT_INTEGER OR FT_DOUBLE
                                                                myRs.Fields(lvi.Text).Value = UCase(Format(d1rectFeature.Value(iFieldPos)))
                                                        End Select
                                                End Select
                                            End If

                                        End If
                                    End If

                                Next
                                ' The row is committed before the next neighbour is read. An error
                                ' raised here goes to the handler, which closes the connection.
                                myRs.Update()
                            End If
                        End If
                    End If

                    ' Get next feature in the search collection
                    d1Feature = d1FeatureCursor.NextFeature
                Loop
                ' Each search cursor is released as soon as its end is processed, so COM cursors
                ' do not accumulate over the walk. Setting the variable to Nothing lets the later
                ' release and the error handler skip it.
                If Not d1FeatureCursor Is Nothing AndAlso Marshal.IsComObject(d1FeatureCursor) Then
                    Marshal.ReleaseComObject(d1FeatureCursor)
                End If
                d1FeatureCursor = Nothing

                ' For layers whose data source type begins with PERSONAL, a full garbage
                ' collection is forced after each search.
                If FL.DataSourceType.ToUpper.StartsWith("PERSONAL") Then
                   GC.Collect()
                End If

            '
            ' Now repeat the search at the end point of the line
            '
            pPoint = dPolyline.ToPoint


            '
            ' Get the envelope to test for
            '
            d1rect = New EnvelopeClass
            ' The same square is now built around the end point. The pass below mirrors the
            ' start-point pass, and pPoint from ToPoint supplies the written coordinates.
            d1rect.PutCoords(pPoint.X - dTol, pPoint.Y - dTol, pPoint.X + dTol, pPoint.Y + dTol)

            If RectangleFlag = "Rectangle" Then

                d1FeatureCursor = GetSpatialCursor(d1FeatureClass, d1rect)

            Else
                d1FeatureCursor = GetSpatialCursor2(d1FeatureClass, pPoint)
            End If

            '
            ' Process this shape block
            '
            d1Feature = Nothing
            If (Not d1FeatureCursor Is Nothing) Then
                ' As at the start point, a failed search leaves d1Feature as Nothing and skips the
                ' loop.
                d1Feature = d1FeatureCursor.NextFeature
            End If


            '
            ' use Do loops so we know if we entered a loop body
            '
            Do While (Not d1Feature Is Nothing)

                '
                ' Get the polyline  and check its SR
                '
                d2polyline = d1Feature.Shape

                If (d2polyline.SpatialReference.Name.ToUpper = "UNKNOWN") Then
                    d1Polyline = d2polyline
                Else
                    '
                    ' check ref
                    '
                    If (myTransformer.SpatialReference.Name = d2polyline.SpatialReference.Name) Then
                        d1Polyline = d2polyline
                    Else
                        d1Polyline = d2polyline
                    End If
                End If

                ' only do this case the featureID is different

                If d1Feature.Value(pos) <> iPos1 Then

                    ' DO WE HAVE A COMPOSITE FIELD?
                    If pIdxArray(1) = (-3) Then
                        ' The composite name is rebuilt for this neighbour exactly as at the start
                        ' point: the "FN$:" prefix is removed and each part is looked up by alias.
                        m_strfullname = ""
                        dFld = ""
                        NameField = ""
                        sStreet1 = ""
                        sStreet2 = ""
                        m_strfullname = sFullNameSpec
                        m_strfullname = m_strfullname.Remove(0, 4)
                        myStreetData = m_strfullname.Split("+"c)
                        For Each dFld In myStreetData
                            iAliasPos = d1Fields.FindFieldByAliasName(dFld)

                            If iAliasPos >= 0 Then
                                If IsDBNull(d1rectFeature.Value(iAliasPos)) = False Then
                                    If Trim(d1rectFeature.Value(iAliasPos).ToString).Length > 0 Then
                                        sStreet1 = sStreet1 & d1rectFeature.Value(iAliasPos).ToString & "|"
                                    End If
                                    If Trim(d1Feature.Value(iAliasPos).ToString).Length > 0 Then
                                        sStreet2 = sStreet2 & d1Feature.Value(iAliasPos).ToString & "|"
                                    End If
                                End If
                            End If
                        Next

                        ' need to trim trailing spaces 
                        If sStreet1 <> "" Then
                            sStreet1 = sStreet1.Trim
                            sStreet1 = sStreet1.Replace("|", " ")
                            sStreet1 = sStreet1.Trim
                            sStreet1 = UCase(myGC.StandardizeAddress(sStreet1))
                        End If

                        If sStreet2 <> "" Then
                            sStreet2 = sStreet2.Trim
                            sStreet2 = sStreet2.Replace("|", " ")
                            sStreet2 = sStreet2.Trim
                            sStreet2 = UCase(myGC.StandardizeAddress(sStreet2))
                        End If
                    Else
                        ' The single-field case reads the same column from both features, with
                        ' nulls becoming empty strings.
                        sStreet1 = myGC.StandardizeAddress(Convert.ToString(d1rectFeature.Value(pIdxArray(1))))
                        sStreet2 = myGC.StandardizeAddress(Convert.ToString(d1Feature.Value(pIdxArray(1))))
                    End If


                    If sStreet1.ToUpper <> sStreet2.ToUpper Then

                        sValue = sStreet1.ToUpper & " & " & sStreet2.ToUpper ' ALWAYS USE & never "and"
                        ' The start and end of a street can both meet the same neighbour. The
                        ' second time, the same key is offered to AddStringToList, and its result
                        ' decides whether another row is written.
                        bUIDWritten = AddStringToList(sValue, dFlds)
                        If bUIDWritten = True Then

                            ' incrment number of intersection counter
                            m_IntersectionCnt = m_IntersectionCnt + 1
                            myRs.AddNew()
                            ' add new record to table

                            If bUidPresent = True Then
                                ' A fresh GUID is generated for every row, so two rows never share
                                ' one.
                                myRs.Fields("muid_g").Value = Guid.NewGuid.ToString
                            End If

                            myRs.Fields("SessionID").Value = SessionID

                            d1Point = New PointClass         'this is what should be inserted
                            ' into the x1 and y1 fields.
                            d1Point.SpatialReference = pPoint.SpatialReference
                            d1Point.X = pPoint.X
                            d1Point.Y = pPoint.Y

                            If d1Point.SpatialReference.Name.ToUpper = "UNKNOWN" Then
                                ' nothing 
                            Else
                                If myTransformer.SpatialReference.Name <> d1Point.SpatialReference.Name Then
                                    d1Point.Project(myTransformer.SpatialReference)
                                    End If
                            End If

                            ' These coordinates are the end point of the current street, projected
                            ' as they were at the start point.
                            myRs.Fields("X1").Value = d1Point.X     '  new x intersection pt
                            myRs.Fields("Y1").Value = d1Point.Y 	   '  new y intersection pt
                            myRs.Fields("Street1").Value = sStreet1   'each of the other field values
                            myRs.Fields("Street2").Value = sStreet2   '  from both streets
                            myRs.Fields("Location").Value = UCase(sValue)

                            For Each lvi In mvarLSVMatch2.Items
                                If lvi.ImageIndex > -1 Then
                                    If lvi.ImageIndex = 5 Then

                                        If lvi.SubItems(1).Text.StartsWith("FN$:") = True Then
                                            ' no need to write this field
                                        Else
                                            ' Constant rows follow the same length, column and
                                            ' colon rule as at the start point.
                                            If Len(lvi.SubItems(1).Text) > 9 AndAlso dcH.FieldExists(myRs, lvi.Text) Then
                                                myStreetData = lvi.SubItems(1).Text.Split(":"c)
                                                myRs.Fields(lvi.Text).Value = Trim(myStreetData(1))
                                            End If
                                        End If

                                    Else
                                        ' Attribute copying follows the same name and field type
                                        ' rules as at the start point, again reading from the
                                        ' current street.
                                        If lvi.SubItems(1).Text.StartsWith("FN$:") = False AndAlso IsDBNull(d1rectFeature.Value(d1Fields.FindField(lvi.SubItems(1).Text))) = False Then
                                            dField = d1Fields.Field(d1Fields.FindField(lvi.SubItems(1).Text))
                                            iFieldPos = d1Fields.FindField(lvi.SubItems(1).Text)

                                            Select Case UCase(lvi.Text)
                                                Case "CITY", "COUNTY", "ZIPCODE", "STATE"
                                                    Select Case dField.Type
                                                        Case esriFieldType.esriFieldTypeString
                                                            ' FT_String
                                                            myRs.Fields(lvi.Text).Value = UCase(d1rectFeature.Value(iFieldPos))

                                                        Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeDouble
                                                            ' FT_LONG, FT_INTEGER OR FT_DOUBLE
                                                            myRs.Fields(lvi.Text).Value = UCase(Format(d1rectFeature.Value(iFieldPos)))
                                                    End Select
                                            End Select
                                        End If
                                    End If
                                End If
                            Next

                            ' The row is committed here before the search moves to the next
                            ' neighbour.
                            myRs.Update()

                        End If
                    End If
                End If

                ' Get next feature in the search collection
                d1Feature = d1FeatureCursor.NextFeature
            Loop

            End If

            ' This runs for every street, including short ones that were never searched. In that
            ' case, the cursor is already Nothing and nothing is released.
            If Not d1FeatureCursor Is Nothing AndAlso Marshal.IsComObject(d1FeatureCursor) Then
                Marshal.ReleaseComObject(d1FeatureCursor)
            End If
            d1FeatureCursor = Nothing

            If FL.DataSourceType.ToUpper.StartsWith("PERSONAL") Then
                GC.Collect()
            End If

            ' get next street
            d1rectFeature = dFeatureCursor.NextFeature
        End While
      '
        RaiseEvent ProgressPercent(0, False)

        ' The connection is closed here and also by the error handler.
        dcH.CloseConnection()

      ' Drops the references the routine still holds, so the forced collection that follows can
      ' reclaim the wrappers they kept alive.
      d1rectFeature = Nothing
      dFeatureCursor = Nothing
      pPoint = Nothing

      ' Dereference the search feature class object
      d1Fields = Nothing
      dField = Nothing
      d1FeatureClass = Nothing
      FL = Nothing
      d1Polyline = Nothing
      d1PointColl = Nothing
      d1Point = Nothing
      dpColl = Nothing
      myRs = Nothing

      GC.Collect()

      ' The function leaves before the handler label, so the handler runs only on a trapped error.
      Exit Function

' The handler logs the error number, shows its description, releases whichever cursors are still
' held and closes the connection if it was opened.
Error_in_BuildIntersectionTable:
      With gvarErr
         .LogErr(.Number, "clsXGGeoCodeDB.Error_in_BuildIntersectionTable", 0)
         .SetLastError(.Number)
      End With
      MsgBox(Err.Description, MsgBoxStyle.Critical, "GeoSync XG Publisher")
      If Not d1FeatureCursor Is Nothing AndAlso Marshal.IsComObject(d1FeatureCursor) Then Marshal.ReleaseComObject(d1FeatureCursor)
      If Not dFeatureCursor Is Nothing AndAlso Marshal.IsComObject(dFeatureCursor) Then Marshal.ReleaseComObject(dFeatureCursor)
      If Not dcH Is Nothing Then dcH.CloseConnection()

   End Function
End Class
