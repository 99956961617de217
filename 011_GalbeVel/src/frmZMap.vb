' Declares the map form's controls and the fields that hold its state: a GMap.NET map control,
' markers and overlays, data sets, selection and measurement shapes, a drawn grid, and flags for
' dragging, GPS tracking, rotation and draw filtering. Dispose is the only method; it frees the
' designer component container when asked to and then always runs the base Form's Dispose. The
' fields start at their language defaults (Nothing, zero or False), so code that reads them must
' allow for those values until they are assigned.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports GMap
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Imports System.Xml.XPath
Imports DG = GMap.NET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' Components are released only on the Dispose() path, where disposing is True; on the
            ' finalizer path disposing is False and they are skipped. The Nothing check covers a
            ' form whose designer created no components container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach handlers to these controls; assigning a new object to
    ''' one of these fields unhooks the handlers from the old object and hooks them to the new one.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' GMapControl is the GMap.NET map surface; the GMapOverlay and GMapMarker fields below are
    ''' GMap.NET map object types.
    ''' </summary>
    Friend WithEvents MainMap As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLatLng As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents paninfo As System.Windows.Forms.Panel
    Friend WithEvents txtBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents linkGoogleMaps As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents linkNationalMap As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents butZoomOut As System.Windows.Forms.Button
    Friend WithEvents butZoomIn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents chkAutoDraw As System.Windows.Forms.CheckBox
    Friend WithEvents statusZM As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents linkCheckforLidar As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents linkOpenXML As System.Windows.Forms.LinkLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents butFind As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CustomMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents linkAddHotspot As System.Windows.Forms.LinkLabel
    Friend WithEvents linkNewHotspot As System.Windows.Forms.LinkLabel
    Friend WithEvents cboHotSpot As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents cboMarkerClick As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents linkExportHotspot As System.Windows.Forms.LinkLabel
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents chkUseGeoLocation As System.Windows.Forms.CheckBox
    Friend WithEvents linkScanImageFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents linkEditTypeList As System.Windows.Forms.LinkLabel
    Friend WithEvents butZoomTo As System.Windows.Forms.Button
    Friend WithEvents chkUniqueFeatures As System.Windows.Forms.CheckBox
    Friend WithEvents chkDownsizeImages As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents linkOpenXMLLayer As System.Windows.Forms.LinkLabel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboReferenceLayer As System.Windows.Forms.ComboBox
    Friend WithEvents linkZoomTileCenter As System.Windows.Forms.LinkLabel

    Private m_DefLocation As modFeaturestoPointCloud.PNT2D           'Default Map location based on name of intended study area (first point if KML)
    Private m_UTMZone As Integer                      'UTM zone based on DefLocation
    Private m_Top As GMapOverlay
    ''' <summary>
    ''' The four marker fields are separate references that each start as Nothing, so each must be
    ''' created before its position is read or set.
    ''' </summary>
    Private m_Center As GMapMarker                    'Current location of the map
    Private m_PickPnt As GMapMarker                   'Where user is FOCUSSED
    Private m_Location As GMapMarker                  'Where user is actually clicked
    Private m_GPSPnt As GMapMarker                    'Current GPS marker
    ''' <summary>
    ''' These flags start False and the change counter starts at zero until code sets them.
    ''' </summary>
    Private m_isDragging As Boolean
    Private m_GPSChangeCnt As Integer
    Private m_GPSTracking As Boolean
    Private m_AutoRotate As Boolean
    Private m_CLY As DataSet
    Private m_dsNetwork As DataSet
    Private m_dsFromQ As DataSet

    ''' <summary>
    ''' Friend rather than Private, so other code in the assembly can read and change the marker
    ''' list and its index. The list is Nothing until created, and the index starts at zero, which
    ''' refers to a marker only once the list holds at least one.
    ''' </summary>
    Friend m_IDMarkersList As List(Of GMap.NET.WindowsForms.GMapMarker)
    Friend m_IDMarkersIndex As Integer

    ''' <summary>
    ''' Array fields are Nothing until dimensioned or assigned, so reading Length or indexing them
    ''' before then raises NullReferenceException.
    ''' </summary>
    Private m_Dups() As Integer
    Private m_SDups() As String

    ''' <summary>
    ''' PointLatLng is a structure, so m_TileCenter never holds Nothing; until assigned it holds
    ''' latitude 0 and longitude 0.
    ''' </summary>
    Private m_TileCenter As GMap.NET.PointLatLng
    Private m_HotSpotData As DataSet
    Private m_FIDList As List(Of Integer)

    Private m_GsOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_GsExtent As GMap.NET.WindowsForms.GMapOverlay
    Private m_RefOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_Ref1Overlay As GMap.NET.WindowsForms.GMapOverlay
    ''' <summary>
    ''' Friend, like the marker list above, so this overlay can be reached from elsewhere in the
    ''' assembly.
    ''' </summary>
    Friend m_SelOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_rws As System.Data.DataRow()
    Private m_XFld As String
    Private m_YFld As String
    Private m_MovePnt As GMap.NET.WindowsForms.GMapMarker
    ''' <summary>
    ''' GMapRoute draws an open polyline and GMapPolygon a closed shape, so one field of each type
    ''' is kept here.
    ''' </summary>
    Private m_MeasureLine As GMap.NET.WindowsForms.GMapRoute
    Private m_MeasurePoly As GMap.NET.WindowsForms.GMapPolygon
    Private m_TopMeasure As GMap.NET.WindowsForms.GMapOverlay
    Private m_TopFilter As GMap.NET.WindowsForms.GMapOverlay
    Private m_DrawFilterActive As Boolean
    ''' <summary>
    ''' GPoint holds integer X and Y values rather than latitude and longitude, so these grid points
    ''' are not in the same units as PointLatLng values.
    ''' </summary>
    Private m_DrawGrid() As GMap.NET.GPoint

End Class
