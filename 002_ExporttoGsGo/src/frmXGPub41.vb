' Windows Forms designer half of a form that declares the form's controls and its private state,
' and releases its component container on disposal. The state fields are strings, flags and
' references (an ArcGIS IApplication, an IMxDocument, two clsXGSettings and a clsXGPubTools) that
' the rest of the class shares. Field initializers run when an instance is created, before the
' constructor calls InitializeComponent to build the controls.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports IxtaVik.Shared5
Imports dotNetDataConnection5
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices ' Used for the COM exceptions
Imports System.Data.SQLite
Imports System.XML
Imports System.Math


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmXGPub41
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still releases the form even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), not during
            ' finalization. The container can be Nothing if no component was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base Form disposal tears down the window and its child controls, so the controls
            ' declared below are disposed here rather than one by one.
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is Friend WithEvents, so handlers elsewhere in the class can bind with Handles
    ''' clauses, and code in the same assembly can reach them.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents txtPickFile As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents txtZoomClose As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtToolbar As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtGeoSearch As System.Windows.Forms.TextBox
    Friend WithEvents txtProjection As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboLayers As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents butPackage As System.Windows.Forms.Button
    Friend WithEvents chkXG As System.Windows.Forms.CheckBox
    Friend WithEvents chkGold As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMXDPub As System.Windows.Forms.CheckBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents butPublish As System.Windows.Forms.Button
    Friend WithEvents txtPubPath As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtAuth As System.Windows.Forms.TextBox
    Friend WithEvents txtPwdVerify As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents butSettings As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents pbar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents treeImport As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents labProjection As System.Windows.Forms.Label
    Friend WithEvents butMediaSetup As System.Windows.Forms.Button

    ''' <summary>
    ''' Starts False on each new form instance.
    ''' </summary>
    Private m_Started As Boolean = False
    Private m_XGPwd As String = ""
    Private m_Auth As String = ""
    Private m_PMFFileGold As String = ""
    Private m_PMFFile As String = ""
    Private m_GeoSearchPath As String = ""
    ''' <summary>
    ''' The default holds three values separated by "|"; splitting on "|" gives "2000", "5000" and
    ''' "10000" as strings, not numbers.
    ''' </summary>
    Private m_ZoomClose As String = "2000|5000|10000"
    Private m_GoldGuid As String = ""
    ''' <summary>
    ''' Created by New as a field initializer, so each form instance gets its own clsXGPubTools
    ''' before the constructor runs. Because it is declared WithEvents, the form can handle its
    ''' events with Handles clauses.
    ''' </summary>
    Dim WithEvents m_XGObj As New clsXGPubTools

    ''' <summary>
    ''' This reference and the document reference below stay Nothing until they are assigned, so
    ''' code that uses them must run after that.
    ''' </summary>
    Private m_application As IApplication
    Private m_MxDoc As IMxDocument
    Private m_Settings As clsXGSettings
    ''' <summary>
    ''' Same type as m_Settings but a separate field, so the two may hold different instances.
    ''' </summary>
    Private m_Import As clsXGSettings
    ''' <summary>
    ''' Both the file and path fields start as empty strings rather than Nothing, so string
    ''' operations on them will not fail before they are set.
    ''' </summary>
    Private m_MXDFile As String = ""
    Private m_MXDPath As String = ""

    ''' <summary>
    ''' The trailing period lets a member name be appended straight after it.
    ''' </summary>
    Private Const MODULE_NAME As String = "frmXGPub41."

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, because until then every
    ''' control field is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
