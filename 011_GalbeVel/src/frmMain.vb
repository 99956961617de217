' Declares the designer-generated half of the main Windows Forms window. It holds the form's
' control references: a split container with a tree view, tool strips, tabs, path text boxes, link
' labels, a list view and a checked tool list. It also holds private state: several version
' strings, a user object, parameter text, a default projection string, a tool list and the active
' tool name. The Dispose override releases the designer's component container before handing
' teardown to the base form, and the other part of the partial class wires event handlers to these
' fields.
Imports Newtonsoft.Json
Imports DeedRunner10
Imports ICSharpCode

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base form is torn down even if releasing the component
        ' container throws, so the window handle is not left behind.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is released only on an explicit
            ' Dispose; it is Nothing when the designer created no components that need it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call disposes the form's child controls and window handle, which covers
            ' every control field below without disposing each one here.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls; assigning a
    ''' new object to such a field detaches the handlers from the old object and attaches them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pantool As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtLocalPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents panProject As System.Windows.Forms.Panel
    Friend WithEvents tlStripProject As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOSGEO As System.Windows.Forms.TextBox
    Friend WithEvents linkOSGEO As System.Windows.Forms.LinkLabel
    Friend WithEvents linkgrids As System.Windows.Forms.LinkLabel
    Friend WithEvents panUpdate As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkIs64Bit As System.Windows.Forms.CheckBox
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents linkProj4 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt3DSource As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents butImport3dSources As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtProjectPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butCCViewer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butCC As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents linkSummarizeFolders As System.Windows.Forms.LinkLabel
    Friend WithEvents labelTotal As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents chkToolList As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents linkSaveUpdateTools As System.Windows.Forms.LinkLabel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboProj4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtQGISPath As System.Windows.Forms.TextBox
    Friend WithEvents txtPdalPath As System.Windows.Forms.TextBox
    Friend WithEvents butSaveDefaultProj4 As System.Windows.Forms.Button
    Friend WithEvents chkMakeGlobal As System.Windows.Forms.CheckBox
    Friend WithEvents cboSummarizeFolder As System.Windows.Forms.ComboBox
    Friend WithEvents radGeoSyncCloudDeploy As System.Windows.Forms.RadioButton
    Friend WithEvents txtGeoSyncCloudDeploy As System.Windows.Forms.TextBox
    Friend WithEvents linkSignIn As System.Windows.Forms.LinkLabel
    Friend WithEvents linkSignOut As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ZToolsVideosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCloudCompare As System.Windows.Forms.TextBox

    ''' <summary>
    ''' String fields start as Nothing, so any code that reads a version before it is assigned must
    ''' handle Nothing rather than expect text.
    ''' </summary>
    Private m_CloudCompareVersion As String
    Private m_gsviewerVersion As String
    Private m_serverVersion As String
    Private m_gscliVersion As String
    ''' <summary>
    ''' Dim at class level declares a Private field, so this has the same access as the fields
    ''' around it, and it is Nothing until a User is assigned.
    ''' </summary>
    Dim m_GeoSyncUser As User

    Private m_Parameters As String
    Private m_DEFProj4 As String
    ''' <summary>
    ''' Only the variable is declared here; it stays Nothing until a list instance is assigned, so
    ''' adding to it first raises a NullReferenceException.
    ''' </summary>
    Private m_ToolList As List(Of String)
    ''' <summary>
    ''' Like the other string fields, this holds Nothing until assigned, so comparisons against it
    ''' must allow for that.
    ''' </summary>
    Private m_ToolActive As String
End Class
