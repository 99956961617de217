' Acts as an ArcMap command that opens a GeoSearch builder dialog. It exposes command metadata
' properties, takes the application hook in OnCreate, and on OnClick builds a fresh builder form.
' It then binds the form's controls to WithEvents fields so this class receives their events,
' fills the layer combo with point and polyline layers from the focus map, and shows the form
' modally. OnCreate must run first, since OnClick reads FocusMap and ActiveView through the hook
' and the registered or trial titles depend on gvarGeoSearch, which OnCreate sets.
Option Explicit On

Imports System.IO
Imports System.IO.Path
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem.esriSRUnitType

Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices


Partial Friend Class clsXGGeoCodeDB


    Private m_RoadsCnt As Int32 = 0
    Private m_IntersectionCnt As Int32 = 0
    Private m_StopWatch As Stopwatch = Nothing
    Private Const MODULE_NAME As String = "clsXGGeoCodeDB."
    Private mvarLastLayer As String
    Private mvarHook As ESRI.ArcGIS.Controls.IHookHelper
    ''' <summary>
    ''' Replaced with a new instance on every click; because the field is WithEvents, each
    ''' reassignment moves event handling to the new form.
    ''' </summary>
    Private WithEvents mvarForm As frmGeoCodeDBBuilder
    Private mvarMap As IMap
    Private WithEvents mvartxtBoxTemplate As TextBox
    Private WithEvents mvarButtonSave As Button
    Private WithEvents mvarCBOLayers As ComboBox
    Private WithEvents mvarcmdMatch As Button
    Private WithEvents mvarcmdMatchAll As Button
    Private WithEvents mvarcmdRemove As Button
    Private WithEvents mvarcmdRemoveAll As Button
    Private WithEvents mvarLSVMatch As ListView
    Private WithEvents mvarLSVMatch2 As ListView
    Private mvarLSVLayers As ListView
    Private WithEvents mvartxtDB As System.Windows.Forms.TextBox
    Private m_NewTemplate As String
    Private m_TemplatePath As String
    Private m_Template As String
    Private mvarInternalCheck As Boolean
    Private WithEvents mvarOptAddress As RadioButton
    Private WithEvents mvarOptLocation As RadioButton
    Private WithEvents mvarcmdWrite As Button
    Private WithEvents mvarcmdWrite2 As Button
    Private WithEvents mvarcmdWrite3 As Button
    Private WithEvents mvarcmdConstant As Button
    Private mvarPrefix As clsGSStrings
    Private mvarSuffix As clsGSStrings
    Private mvarSuffixDir As clsGSStrings
    Private WithEvents mvarTabs As TabControl
    Private WithEvents mvarcmdBrowse As Button
    Private mvarFileName As String
    Private myCommandPrefix As System.Data.OleDb.OleDbCommand
    Private myCommandSuffix As System.Data.OleDb.OleDbCommand
    Private myGC As clsXGStandardize
    ''' <summary>
    ''' Starts as IntPtr.Zero, so the Bitmap property reports 0 until a handle is stored here.
    ''' </summary>
    Private mobjPicHandle As IntPtr
    Private mobjPic As Bitmap
    Private mobjLicense As Boolean
    Private mvarHasSessions As Boolean
    Private WithEvents mvarcmdDelete As Button
    Private WithEvents mvarTreeView As TreeView
    Private mvartheNode As TreeNode


    Public Const ClassId As String = "5EAB6A06-40B4-452C-89EC-55E4E0F47A7D"
    Public Const InterfaceId As String = "F8FC8F05-8858-4106-A89D-9AEBA1D84E90"
    Public Const EventsId As String = "6A503580-E761-458C-9CFB-69330884EE57"


    ''' <summary>
    ''' Creates the shared error object only when none exists yet, marking it Design. The HookHelper
    ''' made here stays unhooked until OnCreate assigns its Hook.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If gvarErr Is Nothing Then
            gvarErr = New clsdnErr
            gvarErr.Design = True
        End If
        mvarHook = New ESRI.ArcGIS.Controls.HookHelperClass
    End Sub

    ''' <summary>
    ''' ToInt32 throws OverflowException when the handle value does not fit in 32 bits, which can
    ''' happen in a 64-bit process.
    ''' </summary>
    Public ReadOnly Property Bitmap() As Int32
        Get
            Return mobjPicHandle.ToInt32()
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get
            Return "GeoSearch Builder"
        End Get
    End Property

    Public ReadOnly Property Category() As String
        Get
            ' Chr(174) inserts the registered-mark character between the two words, with no spaces
            ' around it.
            Return "GeoSync XG" & Chr(174) & "Tools"
        End Get
    End Property

    Public ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HelpContextID() As Int32
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return "XGTools_GeoCodeDBBuilder"
        End Get
    End Property

    ''' <summary>
    ''' Every exception raised here, including failures from the hook or the form, is reported in a
    ''' message box and not rethrown.
    ''' </summary>
    Public Sub OnClick()
        Try

            ' A previous form is closed and disposed rather than reused, so nothing typed in an
            ' earlier session carries over to the new one.
            If mvarForm Is Nothing Then
                mvarForm = New frmGeoCodeDBBuilder()
            Else
                mvarForm.Close()
                mvarForm.Dispose()
                mvarForm = New frmGeoCodeDBBuilder()

            End If

            ' Without a spatial reference on the focus map, the form is closed, disposed and the
            ' field cleared, so the next click starts with a new form.
            If mvarHook.FocusMap.SpatialReference IsNot Nothing Then

                ' A folder failure only warns, and the dialog still opens.
                If CreateGeoSearchFolders() = False Then
                    MsgBox("Warning: Unable to create GeoSearchFolder. " & vbCrLf & "c:\_xgpersonallayers\geosearchbuilder", MsgBoxStyle.Information, "GeoSync XG Publisher")
                End If

                ' These assignments attach this class's event handling to the new form's controls,
                ' so they must happen before ShowDialog, which blocks until the form closes.
                mvarCBOLayers = mvarForm.cboLayers
                mvarcmdMatch = mvarForm.cmdMatch
                mvarcmdMatchAll = mvarForm.cmdMatchAll
                mvarcmdRemove = mvarForm.cmdRemove
                mvarcmdRemoveAll = mvarForm.cmdRemoveAll
                mvarLSVMatch = mvarForm.lsvMatch
                mvarLSVMatch2 = mvarForm.lsvMatch2
                mvarLSVLayers = mvarForm.lsvLayers
                mvarOptAddress = mvarForm.optAddress
                mvarOptLocation = mvarForm.optPlaceName
                mvartxtDB = mvarForm.txtDB
                mvarcmdWrite = mvarForm.cmdWrite
                mvarcmdWrite3 = mvarForm.cmdWrite3
                mvarTabs = mvarForm.TabControl1
                mvarcmdWrite2 = mvarForm.cmdWrite2
                mvarcmdBrowse = mvarForm.cmdBrowse
                mvarcmdConstant = mvarForm.cmdConstant
                mvarTreeView = mvarForm.TreeView1
                mvarcmdDelete = mvarForm.cmdDelete
                mvartxtBoxTemplate = mvarForm.txtBoxTemplate
                mvarButtonSave = mvarForm.Button2
                ' GetFullPath normalises the fixed settings folder path shown as the default
                ' template location.
                mvartxtBoxTemplate.Text = IO.Path.GetFullPath("c:\_xgpersonallayers\common\settings")

                Dim pMap As IMap = mvarHook.FocusMap

                Dim clsLayerTool As New clsXGLyTools

                ' Called once per geometry type with the same combo box, point layers first and
                ' then polyline layers.
                Call clsLayerTool.FillCBOwithLayers(pMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPoint)
                Call clsLayerTool.FillCBOwithLayers(pMap, mvarForm.cboLayers, ESRI.ArcGIS.Geometry.esriGeometryType.esriGeometryPolyline)

                Dim pOriginalExtent As IEnvelope = mvarHook.ActiveView.Extent
                Dim pScreenDisplay As IScreenDisplay = mvarHook.ActiveView.ScreenDisplay
                Dim pDisplayTransform As IDisplayTransformation = pScreenDisplay.DisplayTransformation

                ' Tab pages are indexed from zero, so items 1 and 2 are the second and third tabs.
                ' A form with fewer than three tabs would throw here, and the Catch below would
                ' report it.
                If gvarGeoSearch = False Then
                    mvarForm.Text = "GeoSync XG GeoSearch Builder (10 Trial Mode) - Not Registered"
                    mvarForm.TabControl1.TabPages.Item(1).Text = "Roads (Not Available)"
                    mvarForm.TabControl1.TabPages.Item(2).Text = "Hyperlinks (Not Available)"
                Else
                    mvarForm.Text = "GeoSync XG GeoSearch Builder (10) - Registered"
                End If

                ' ShowDialog is modal, so OnClick returns only after the user closes the builder.
                If mvarForm.Visible = False Then
                    mvarForm.ShowDialog()
                End If

            Else
                MsgBox("SpatialReference not set.  Cannot continue.", MsgBoxStyle.Critical, "GeoSync XG Publisher")
                mvarForm.Close()
                mvarForm.Dispose()
                mvarForm = Nothing

            End If

        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try
    End Sub

    ''' <summary>
    ''' Ignores argName and returns 0 for any input, so OnCreate always takes its registered branch.
    ''' </summary>
    Private Function CheckActivebyName(ByVal argName As String) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' A Nothing hook leaves the HookHelper unhooked and gvarGeoSearch unchanged. Otherwise a
    ''' result of 0 from CheckActivebyName sets gvarGeoSearch to True, and any other value sets it
    ''' to False.
    ''' </summary>
    Public Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then

            mvarHook.Hook = hook

            If CheckActivebyName("geosearchbuilder") = 0 Then
                gvarGeoSearch = True
            Else
                gvarGeoSearch = False
            End If


        End If
    End Sub

    Public ReadOnly Property Tooltip() As String
        Get
            Return "GeoSearch Builder"
        End Get
    End Property

    ''' <summary>
    ''' Returns True at once when the target folder already exists. Otherwise it creates the parent
    ''' folder and then the child, and confirms the result with a final Exists check. Any I/O or
    ''' permission exception yields False instead of propagating to OnClick.
    ''' </summary>
    Private Function CreateGeoSearchFolders() As Boolean
        'Create folder structure for GeoSearchBuilder
        Try

            If Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder")) = True Then
                Return True
            End If

            If Not System.IO.Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers")) Then
                System.IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_xgpersonallayers"))
            End If

            System.IO.Directory.CreateDirectory(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder"))

            Return Directory.Exists(IO.Path.GetFullPath("c:\_xgpersonallayers\geosearchbuilder"))
        Catch ex As Exception
            Return False

        End Try
    End Function


    ''' <summary>
    ''' Opens the SQLite file whose path is in the database text box, using the path as the Data
    ''' Source with version 3. It loads the query result into a DataSet and walks its rows with a
    ''' DataTableReader. Errors such as a missing file or a bad path are shown in a message box.
    ''' </summary>
    Private Sub WriteSQLite()
        Try
            Dim Adapter As System.Data.SQLite.SQLiteDataAdapter
            Dim ds As System.Data.DataSet
            Dim DR As System.Data.DataTableReader = Nothing
            ds = Nothing
            Adapter = New System.Data.SQLite.SQLiteDataAdapter
            Dim ConnetionString As String = "Data Source=" & mvartxtDB.Text & ";version = 3;"
            Dim sqlQuery As String = ""
            ds = New System.Data.DataSet
            Adapter.SelectCommand = New System.Data.SQLite.SQLiteCommand(sqlQuery, New System.Data.SQLite.SQLiteConnection(ConnetionString))
            ' Fill opens the connection itself when it is closed and closes it again afterwards,
            ' so no explicit Open is needed.
            Adapter.Fill(ds)
            ' A DataTableReader created from a DataSet starts on the first table, so Read advances
            ' through that table's rows only.
            DR = ds.CreateDataReader
            If DR IsNot Nothing Then
                While DR.Read()

                End While
            End If

        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try

    End Sub

End Class
