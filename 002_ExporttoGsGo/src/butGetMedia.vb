' An ArcMap tool that checks authorization when activated and keeps one topmost media form open,
' with the form's combo box listing media layers. Each map click then identifies the feature under
' the cursor in the layer picked in that combo box. The tool reduces that feature to one WGS84
' point and passes the point, the feature's muid_g value and its display-field value to the form.
' OnActivate sets the authorization flag that OnMouseUp relies on, and closing the form clears it
' so the tool builds a new one on the next activation or click.
Imports System.Windows.Forms

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem


Public Class butGetMedia
    Inherits ESRI.ArcGIS.Desktop.AddIns.Tool

    ''' <summary>
    ''' Declared WithEvents so the FormClosing handler below runs; Nothing means no form is open,
    ''' and OnActivate and OnMouseUp both create one in that case.
    ''' </summary>
    Private WithEvents m_frmMedia As frmGoMedia = Nothing
    ''' <summary>
    ''' Written only in OnActivate; while it is False, clicks do nothing.
    ''' </summary>
    Private m_Authorized As Boolean = False
    Public Sub New()

    End Sub


    Protected Overrides Sub OnActivate()
        MyBase.OnActivate()
        MyBase.OnActivate()
        Dim auther As New frmAuthorization

        auther.CheckAuthorization()

        m_Authorized = auther.Authorized

        If auther.Authorized Then
            ' If the form is already open, activating the tool again leaves the form and its layer
            ' list as they are.
            If m_frmMedia Is Nothing Then
                m_frmMedia = New frmGoMedia
                m_frmMedia.TopMost = True
                m_frmMedia.Show()
                ' A frmExport is created only to fill the media form's combo box and is disposed
                ' right after.
                Dim frmGo As New frmExport
                frmGo.FillComboBoxWithMediaLayers(m_frmMedia.ToolStripComboBox1.ComboBox, True, False)
                frmGo.Dispose()
                frmGo = Nothing
            End If
        Else
            Dim messager As New frmMessage
            messager.label1.Text = "Not properly authorized..."
            messager.ShowDialog()
            messager.Dispose()
            messager = Nothing
        End If

        auther.Dispose()
        auther = Nothing

    End Sub

    Protected Overrides Function OnDeactivate() As Boolean
        Return MyBase.OnDeactivate()

    End Function

    Protected Overrides Sub OnUpdate()

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal arg As ESRI.ArcGIS.Desktop.AddIns.Tool.MouseEventArgs)
        MyBase.OnMouseUp(arg)
        If m_Authorized Then
            ' A click that finds the form closed only reopens it and fills the list; no feature is
            ' identified on that click.
            If m_frmMedia Is Nothing Then
                m_frmMedia = New frmGoMedia
                m_frmMedia.TopMost = True
                m_frmMedia.Show()
                Dim frmGo As New frmExport
                frmGo.FillComboBoxWithMediaLayers(m_frmMedia.ToolStripComboBox1.ComboBox, True, False)
                frmGo.Dispose()
                frmGo = Nothing
            Else

                Dim pP As IPoint = Nothing
                Dim pP1 As IPoint = Nothing
                Dim pT As New clsTransformer
                Dim pV As IActiveView = My.ArcMap.Document.ActiveView
                Dim pSD As IScreenDisplay = pV.ScreenDisplay
                pP = pSD.DisplayTransformation.ToMapPoint(arg.X, arg.Y)
                Dim lyTools As New clsXGLyTools
                Dim ilayeri As ILayer
                ' The layer name is the combo text before the first "<"; text such as
                ' "Parcels<..." gives "Parcels", and text without "<" is used whole.
                Dim layerName As String() = m_frmMedia.ToolStripComboBox1.ComboBox.Text.Split("<"c)
                ilayeri = lyTools.GetILayerbyName(My.ArcMap.Document.ActiveView.FocusMap, layerName(0))

                Dim flayer As IFeatureLayer
                flayer = ilayeri

                If ilayeri Is Nothing Then
                    Exit Sub
                End If
                Dim pField As IField = Nothing
                ' If the class has more than one geometry field, the last one found wins.
                For i As Integer = 0 To flayer.FeatureClass.Fields.FieldCount - 1

                    If flayer.FeatureClass.Fields.Field(i).Type = esriFieldType.esriFieldTypeGeometry Then
                        pField = flayer.FeatureClass.Fields.Field(i)
                    End If

                Next

                ' Dist is the map distance covered by 5 screen pixels to the right; at 2 map units
                ' per pixel Dist = 10, giving a 20 by 20 search box centred on the click.
                pP1 = pSD.DisplayTransformation.ToMapPoint(arg.X + 5, arg.Y)
                Dim Dist As Double = (((pP.X - pP1.X) ^ 2) + ((pP.Y - pP1.Y) ^ 2)) ^ 0.5
                Dim pE As New Envelope
                pE.PutCoords(pP.X - Dist, pP.Y - Dist, pP.X + Dist, pP.Y + Dist)
                Dim pG As IGeometry = pE
                ' The box is tagged with the map's spatial reference and then projected into the
                ' geometry field's reference, so Identify compares it in the feature class's own
                ' coordinates.
                pG.SpatialReference = My.ArcMap.Document.FocusMap.SpatialReference
                If pField IsNot Nothing Then
                    pG.Project(pField.GeometryDef.SpatialReference)
                End If

                If Not ilayeri Is Nothing Then
                    flayer = ilayeri
                    Dim pID As IIdentify
                    pID = ilayeri

                    Dim pArray As IArray = pID.Identify(pG)

                    If Not pArray Is Nothing Then

                        Dim pFeat As IFeature = Nothing
                        Dim pIObj As IIdentifyObj = Nothing
                        Dim pOneIObj As IFeatureIdentifyObj = Nothing
                        ' Only the first identified object is used, even if the box hits several
                        ' features.
                        pOneIObj = pArray.Element(0)
                        If Not pOneIObj Is Nothing Then
                            pIObj = pOneIObj
                            pIObj.Flash(pSD)
                            Dim pRID As IRowIdentifyObject = pOneIObj

                            pFeat = pRID.Row

                            flayer = ilayeri
                            ' muid_g is looked up by alias name, while the description comes from
                            ' the layer's display field.
                            Dim strMUIDG As String = pFeat.Value(pFeat.Fields.FindFieldByAliasName("muid_g")).ToString()
                            Dim strDesc As String = pFeat.Value(pFeat.Fields.FindField(flayer.DisplayField)).ToString()

                            ' ptGO starts at 0,0; for a shape type not handled below, it is passed
                            ' on at 0,0 with no spatial reference and is not projected.
                            Dim ptGO As IPoint = New Point
                            ptGO.X = 0
                            ptGO.Y = 0
                            Select Case flayer.FeatureClass.ShapeType
                                Case esriGeometryType.esriGeometryPoint
                                    Dim pPoint As Point = pFeat.Shape
                                    ptGO.SpatialReference = pFeat.Shape.SpatialReference
                                    ptGO.X = pPoint.X
                                    ptGO.Y = pPoint.Y
                                    ptGO.Project(pT.GetWGS84SpatialReference)
                                Case esriGeometryType.esriGeometryPolyline
                                    Dim pPolyLine As Polyline = pFeat.Shape
                                    ptGO.SpatialReference = pFeat.Shape.SpatialReference
                                    Dim pPoint As Point = pPolyLine.Point(0)
                                    ptGO.X = pPoint.X
                                    ptGO.Y = pPoint.Y
                                    ptGO.Project(pT.GetWGS84SpatialReference)
                                Case esriGeometryType.esriGeometryPolygon
                                    Dim pPolygon As Polygon = pFeat.Shape
                                    ptGO.SpatialReference = pFeat.Shape.SpatialReference
                                    Dim pArea As IArea = pPolygon
                                    Dim ppoint As Point
                                    If Not pArea Is Nothing Then
                                        ' For a zero-area polygon, ppoint refers to ptGO itself,
                                        ' so the point stays at 0,0 in the feature's spatial
                                        ' reference before projection.
                                        If pArea.Area = 0 Then
                                            ppoint = ptGO
                                        Else
                                            ppoint = pArea.Centroid
                                        End If
                                    Else
                                        ' When the polygon gives no IArea, its first vertex is
                                        ' used instead of a centroid.
                                        ppoint = pPolygon.Point(0)
                                    End If
                                    ptGO.X = ppoint.X
                                    ptGO.Y = ppoint.Y
                                    ptGO.Project(pT.GetWGS84SpatialReference)


                            End Select
                            ' The point is handed to the form before the media lookup for the
                            ' feature's muid_g and description.
                            m_frmMedia.SetPoint(ptGO)
                            m_frmMedia.GetMediaFiles(strMUIDG, strDesc)

                        End If

                    End If


                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Disposing and clearing the field here makes OnActivate and OnMouseUp build a fresh form next
    ''' time; any error during disposal is ignored.
    ''' </summary>
    Private Sub m_frmMedia_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles m_frmMedia.FormClosing
        Try
            m_frmMedia.Dispose()
            m_frmMedia = Nothing
        Catch ex As Exception

        End Try

    End Sub
End Class
