Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field below is Nothing until a control is assigned to it, and that
    ''' assignment attaches every handler whose Handles clause names the field, so event code tied
    ''' to these fields cannot run before the form has assigned them.
    ''' </summary>
    Friend WithEvents Label75 As Label
    Friend WithEvents LinkLabel5 As LinkLabel
    Friend WithEvents txtOwnershipCode As TextBox
    Friend WithEvents Label76 As Label
    Friend WithEvents TabPage29 As TabPage
    Friend WithEvents butTransferOwner As Button
    Friend WithEvents txtTransferCode As TextBox
    Friend WithEvents Label77 As Label
    Friend WithEvents butBrowseSource As Button
    Friend WithEvents txtLocalSourcePth As TextBox
    Friend WithEvents Label78 As Label
    Friend WithEvents chkCopySourceFiles As CheckBox
    Friend WithEvents Label81 As Label
    ''' <summary>
    ''' txtContrast, txtBrightness and txtGamma hold text, not numbers, so any code reading them
    ''' must parse the Text and cope with an empty or non-numeric entry.
    ''' </summary>
    Friend WithEvents txtContrast As TextBox
    Friend WithEvents Label79 As Label
    Friend WithEvents txtBrightness As TextBox
    Friend WithEvents Label80 As Label
    Friend WithEvents txtGamma As TextBox
    Friend WithEvents TabPage30 As TabPage
    Friend WithEvents Panel11 As Panel
    ''' <summary>
    ''' A Panel raises DragEnter and DragDrop only while its AllowDrop property is True, so
    ''' panSrcDrop takes dropped items only if that property is set.
    ''' </summary>
    Friend WithEvents panSrcDrop As Panel
    Friend WithEvents Label82 As Label
    Friend WithEvents Panel12 As Panel
    Friend WithEvents butDeleteSources As Button
    Friend WithEvents LinkLabel6 As LinkLabel
    Friend WithEvents butRefreshSources As Button
    Friend WithEvents butUploadSources As Button
    ''' <summary>
    ''' Nodes in treeSources keep their own Nodes collections, so walking every entry means
    ''' recursing through each level rather than reading only the top-level Nodes.
    ''' </summary>
    Friend WithEvents treeSources As TreeView
    Friend WithEvents txtPaste As TextBox
    Friend WithEvents Button18 As Button
    ''' <summary>
    ''' While nothing is chosen in cboClipMode, SelectedIndex is -1 and SelectedItem is Nothing, so
    ''' readers should check for that before using the choice.
    ''' </summary>
    Friend WithEvents cboClipMode As ComboBox
    Friend WithEvents Label83 As Label
    Friend WithEvents chkArchiveFnd As CheckBox
    ''' <summary>
    ''' One ToolTip component serves many controls: each control's text is registered on it with
    ''' SetToolTip rather than stored on the control.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents butSetFilter As Button
    Friend WithEvents txtFilter As TextBox
    Friend WithEvents butCloudManage As Button
    Friend WithEvents butRePublish As Button
    ''' <summary>
    ''' A ListView shows its column headers only in Details view, and each column is matched to
    ''' SubItems by its position in the Columns collection, not by the number in the header's name.
    ''' </summary>
    Friend WithEvents lsvSources As ListView
    Friend WithEvents ColumnHeader19 As ColumnHeader
    Friend WithEvents ColumnHeader20 As ColumnHeader
    Friend WithEvents ColumnHeader21 As ColumnHeader
    Friend WithEvents ColumnHeader22 As ColumnHeader
    Friend WithEvents linkStorageReport As LinkLabel
    Friend WithEvents chkUsePubFolder As CheckBox
    Friend WithEvents chkHasShareData As CheckBox
    Friend WithEvents txtUploadedFileLink As TextBox
    Friend WithEvents LinkLabel7 As LinkLabel
    Friend WithEvents Label84 As Label
    Friend WithEvents butOpenUploadFileURL As Button
    Friend WithEvents linkGenerateLinkList As LinkLabel
    Friend WithEvents Button19 As Button
    Friend WithEvents butMap As Button
    Friend WithEvents txtZTUser As TextBox
    Friend WithEvents txtPBUser As TextBox
    ''' <summary>
    ''' RadioButtons with AutoCheck clear each other only when they share the same parent container,
    ''' so radStandard and radPro, like radViewer16 and radViewer15, exclude each other only if each
    ''' pair sits in one container.
    ''' </summary>
    Friend WithEvents radStandard As RadioButton
    Friend WithEvents radPro As RadioButton
    ''' <summary>
    ''' A ToolStripButton is not a Control: it lives in its ToolStrip's Items collection and never
    ''' appears in the form's Controls collection.
    ''' </summary>
    Friend WithEvents tlButtonMap As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents butBrowseNetSource As Button
    Friend WithEvents txtNetSource As TextBox
    Friend WithEvents butRename360Images As Button
    Friend WithEvents linkOpen360Folder As LinkLabel
    Friend WithEvents butOpenGSViewer As Button
    Friend WithEvents ColumnHeader25 As ColumnHeader
    Friend WithEvents Label96 As Label
    Friend WithEvents chkUseDefaultBrowser As CheckBox
    Friend WithEvents linkSaveCSV As LinkLabel
    Friend WithEvents radViewer16 As RadioButton
    Friend WithEvents radViewer15 As RadioButton
    Friend WithEvents Label97 As Label
    Friend WithEvents cboMatGradient As ComboBox
    Friend WithEvents TabPage33 As TabPage
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents lsvHistory As ListView
    Friend WithEvents ColumnHeader26 As ColumnHeader
    Friend WithEvents ColumnHeader27 As ColumnHeader
    Friend WithEvents ColumnHeader28 As ColumnHeader
    Friend WithEvents Panel15 As Panel
    Friend WithEvents Label98 As Label
    Friend WithEvents butRefreshHistory As Button
    Friend WithEvents linkOpenRecentlyPub As LinkLabel
    Friend WithEvents panSceneMap As Panel
    Friend WithEvents TabControl8 As TabControl
    Friend WithEvents TabPage34 As TabPage
    Friend WithEvents ColumnHeader29 As ColumnHeader
    Friend WithEvents ColumnHeader30 As ColumnHeader
    Friend WithEvents ColumnHeader31 As ColumnHeader
    Friend WithEvents TabPage35 As TabPage
    Friend WithEvents linkSetZoom As LinkLabel
    Friend WithEvents linkSetGroup As LinkLabel
    Friend WithEvents butRefreshMap As Button
    Friend WithEvents chkResizeJPG As CheckBox
    Friend WithEvents butClearGsViewerCache As Button
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Label100 As Label
    ''' <summary>
    ''' txtintContrast differs from the other fields here only in letter case, which Visual Basic
    ''' ignores when resolving names, and like the fields beside it these boxes hold text that must
    ''' be parsed before use.
    ''' </summary>
    Friend WithEvents txtintContrast As TextBox
    Friend WithEvents Label101 As Label
    Friend WithEvents txtIntBrightness As TextBox
    Friend WithEvents Label102 As Label
    Friend WithEvents txtIntGamma As TextBox
    Friend WithEvents txtIntMax As TextBox
    Friend WithEvents Label99 As Label
    Friend WithEvents txtIntMin As TextBox
    Friend WithEvents Label103 As Label
    Friend WithEvents cboGroup As ComboBox
    Friend WithEvents chkAllGroups As CheckBox
    Friend WithEvents butSaveAnnotations As Button
    Friend WithEvents linklabelImportAnno As LinkLabel
    Friend WithEvents linkPasteTarget As LinkLabel
    Friend WithEvents linkPastePosition As LinkLabel
    Friend WithEvents butUpdateParametersLink As Button
    Friend WithEvents Label105 As Label
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents Label104 As Label
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Button24 As Button
    Friend WithEvents pan360 As Panel
    Friend WithEvents Button25 As Button

    ''' <summary>
    ''' Assigning a new form to a WithEvents field detaches the handlers from the old instance and
    ''' attaches them to the new one; a form shown modelessly and then closed is disposed, yet the
    ''' field still points to it, IsDisposed is then True and calling Show throws
    ''' ObjectDisposedException.
    ''' </summary>
    Friend WithEvents m_frmStorage As frmStorageReport
    Friend WithEvents m_Map As frmZMap
    ''' <summary>
    ''' m_ZTools follows the same WithEvents rule as the two form fields above it: handlers move
    ''' with each assignment and detach when the field is set to Nothing.
    ''' </summary>
    Friend WithEvents m_ZTools As GalbeVel.frmMain
    ''' <summary>
    ''' Handlers bind to this field by its exact name through Handles clauses, so renaming it means
    ''' renaming it in every Handles clause too.
    ''' </summary>
    Friend WithEvents m_workerHearBeat As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Array fields start as Nothing, not as empty arrays. Code reading them must handle Nothing
    ''' before taking Length or looping.
    ''' </summary>
    Private m_UploadFiles As String()
    Private m_DownloadFiles As String()
    ''' <summary>
    ''' Starts as Nothing until a row is picked. A DataRow deleted from its table stays referenced
    ''' here, but reading its fields then throws DeletedRowInaccessibleException.
    ''' </summary>
    Private m_SelRow As System.Data.DataRow
    ''' <summary>
    ''' Starts as Nothing until a DataSet is assigned.
    ''' </summary>
    Private m_Data As System.Data.DataSet
    ''' <summary>
    ''' Holds a node that still belongs to its TreeView. Once that node is removed from the tree,
    ''' its TreeView property returns Nothing.
    ''' </summary>
    Private m_PublishNode As System.Windows.Forms.TreeNode
End Class
