' Shows a clicked map point in several coordinate forms, along with a reverse-geocoded location
' and the value of a raster cell. UpdateXY is the entry point. It converts the point from the
' focus map's spatial reference to WGS84, fills the text boxes, runs the geocode lookup chosen by
' the prefix of g_XGSettings.GeoCodePath, and then samples the chosen raster layer. The m_ address
' fields are shared state: the lookup fills them and UpdateXY copies them into the text boxes, so
' the lookup must run first. The folder, file and checkbox handlers write into g_XGSettings, which
' the next lookup reads.
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesRaster
Imports XGGeoCodeLib5

Imports IxtaVik.Shared5
Imports ADODB
Imports System.IO

Public Class frmGetXY


    ''' <summary>
    ''' These hold the results of the last lookup. GetLocationText clears them first, so a disabled
    ''' or failed lookup leaves them empty.
    ''' </summary>
    Private m_Address As String = ""
    Private m_Address2 As String = ""
    Private m_Street As String = ""
    Private m_County As String = ""
    Private m_State As String = ""
    Private m_Intersection As String = ""

    Private m_MxDoc As IMxDocument

    ''' <summary>
    ''' UpdateXY replaces this with a new instance on each call, before it sets the spatial
    ''' reference.
    ''' </summary>
    Private m_GPSTransformer As New clsTransformer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' argGeom is read in the focus map's spatial reference, since that is the reference the
    ''' transformer is given.
    ''' </summary>
    Public Sub UpdateXY(ByVal argGeom As IPoint, ByVal argMxDoc As IMxDocument)

        txtDem.Text = ""
        ComboBox1.Text = "None"

        m_MxDoc = argMxDoc

        Dim UTMX, UTMY As Double
        Dim lat, lon As Double
        Dim pnt As IPoint

        pnt = argGeom

        'project the coordinates to WGS84
        m_GPSTransformer = New clsTransformer
        m_GPSTransformer.SpatialReference = m_MxDoc.ActiveView.FocusMap.SpatialReference
        ' The results come back through retX and retY rather than as a return value.
        m_GPSTransformer.TransformtoWGS84(pnt.X, pnt.Y, 1000)

        lon = m_GPSTransformer.retX
        lat = m_GPSTransformer.retY

        ' TextBox1 and TextBox2 keep the map's own units, while TextBox3 and TextBox4 hold WGS84
        ' latitude and longitude.
        UTMX = pnt.X
        UTMY = pnt.Y


        TextBox1.Text = Format(UTMX, "0.00")
        TextBox2.Text = Format(UTMY, "0.00")
        TextBox4.Text = CStr(lon)
        TextBox3.Text = CStr(lat)

        ComboBox1.Text = CStr(ComboBox1.Items.Item(0))

        ' A path that starts with the web-service tag goes to the web lookup, and any other path
        ' goes to the local lookup. If the path is Nothing, the address boxes keep their earlier
        ' text.
        If g_XGSettings.GeoCodePath IsNot Nothing Then
            If g_XGSettings.GeoCodePath.StartsWith("<GsWebService>") Then
                GetLocationTextWeb(UTMX, UTMY)
            Else
                GetLocationText(UTMX, UTMY)
            End If

            txtAdd.Text = m_Address
            txtAdd2.Text = m_Address2
            txtStreet.Text = m_Street
            txtCounty.Text = m_County
            txtState.Text = m_State
            txtPlace.Text = m_Intersection

            txtGS.Text = g_XGSettings.GeoCodePath
        End If

        Dim val As Double
        ' The raster may use its own spatial reference. The WGS84 longitude and latitude are
        ' therefore projected into it, instead of reusing the map coordinates, and the result
        ' overwrites UTMX and UTMY.
        If cboRaster.Text <> "" Then
            Dim lyTools As New clsXGLyTools
            Dim layer As ESRI.ArcGIS.Carto.ILayer
            layer = lyTools.GetIRasterbyName(My.ArcMap.Document.FocusMap, cboRaster.Text)
            Dim rLayer As ESRI.ArcGIS.Carto.IRasterLayer
            ' The cast expects the named layer to be a raster layer.
            rLayer = layer
            Dim raster As ESRI.ArcGIS.Geodatabase.IRaster
            raster = rLayer.Raster

            Dim rSProps As ESRI.ArcGIS.DataSourcesRaster.IRasterProps
            rSProps = raster

            Dim m_PrjTrans As New clsTransformer
            m_PrjTrans.SpatialReference = rSProps.SpatialReference

            m_PrjTrans.TransformfromWGS84(lon, lat, 1000)

            UTMX = m_PrjTrans.retX
            UTMY = m_PrjTrans.retY

            val = IdentifyPixelValue(raster, UTMX, UTMY)
            txtDem.Text = val.ToString

        End If

    End Sub
    ''' <summary>
    ''' Index 0 gives X,Y and 1 gives Y,X. Index 2 gives lon,lat and 3 gives lat,lon. Index 4 gives
    ''' lon,lat in DMS, 5 gives lat,lon in DMS, 6 gives latitude alone and 7 gives longitude alone.
    ''' Any other index clears the box. Val reads leading numeric text, so an empty box becomes 0.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim lat, lon As String

        Select Case ComboBox1.SelectedIndex
            Case 0
                TextBox5.Text = TextBox1.Text & ", " & TextBox2.Text
            Case 1
                TextBox5.Text = TextBox2.Text & ", " & TextBox1.Text
            Case 2
                TextBox5.Text = TextBox4.Text & ", " & TextBox3.Text
            Case 3
                TextBox5.Text = TextBox3.Text & ", " & TextBox4.Text
            Case 5
                lon = DegtoDMS(Val(TextBox4.Text))
                lat = DegtoDMS(Val(TextBox3.Text))
                TextBox5.Text = lat & ", " & lon
            Case 4
                lon = DegtoDMS(Val(TextBox4.Text))
                lat = DegtoDMS(Val(TextBox3.Text))
                TextBox5.Text = lon & ", " & lat
            Case 6
                lon = DegtoDMS(Val(TextBox4.Text))
                lat = DegtoDMS(Val(TextBox3.Text))
                TextBox5.Text = lat

            Case 7
                lon = DegtoDMS(Val(TextBox4.Text))
                lat = DegtoDMS(Val(TextBox3.Text))
                TextBox5.Text = lon
            Case Else
                TextBox5.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' The map coordinates must already be in the raster's spatial reference. They become a column
    ''' and row index, and the value is read from band 0 at that cell.
    ''' </summary>
    Public Function IdentifyPixelValue(ByVal raster As IRaster, ByVal xMap As Double, ByVal yMap As Double) As Double

        Dim raster2 As IRaster2 = raster

        Dim pixelColumn As Integer = raster2.ToPixelColumn(xMap)
        Dim pixelRow As Integer = raster2.ToPixelRow(yMap)

        Return CDbl(raster2.GetPixelValue(0, pixelColumn, pixelRow))

    End Function
    ''' <summary>
    ''' Returns the found parts joined with a leading pipe, for example "|12 Main St|Main St", and
    ''' fills the m_ fields as a side effect. It returns an empty string if geocoding is off or
    ''' nothing matched.
    ''' </summary>
    Private Function GetLocationText(ByVal argX As Double, ByVal argY As Double) As String
        Dim GeoCode As XGGeoCodeLib5.clsXGGeoCode = Nothing
        Try
            Dim strGeocode As String = ""
            m_Address = ""
            m_Address2 = ""
            m_Street = ""
            m_County = ""
            m_State = ""
            m_Intersection = ""

            Dim xyDistance As Double = 0
            ' This large starting value lets the first intersection found be accepted.
            Dim minxyDistance As Double = 9999999
            Dim intersection As String = ""

            GeoCode = New XGGeoCodeLib5.clsXGGeoCode
            If g_XGSettings.GeoCode = True Then
                If GeoCode.InitializeAddressSearch(g_XGSettings.GeoCodePath) = True Then

                    If GeoCode.CalculateAddress(argX, argY, 500, True) Then

                        If GeoCode.CalcXGFeature Is Nothing = False Then
                            For Each xgF As XGGeoCodeLib5.clsXGFeature In GeoCode.CalcXGFeature
                                If xgF.Type = 3 Then    'Intersection
                                    ' This is the straight-line distance in map units. The nearest
                                    ' type 3 feature wins, and on a tie the earlier feature is
                                    ' kept.
                                    xyDistance = ((argX - xgF.X1) ^ 2 + (argY - xgF.Y1) ^ 2) ^ 0.5
                                    If xyDistance < minxyDistance Then
                                        minxyDistance = xyDistance
                                        intersection = xgF.FullName
                                    End If
                                End If
                            Next
                        End If


                        If intersection <> "" Then
                            m_Intersection = intersection
                        End If
                        ' An address whose text begins with "0" is left out of both the result and
                        ' m_Address.
                        If GeoCode.CalcAddress.StartsWith("0") = False Then
                            strGeocode = strGeocode & "|" & GeoCode.CalcAddress
                            m_Address = GeoCode.CalcAddress
                        End If
                        If GeoCode.CalcMP <> "" Then
                            strGeocode = strGeocode & "|" & GeoCode.CalcMP
                        End If
                        If GeoCode.CalcPlace <> "" Then
                            ' The first six characters are dropped. A shorter value raises an
                            ' exception, which the Catch turns into an empty return, while any
                            ' fields already set keep their values.
                            strGeocode = strGeocode & "|" & GeoCode.CalcPlace.Remove(0, 6).Trim
                            m_Address2 = GeoCode.CalcPlace.Remove(0, 6).Trim
                        End If
                        If GeoCode.CalcStreet <> "" Then
                            strGeocode = strGeocode & "|" & GeoCode.CalcStreet
                            m_Street = GeoCode.CalcStreet
                            m_County = GeoCode.CalcCounty
                            m_State = GeoCode.CalcState
                        End If
                    End If
                End If
            End If

            ' Every path that does not throw reaches this close, including the path where
            ' geocoding is off.
            GeoCode.CloseAddressSearch()
            GeoCode = Nothing

            Return strGeocode

        Catch ex As Exception
            ' The search is closed here too, so an exception does not leave it open.
            If GeoCode IsNot Nothing Then GeoCode.CloseAddressSearch()
            Return ""
        End Try
    End Function

    Private Function GetLocationTextWeb(ByVal argX As Double, ByVal argY As Double) As String

    End Function

    ''' <summary>
    ''' Example: 12.5125 gives 12 degrees, 0.5125*60 = 30.75 minutes and 0.75*60 = 45 seconds, so
    ''' the result is 12°30'45.000". For -0.5, the degree part is zero, so the minus sign is added
    ''' by hand, giving -0°30'0.000".
    ''' </summary>
    Friend Function DegtoDMS(ByVal dAngle As Double) As String

        '   On Error Resume Next
        Dim sTemp As String
        Dim Degrees As Double
        Dim Minutes, Seconds As Double
        Dim pi As Double = 3.14159265358979
        Dim isNegative As Boolean


        If dAngle < 0 Then isNegative = True

        dAngle = Math.Abs(dAngle)
        'extract degrees
        Degrees = Int(dAngle)
        'get the decimal value
        Minutes = (dAngle - Degrees) * 60
        ' The seconds come from the fraction of the minutes before the minutes are truncated.
        Seconds = (Minutes - Int(Minutes)) * 60
        Minutes = Int(Minutes)

        If isNegative = True Then Degrees = -1 * Degrees
        'convert to single value for string
        sTemp = CInt(Degrees).ToString & Chr(176)
        'keep the sign when the whole degrees are zero
        If isNegative = True AndAlso Degrees = 0 Then sTemp = "-" & sTemp
        'add fixed number of digits to minutes
        sTemp = sTemp & Format(CInt(Minutes), "00") & "'"
        'add decimal point and two decimal places to second value
        sTemp = sTemp & Format(Seconds, "0.000") & Chr(34)
        'return the value
        Return sTemp
    End Function

    Private Sub LinkLabelGeoSearchHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelGeoSearchHelp.LinkClicked
        ShowHelpTopic("http://www.help-site.example/index.php?option=com_content&view=article&id=127")

    End Sub

    ''' <summary>
    ''' Cancel leaves both the folder box and the stored setting as they were. A chosen folder is
    ''' saved with SaveSetting so the constructor can restore it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fd As New FolderBrowserDialog

        If fd.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            txtGeoSearchFolder.Text = fd.SelectedPath
            SaveSetting("GalveRio", "ArcExportTool", "XYGeoSearchFolder", fd.SelectedPath)

        End If
        fd.Dispose()
        fd = Nothing
    End Sub


    ''' <summary>
    ''' A new settings object is created only when none exists yet. The raster list is filled once
    ''' here, so layers added to the map later do not appear in it.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If g_XGSettings Is Nothing = True Then g_XGSettings = New IxtaVik.Shared5.clsXGSettings
        ' This restores the folder saved by the Button2 handler, or an empty string on first use.
        Me.txtGeoSearchFolder.Text = GetSetting("GalveRio", "ArcExportTool", "XYGeoSearchFolder", "")


        'Fill combo box with raster layers from layer
        Dim lytRaster As New clsXGLyTools
        lytRaster.FillCBOwithRasters(My.ArcMap.Document.FocusMap, cboRaster)
    End Sub


    Private Sub cboGeoSearchFile_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGeoSearchFile.DropDown
        Dim strFile As String = Nothing
        Dim strPath As String = Nothing

        ' The list is rebuilt on each drop-down so it matches the current folder contents. A
        ' folder that does not exist leaves the list empty.
        cboGeoSearchFile.Items.Clear()
        If System.IO.Directory.Exists(txtGeoSearchFolder.Text) = True Then
            Dim dbFiles() As String = IO.Directory.GetFiles(txtGeoSearchFolder.Text, "*.gse")
            For Each dbfile As String In dbFiles
                GetFileName(dbfile, strFile, strPath)
                cboGeoSearchFile.Items.Add(strFile)
            Next
        End If


    End Sub

    Private Sub cboGeoSearchFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGeoSearchFile.SelectedIndexChanged
        ' Mono raises no TextChanged when a list pick changes the text.
        cboGeoSearchFile_TextChanged(sender, e)
    End Sub

    Private Sub cboGeoSearchFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGeoSearchFile.TextChanged
        ' This joins the folder and the file name with a backslash. The next UpdateXY uses the
        ' result to choose and run a lookup.
        g_XGSettings.GeoCodePath = txtGeoSearchFolder.Text & "\" & cboGeoSearchFile.Text
    End Sub

    Private Sub chkGeocodeOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGeocodeOn.CheckedChanged
        ' GetLocationText only queries when this flag is True; otherwise it returns its cleared
        ' fields.
        g_XGSettings.GeoCode = chkGeocodeOn.Checked
    End Sub
End Class
