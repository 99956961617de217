' Declares the controls and private state of the media setup form as one part of a partial Windows
' Forms class, and supplies its constructor and disposal. The constructor runs InitializeComponent
' first, which is the standard designer step that creates and wires the controls. Dispose releases
' the components container only on explicit disposal. Whether or not that release succeeds, it
' then hands off to the base form's Dispose.
Imports System.ComponentModel
Imports IxtaVik.Shared5
Imports XGGeoCodeLib5
Imports System.Data.OleDb
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports System.Data.SqlClient
Imports ADODB
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ExporttoGsGo.modXGFunctions
Imports ExporttoGsGo.modDeclares
Imports ExporttoGsGo.modConstants
Imports ExporttoGsGo.modGeneral
Imports ExporttoGsGo.modXGDialogs
Imports ExporttoGsGo.modCustomLogFile
Imports dotNetDataConnection5

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMediaSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so that event handlers in the class can attach to them
    ''' through Handles clauses. Friend makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtBoxLinkDS As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboLinkTable As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtBoxLinkName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents panInfo As System.Windows.Forms.Panel
    Friend WithEvents butDSBrowse As System.Windows.Forms.Button
    Friend WithEvents butImageBrowse As System.Windows.Forms.Button
    Friend WithEvents cboLinkShpField As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butBrowseImage2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabelGeoSearchHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtMediaBasePath As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlagMissingFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip3 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripButtonLoadGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents butSearch As System.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents butLinkSearch As System.Windows.Forms.Button
    Friend WithEvents txtBoxLinkSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents butIPSShared As System.Windows.Forms.Button
    Friend WithEvents txtIPSShared As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents butGsGoPath As System.Windows.Forms.Button
    Friend WithEvents txtGsGo As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label

    ''' <summary>
    ''' The path and folder fields start as empty strings rather than Nothing, so string operations
    ''' on them work even before a real value has been assigned.
    ''' </summary>
    Private m_MediaSourcePath As String = ""
    Private m_MediaSourceDB As String = ""
    Private m_HookHelper As ESRI.ArcGIS.Controls.IHookHelper
    Private m_MediaDefaultFolder As String = ""
    ''' <summary>
    ''' Each of the three update flags starts False for every new instance of the form.
    ''' </summary>
    Private flgSourceUpdate As Boolean = False
    Private flgMediaUpdate As Boolean = False
    Private flgLinkupdate As Boolean = False
    ''' <summary>
    ''' Created together with the form instance. WithEvents lets the class handle events raised by
    ''' this object through Handles clauses, and reassigning the field would move those handlers to
    ''' the new object.
    ''' </summary>
    Private WithEvents m_MapTl As New clsXGMapTools

    ''' <summary>
    ''' InitializeComponent must run first in the constructor, so any code added after it can rely
    ''' on the designer-created controls already existing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form disposal still runs if disposing the components
        ' container throws.
        Try
            ' Contained components are released only when disposing is True, that is, on an
            ' explicit Dispose call rather than during finalization, and only if the container was
            ' actually created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class 'frmMediaSetup
