Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.radPro = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LabelStart1 = New System.Windows.Forms.Label()
        Me.LabelStart3 = New System.Windows.Forms.Label()
        Me.chkStart1 = New System.Windows.Forms.CheckBox()
        Me.LabelStart2 = New System.Windows.Forms.Label()
        Me.chkStart2 = New System.Windows.Forms.CheckBox()
        Me.chkStart3 = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.txtAccountID = New System.Windows.Forms.TextBox()
        Me.radStandard = New System.Windows.Forms.RadioButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtAcctName = New System.Windows.Forms.TextBox()
        Me.txtZTUser = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtPBUser = New System.Windows.Forms.TextBox()
        Me.txtAcctExpires = New System.Windows.Forms.TextBox()
        Me.txtAcctPlan = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txt3DLicense = New System.Windows.Forms.TextBox()
        Me.txtAcctZToolsCnt = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtAcctPublishers = New System.Windows.Forms.TextBox()
        Me.chkZToolsAvailable = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.butZTools = New System.Windows.Forms.Button()
        Me.txtAcctMaxPoints = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.lblPointsUsed = New System.Windows.Forms.Label()
        Me.linkAMTools = New System.Windows.Forms.LinkLabel()
        Me.txtAcctPointsUsed = New System.Windows.Forms.TextBox()
        Me.labelUpdateisAvailable = New System.Windows.Forms.Label()
        Me.chkPublisherActive = New System.Windows.Forms.CheckBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.butStart = New System.Windows.Forms.Button()
        Me.txtStorageUsed = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.txtFileStorage = New System.Windows.Forms.TextBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.lsvHistory = New System.Windows.Forms.ListView()
        Me.ColumnHeader26 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader27 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader28 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.linkOpenRecentlyPub = New System.Windows.Forms.LinkLabel()
        Me.butRefreshHistory = New System.Windows.Forms.Button()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeGroup = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.chkPreviewMode = New System.Windows.Forms.CheckBox()
        Me.treeSources = New System.Windows.Forms.TreeView()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.panlasdrop = New System.Windows.Forms.Panel()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.butDownload = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.butSetFilter = New System.Windows.Forms.Button()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.cboView = New System.Windows.Forms.ComboBox()
        Me.chkFilterWeb = New System.Windows.Forms.CheckBox()
        Me.butEdit = New System.Windows.Forms.Button()
        Me.butAddFolder = New System.Windows.Forms.Button()
        Me.butDeleteFolder = New System.Windows.Forms.Button()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.panURL = New System.Windows.Forms.Panel()
        Me.txtBaseURL = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TabPage30 = New System.Windows.Forms.TabPage()
        Me.lsvSources = New System.Windows.Forms.ListView()
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.chkResizeJPG = New System.Windows.Forms.CheckBox()
        Me.butDownloadSources = New System.Windows.Forms.Button()
        Me.radCloud = New System.Windows.Forms.RadioButton()
        Me.radNetwork = New System.Windows.Forms.RadioButton()
        Me.radLocal = New System.Windows.Forms.RadioButton()
        Me.butRePublish = New System.Windows.Forms.Button()
        Me.butCloudManage = New System.Windows.Forms.Button()
        Me.butRefreshSources = New System.Windows.Forms.Button()
        Me.butUploadSources = New System.Windows.Forms.Button()
        Me.butDeleteSources = New System.Windows.Forms.Button()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.chkHasShareData = New System.Windows.Forms.CheckBox()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.chkArchiveFnd = New System.Windows.Forms.CheckBox()
        Me.panSrcDrop = New System.Windows.Forms.Panel()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.TabPage21 = New System.Windows.Forms.TabPage()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.txtUploadedFileLink = New System.Windows.Forms.TextBox()
        Me.txtMediaDownload = New System.Windows.Forms.TextBox()
        Me.txtDownloadDesc = New System.Windows.Forms.TextBox()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.linkGenerateLinkList = New System.Windows.Forms.LinkLabel()
        Me.butOpenUploadFileURL = New System.Windows.Forms.Button()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.chkUsePubFolder = New System.Windows.Forms.CheckBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.butMediaDownload = New System.Windows.Forms.Button()
        Me.butUpdateDownloads = New System.Windows.Forms.Button()
        Me.butOpenURL = New System.Windows.Forms.Button()
        Me.butDownloadRefresh = New System.Windows.Forms.Button()
        Me.butDeleteUpload = New System.Windows.Forms.Button()
        Me.butCloudUpload = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.lsvDownloads = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TabPage31 = New System.Windows.Forms.TabPage()
        Me.panSceneMap = New System.Windows.Forms.Panel()
        Me.butRefreshMap = New System.Windows.Forms.Button()
        Me.TabControl8 = New System.Windows.Forms.TabControl()
        Me.TabPage34 = New System.Windows.Forms.TabPage()
        Me.linkSetZoom = New System.Windows.Forms.LinkLabel()
        Me.linkSetGroup = New System.Windows.Forms.LinkLabel()
        Me.butAddLineJson = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.butSceneMapExport = New System.Windows.Forms.Button()
        Me.lsvSceneLayers = New System.Windows.Forms.ListView()
        Me.ColumnHeader29 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader30 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader31 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button23 = New System.Windows.Forms.Button()
        Me.butEditSceneLayers = New System.Windows.Forms.Button()
        Me.TabPage35 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel9 = New System.Windows.Forms.LinkLabel()
        Me.txtXYZTilesURL = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.chkSceneTilesFound = New System.Windows.Forms.CheckBox()
        Me.panDropXYZ = New System.Windows.Forms.Panel()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.chkLinesJson = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtBaseXYZ = New System.Windows.Forms.ComboBox()
        Me.chk3DBounds = New System.Windows.Forms.CheckBox()
        Me.butPublishSceneMap = New System.Windows.Forms.Button()
        Me.butViewSceneMap = New System.Windows.Forms.Button()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.mapZoom = New System.Windows.Forms.NumericUpDown()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.txtSceneMapLink = New System.Windows.Forms.TextBox()
        Me.LinkLabel8 = New System.Windows.Forms.LinkLabel()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.cboPointCloud = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.cboSizeType = New System.Windows.Forms.ComboBox()
        Me.cboColorType = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboMatGradient = New System.Windows.Forms.ComboBox()
        Me.txtDocName = New System.Windows.Forms.TextBox()
        Me.txtPointSize = New System.Windows.Forms.TextBox()
        Me.cboPointBudget = New System.Windows.Forms.ComboBox()
        Me.txtHtMax = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cboBackground = New System.Windows.Forms.ComboBox()
        Me.txtHtMin = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDocDesc = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.chkEDL = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkMeasureFound = New System.Windows.Forms.CheckBox()
        Me.butClearMeasure = New System.Windows.Forms.Button()
        Me.txtEDLRadius = New System.Windows.Forms.TextBox()
        Me.txtEDLStrength = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.txtBrightness = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.txtGamma = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtContrast = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.txtintContrast = New System.Windows.Forms.TextBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.txtIntBrightness = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.txtIntGamma = New System.Windows.Forms.TextBox()
        Me.txtIntMax = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtIntMin = New System.Windows.Forms.TextBox()
        Me.TabPage33 = New System.Windows.Forms.TabPage()
        Me.txtZDefault = New System.Windows.Forms.TextBox()
        Me.txtPaste = New System.Windows.Forms.TextBox()
        Me.txtCameraPosition = New System.Windows.Forms.TextBox()
        Me.cboPointUnits = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtCameraTarget = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboLengthUnit = New System.Windows.Forms.ComboBox()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.linklabelImportAnno = New System.Windows.Forms.LinkLabel()
        Me.butSaveAnnotations = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.butEditAnno = New System.Windows.Forms.Button()
        Me.butDeleteAnno = New System.Windows.Forms.Button()
        Me.butAddAnno = New System.Windows.Forms.Button()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.chkAllGroups = New System.Windows.Forms.CheckBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.cboGroup = New System.Windows.Forms.ComboBox()
        Me.lsvPointClouds = New System.Windows.Forms.ListView()
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtPointCloudList = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboClipMode = New System.Windows.Forms.ComboBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkVolumeVisible = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtVolumeRotation = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtVolumeScale = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtVolumePosition = New System.Windows.Forms.TextBox()
        Me.chkVolume = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.butSaveXML = New System.Windows.Forms.Button()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.panGrid = New System.Windows.Forms.Panel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.panGridTools = New System.Windows.Forms.Panel()
        Me.linkSaveCSV = New System.Windows.Forms.LinkLabel()
        Me.butMap = New System.Windows.Forms.Button()
        Me.linkStorageReport = New System.Windows.Forms.LinkLabel()
        Me.butRefreshDb = New System.Windows.Forms.Button()
        Me.butMakeActive = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.butImportData = New System.Windows.Forms.Button()
        Me.butZipLAS = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkOverwritePnts = New System.Windows.Forms.CheckBox()
        Me.chkConvertLASFirst = New System.Windows.Forms.CheckBox()
        Me.chkUploadSource = New System.Windows.Forms.CheckBox()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.chkConvertOnly = New System.Windows.Forms.CheckBox()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboLasFiles = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LinkLabelDataFolder = New System.Windows.Forms.LinkLabel()
        Me.chkFolder = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage32 = New System.Windows.Forms.TabPage()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.pan360 = New System.Windows.Forms.Panel()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.butOpenGSViewer = New System.Windows.Forms.Button()
        Me.linkOpen360Folder = New System.Windows.Forms.LinkLabel()
        Me.butRename360Images = New System.Windows.Forms.Button()
        Me.butLSVJpgRefresh = New System.Windows.Forms.Button()
        Me.lsvJPGImages = New System.Windows.Forms.ListView()
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label94 = New System.Windows.Forms.Label()
        Me.txt360ImagePath = New System.Windows.Forms.TextBox()
        Me.but360Pth = New System.Windows.Forms.Button()
        Me.TabPage23 = New System.Windows.Forms.TabPage()
        Me.butUpdateParametersLink = New System.Windows.Forms.Button()
        Me.linkPasteTarget = New System.Windows.Forms.LinkLabel()
        Me.linkPastePosition = New System.Windows.Forms.LinkLabel()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.butToDoc = New System.Windows.Forms.Button()
        Me.butPaste = New System.Windows.Forms.Button()
        Me.LinkCopy2 = New System.Windows.Forms.LinkLabel()
        Me.txtURLParameters = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtCamTarget = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtCamPosition = New System.Windows.Forms.TextBox()
        Me.txtPasteCamera = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboDeleteOption = New System.Windows.Forms.ComboBox()
        Me.txtDeleteFolder = New System.Windows.Forms.TextBox()
        Me.butDeleteFromCloud = New System.Windows.Forms.Button()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.butSave = New System.Windows.Forms.Button()
        Me.butGet = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.txtProj4 = New System.Windows.Forms.TextBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.txtLocScanFile = New System.Windows.Forms.TextBox()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtScannerHt = New System.Windows.Forms.TextBox()
        Me.butSaveCSV = New System.Windows.Forms.Button()
        Me.butOpenCSV = New System.Windows.Forms.Button()
        Me.cboLocProj4 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.butAddtoJobs = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtGo3DURL = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkPublishData = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.chkMakeHTML = New System.Windows.Forms.CheckBox()
        Me.chkPublishHTML = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.chkPublishPointCloud = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtTranslateZ = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtTranslateY = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtTranslateX = New System.Windows.Forms.TextBox()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.butScaleLAS = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtScaleZ = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtScaleY = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtScaleX = New System.Windows.Forms.TextBox()
        Me.cboLAS2 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.butClearGsViewerCache = New System.Windows.Forms.Button()
        Me.radViewer16 = New System.Windows.Forms.RadioButton()
        Me.radViewer15 = New System.Windows.Forms.RadioButton()
        Me.chkUseDefaultBrowser = New System.Windows.Forms.CheckBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.txtOSGEO = New System.Windows.Forms.TextBox()
        Me.llManageDR = New System.Windows.Forms.LinkLabel()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtPreviewDensity = New System.Windows.Forms.TextBox()
        Me.butBrowseNetSource = New System.Windows.Forms.Button()
        Me.txtNetSource = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.chkCopySourceFiles = New System.Windows.Forms.CheckBox()
        Me.butBrowseSource = New System.Windows.Forms.Button()
        Me.txtLocalSourcePth = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.butBrowseLocal = New System.Windows.Forms.Button()
        Me.chkUseLocalWebServer = New System.Windows.Forms.CheckBox()
        Me.txtLocalWebURL = New System.Windows.Forms.TextBox()
        Me.txtLocalWebPath = New System.Windows.Forms.TextBox()
        Me.txtLocalLASPath = New System.Windows.Forms.TextBox()
        Me.txtLocalPath = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.lsvJobs = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage24 = New System.Windows.Forms.TabPage()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage25 = New System.Windows.Forms.TabPage()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.txtOwnershipCode = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.txtPackageEmail = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.txtPackagePasscode = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.butPackageCreate = New System.Windows.Forms.Button()
        Me.txtPackageDesc = New System.Windows.Forms.TextBox()
        Me.txtPackageName = New System.Windows.Forms.TextBox()
        Me.txtPackageFolder = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TabPage26 = New System.Windows.Forms.TabPage()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.txtPackageLinkedFiles = New System.Windows.Forms.TextBox()
        Me.txtPackageMessage = New System.Windows.Forms.TextBox()
        Me.TabControl7 = New System.Windows.Forms.TabControl()
        Me.TabPage27 = New System.Windows.Forms.TabPage()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.butPackageBrowse = New System.Windows.Forms.Button()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtPackagePasscode2 = New System.Windows.Forms.TextBox()
        Me.txtPackageFile = New System.Windows.Forms.TextBox()
        Me.TabPage28 = New System.Windows.Forms.TabPage()
        Me.butPackageImport = New System.Windows.Forms.Button()
        Me.butPackageOpen = New System.Windows.Forms.Button()
        Me.txtPackageDesc2 = New System.Windows.Forms.TextBox()
        Me.txtPackageName2 = New System.Windows.Forms.TextBox()
        Me.txtPackageFolder2 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TabPage29 = New System.Windows.Forms.TabPage()
        Me.butTransferOwner = New System.Windows.Forms.Button()
        Me.txtTransferCode = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.lsvGlobal = New System.Windows.Forms.ListView()
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.butUpdateGlobal = New System.Windows.Forms.Button()
        Me.butRefreshGlobal = New System.Windows.Forms.Button()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.panztools = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.status3DFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusPoints = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusRunning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusJobs = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbar = New System.Windows.Forms.ToolStripProgressBar()
        Me.labelCntDown = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.labelActivated = New System.Windows.Forms.ToolStripLabel()
        Me.butAuthorize = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlButtonMap = New System.Windows.Forms.ToolStripButton()
        Me.tlStart3DTools = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlView3DDoc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cboCloudLocalServer = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.labelStarted = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.butHelp = New System.Windows.Forms.ToolStripSplitButton()
        Me.DArticlesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.butgalverio = New System.Windows.Forms.ToolStripLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.panlasdrop.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.panURL.SuspendLayout()
        Me.TabPage30.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.panSrcDrop.SuspendLayout()
        Me.TabPage21.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabPage31.SuspendLayout()
        Me.panSceneMap.SuspendLayout()
        Me.TabControl8.SuspendLayout()
        Me.TabPage34.SuspendLayout()
        Me.TabPage35.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.panDropXYZ.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.mapZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel13.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage33.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.panGrid.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panGridTools.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage32.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.pan360.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage19.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.TabPage24.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage25.SuspendLayout()
        Me.TabPage26.SuspendLayout()
        Me.TabControl7.SuspendLayout()
        Me.TabPage27.SuspendLayout()
        Me.TabPage29.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(782, 553)
        Me.Panel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage18)
        Me.TabControl1.Controls.Add(Me.TabPage24)
        Me.TabControl1.Controls.Add(Me.TabPage20)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 31)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(782, 483)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.SplitContainer2)
        Me.TabPage13.Location = New System.Drawing.Point(4, 29)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(774, 450)
        Me.TabPage13.TabIndex = 8
        Me.TabPage13.Text = "Account"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button25)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button24)
        Me.SplitContainer2.Panel1.Controls.Add(Me.radPro)
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox7)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label37)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button20)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAccountID)
        Me.SplitContainer2.Panel1.Controls.Add(Me.radStandard)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label38)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtZTUser)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label39)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPBUser)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctExpires)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctPlan)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label43)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label74)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txt3DLicense)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctZToolsCnt)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label44)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label71)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctPublishers)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkZToolsAvailable)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label45)
        Me.SplitContainer2.Panel1.Controls.Add(Me.butZTools)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctMaxPoints)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button16)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblPointsUsed)
        Me.SplitContainer2.Panel1.Controls.Add(Me.linkAMTools)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtAcctPointsUsed)
        Me.SplitContainer2.Panel1.Controls.Add(Me.labelUpdateisAvailable)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkPublisherActive)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button15)
        Me.SplitContainer2.Panel1.Controls.Add(Me.butStart)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtStorageUsed)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label55)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button13)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtFileStorage)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Button14)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label56)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lsvHistory)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel15)
        Me.SplitContainer2.Size = New System.Drawing.Size(774, 450)
        Me.SplitContainer2.SplitterDistance = 302
        Me.SplitContainer2.TabIndex = 58
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(12, 108)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(60, 43)
        Me.Button25.TabIndex = 59
        Me.Button25.Text = "geosync"
        Me.Button25.UseVisualStyleBackColor = True
        Me.Button25.Visible = False
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(78, 177)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(67, 80)
        Me.Button24.TabIndex = 58
        Me.Button24.Text = "Button24"
        Me.Button24.UseVisualStyleBackColor = True
        Me.Button24.Visible = False
        '
        'radPro
        '
        Me.radPro.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.radPro.AutoSize = True
        Me.radPro.Enabled = False
        Me.radPro.Location = New System.Drawing.Point(289, 12)
        Me.radPro.Name = "radPro"
        Me.radPro.Size = New System.Drawing.Size(52, 24)
        Me.radPro.TabIndex = 48
        Me.radPro.Text = "Pro"
        Me.radPro.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.LabelStart1)
        Me.GroupBox7.Controls.Add(Me.LabelStart3)
        Me.GroupBox7.Controls.Add(Me.chkStart1)
        Me.GroupBox7.Controls.Add(Me.LabelStart2)
        Me.GroupBox7.Controls.Add(Me.chkStart2)
        Me.GroupBox7.Controls.Add(Me.chkStart3)
        Me.GroupBox7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox7.Location = New System.Drawing.Point(546, 79)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(226, 176)
        Me.GroupBox7.TabIndex = 57
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Starting 3D Publisher..."
        Me.GroupBox7.Visible = False
        '
        'LabelStart1
        '
        Me.LabelStart1.AutoSize = True
        Me.LabelStart1.Location = New System.Drawing.Point(51, 31)
        Me.LabelStart1.Name = "LabelStart1"
        Me.LabelStart1.Size = New System.Drawing.Size(153, 20)
        Me.LabelStart1.TabIndex = 54
        Me.LabelStart1.Text = "Checking for License..."
        '
        'LabelStart3
        '
        Me.LabelStart3.AutoSize = True
        Me.LabelStart3.Location = New System.Drawing.Point(51, 135)
        Me.LabelStart3.Name = "LabelStart3"
        Me.LabelStart3.Size = New System.Drawing.Size(140, 20)
        Me.LabelStart3.TabIndex = 56
        Me.LabelStart3.Text = "Building Database..."
        '
        'chkStart1
        '
        Me.chkStart1.AutoSize = True
        Me.chkStart1.Enabled = False
        Me.chkStart1.Location = New System.Drawing.Point(23, 34)
        Me.chkStart1.Name = "chkStart1"
        Me.chkStart1.Size = New System.Drawing.Size(18, 17)
        Me.chkStart1.TabIndex = 51
        Me.chkStart1.UseVisualStyleBackColor = True
        '
        'LabelStart2
        '
        Me.LabelStart2.AutoSize = True
        Me.LabelStart2.Location = New System.Drawing.Point(51, 81)
        Me.LabelStart2.Name = "LabelStart2"
        Me.LabelStart2.Size = New System.Drawing.Size(121, 20)
        Me.LabelStart2.TabIndex = 55
        Me.LabelStart2.Text = "Scanning Cloud..."
        '
        'chkStart2
        '
        Me.chkStart2.AutoSize = True
        Me.chkStart2.Enabled = False
        Me.chkStart2.Location = New System.Drawing.Point(23, 84)
        Me.chkStart2.Name = "chkStart2"
        Me.chkStart2.Size = New System.Drawing.Size(18, 17)
        Me.chkStart2.TabIndex = 52
        Me.chkStart2.UseVisualStyleBackColor = True
        '
        'chkStart3
        '
        Me.chkStart3.AutoSize = True
        Me.chkStart3.Enabled = False
        Me.chkStart3.Location = New System.Drawing.Point(23, 138)
        Me.chkStart3.Name = "chkStart3"
        Me.chkStart3.Size = New System.Drawing.Size(18, 17)
        Me.chkStart3.TabIndex = 53
        Me.chkStart3.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(178, 82)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(85, 20)
        Me.Label37.TabIndex = 13
        Me.Label37.Text = "Account ID:"
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(78, 101)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(70, 63)
        Me.Button20.TabIndex = 50
        Me.Button20.Text = "TILES"
        Me.Button20.UseVisualStyleBackColor = True
        Me.Button20.Visible = False
        '
        'txtAccountID
        '
        Me.txtAccountID.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAccountID.Location = New System.Drawing.Point(286, 79)
        Me.txtAccountID.Name = "txtAccountID"
        Me.txtAccountID.ReadOnly = True
        Me.txtAccountID.Size = New System.Drawing.Size(254, 27)
        Me.txtAccountID.TabIndex = 14
        '
        'radStandard
        '
        Me.radStandard.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.radStandard.AutoSize = True
        Me.radStandard.Checked = True
        Me.radStandard.Location = New System.Drawing.Point(347, 12)
        Me.radStandard.Name = "radStandard"
        Me.radStandard.Size = New System.Drawing.Size(90, 24)
        Me.radStandard.TabIndex = 49
        Me.radStandard.TabStop = True
        Me.radStandard.Text = "Standard"
        Me.radStandard.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(178, 111)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(52, 20)
        Me.Label38.TabIndex = 15
        Me.Label38.Text = "Name:"
        '
        'txtAcctName
        '
        Me.txtAcctName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctName.Location = New System.Drawing.Point(286, 108)
        Me.txtAcctName.Name = "txtAcctName"
        Me.txtAcctName.ReadOnly = True
        Me.txtAcctName.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctName.TabIndex = 16
        '
        'txtZTUser
        '
        Me.txtZTUser.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtZTUser.Location = New System.Drawing.Point(474, 206)
        Me.txtZTUser.Name = "txtZTUser"
        Me.txtZTUser.ReadOnly = True
        Me.txtZTUser.Size = New System.Drawing.Size(66, 27)
        Me.txtZTUser.TabIndex = 47
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(178, 144)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 20)
        Me.Label39.TabIndex = 17
        Me.Label39.Text = "Expires:"
        '
        'txtPBUser
        '
        Me.txtPBUser.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtPBUser.Location = New System.Drawing.Point(321, 206)
        Me.txtPBUser.Name = "txtPBUser"
        Me.txtPBUser.ReadOnly = True
        Me.txtPBUser.Size = New System.Drawing.Size(56, 27)
        Me.txtPBUser.TabIndex = 46
        '
        'txtAcctExpires
        '
        Me.txtAcctExpires.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctExpires.Location = New System.Drawing.Point(286, 141)
        Me.txtAcctExpires.Name = "txtAcctExpires"
        Me.txtAcctExpires.ReadOnly = True
        Me.txtAcctExpires.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctExpires.TabIndex = 18
        '
        'txtAcctPlan
        '
        Me.txtAcctPlan.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctPlan.Location = New System.Drawing.Point(286, 367)
        Me.txtAcctPlan.Name = "txtAcctPlan"
        Me.txtAcctPlan.ReadOnly = True
        Me.txtAcctPlan.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctPlan.TabIndex = 45
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(178, 177)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(83, 20)
        Me.Label43.TabIndex = 19
        Me.Label43.Text = "3D License:"
        '
        'Label74
        '
        Me.Label74.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(178, 370)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(95, 20)
        Me.Label74.TabIndex = 44
        Me.Label74.Text = "Account Plan"
        '
        'txt3DLicense
        '
        Me.txt3DLicense.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txt3DLicense.Location = New System.Drawing.Point(286, 174)
        Me.txt3DLicense.Name = "txt3DLicense"
        Me.txt3DLicense.ReadOnly = True
        Me.txt3DLicense.Size = New System.Drawing.Size(254, 27)
        Me.txt3DLicense.TabIndex = 20
        '
        'txtAcctZToolsCnt
        '
        Me.txtAcctZToolsCnt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctZToolsCnt.Location = New System.Drawing.Point(443, 206)
        Me.txtAcctZToolsCnt.Name = "txtAcctZToolsCnt"
        Me.txtAcctZToolsCnt.ReadOnly = True
        Me.txtAcctZToolsCnt.Size = New System.Drawing.Size(25, 27)
        Me.txtAcctZToolsCnt.TabIndex = 43
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(178, 210)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(76, 20)
        Me.Label44.TabIndex = 21
        Me.Label44.Text = "# Pub Pro:"
        '
        'Label71
        '
        Me.Label71.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(383, 210)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(69, 20)
        Me.Label71.TabIndex = 42
        Me.Label71.Text = "# ZTools:"
        '
        'txtAcctPublishers
        '
        Me.txtAcctPublishers.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctPublishers.Location = New System.Drawing.Point(286, 206)
        Me.txtAcctPublishers.Name = "txtAcctPublishers"
        Me.txtAcctPublishers.ReadOnly = True
        Me.txtAcctPublishers.Size = New System.Drawing.Size(29, 27)
        Me.txtAcctPublishers.TabIndex = 22
        '
        'chkZToolsAvailable
        '
        Me.chkZToolsAvailable.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkZToolsAvailable.AutoSize = True
        Me.chkZToolsAvailable.Enabled = False
        Me.chkZToolsAvailable.Location = New System.Drawing.Point(286, 426)
        Me.chkZToolsAvailable.Name = "chkZToolsAvailable"
        Me.chkZToolsAvailable.Size = New System.Drawing.Size(352, 24)
        Me.chkZToolsAvailable.TabIndex = 41
        Me.chkZToolsAvailable.Text = "Available ZTools w/ Pub Standard License Found"
        Me.chkZToolsAvailable.UseVisualStyleBackColor = True
        Me.chkZToolsAvailable.Visible = False
        '
        'Label45
        '
        Me.Label45.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(178, 243)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(83, 20)
        Me.Label45.TabIndex = 23
        Me.Label45.Text = "Max Points:"
        '
        'butZTools
        '
        Me.butZTools.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.butZTools.Enabled = False
        Me.butZTools.Image = CType(resources.GetObject("butZTools.Image"), System.Drawing.Image)
        Me.butZTools.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butZTools.Location = New System.Drawing.Point(452, 37)
        Me.butZTools.Name = "butZTools"
        Me.butZTools.Size = New System.Drawing.Size(88, 36)
        Me.butZTools.TabIndex = 40
        Me.butZTools.Text = "Z Tools"
        Me.butZTools.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butZTools, "Open Z-Tools")
        Me.butZTools.UseVisualStyleBackColor = True
        '
        'txtAcctMaxPoints
        '
        Me.txtAcctMaxPoints.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctMaxPoints.Location = New System.Drawing.Point(286, 240)
        Me.txtAcctMaxPoints.Name = "txtAcctMaxPoints"
        Me.txtAcctMaxPoints.ReadOnly = True
        Me.txtAcctMaxPoints.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctMaxPoints.TabIndex = 24
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(553, 273)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(102, 42)
        Me.Button16.TabIndex = 39
        Me.Button16.Text = "Button16"
        Me.Button16.UseVisualStyleBackColor = True
        Me.Button16.Visible = False
        '
        'lblPointsUsed
        '
        Me.lblPointsUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPointsUsed.AutoSize = True
        Me.lblPointsUsed.Location = New System.Drawing.Point(178, 276)
        Me.lblPointsUsed.Name = "lblPointsUsed"
        Me.lblPointsUsed.Size = New System.Drawing.Size(88, 20)
        Me.lblPointsUsed.TabIndex = 25
        Me.lblPointsUsed.Text = "Points Used:"
        '
        'linkAMTools
        '
        Me.linkAMTools.AutoSize = True
        Me.linkAMTools.Location = New System.Drawing.Point(8, 7)
        Me.linkAMTools.Name = "linkAMTools"
        Me.linkAMTools.Size = New System.Drawing.Size(140, 20)
        Me.linkAMTools.TabIndex = 38
        Me.linkAMTools.TabStop = True
        Me.linkAMTools.Text = "Download Update..."
        Me.linkAMTools.Visible = False
        '
        'txtAcctPointsUsed
        '
        Me.txtAcctPointsUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctPointsUsed.Location = New System.Drawing.Point(286, 273)
        Me.txtAcctPointsUsed.Name = "txtAcctPointsUsed"
        Me.txtAcctPointsUsed.ReadOnly = True
        Me.txtAcctPointsUsed.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctPointsUsed.TabIndex = 26
        '
        'labelUpdateisAvailable
        '
        Me.labelUpdateisAvailable.AutoSize = True
        Me.labelUpdateisAvailable.Location = New System.Drawing.Point(8, 27)
        Me.labelUpdateisAvailable.Name = "labelUpdateisAvailable"
        Me.labelUpdateisAvailable.Size = New System.Drawing.Size(238, 40)
        Me.labelUpdateisAvailable.TabIndex = 37
        Me.labelUpdateisAvailable.Text = "Software Update is Available.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Close AM Too" & _
            "ls and 3D Publisher.  "
        Me.labelUpdateisAvailable.Visible = False
        '
        'chkPublisherActive
        '
        Me.chkPublisherActive.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkPublisherActive.AutoSize = True
        Me.chkPublisherActive.Enabled = False
        Me.chkPublisherActive.Location = New System.Drawing.Point(286, 401)
        Me.chkPublisherActive.Name = "chkPublisherActive"
        Me.chkPublisherActive.Size = New System.Drawing.Size(245, 24)
        Me.chkPublisherActive.TabIndex = 27
        Me.chkPublisherActive.Text = "Available Pub Pro License Found"
        Me.chkPublisherActive.UseVisualStyleBackColor = True
        Me.chkPublisherActive.Visible = False
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(52, 356)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(105, 49)
        Me.Button15.TabIndex = 36
        Me.Button15.Text = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Visible = False
        '
        'butStart
        '
        Me.butStart.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.butStart.Enabled = False
        Me.butStart.Image = CType(resources.GetObject("butStart.Image"), System.Drawing.Image)
        Me.butStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butStart.Location = New System.Drawing.Point(286, 37)
        Me.butStart.Name = "butStart"
        Me.butStart.Size = New System.Drawing.Size(160, 36)
        Me.butStart.TabIndex = 28
        Me.butStart.Text = "Start Publisher"
        Me.ToolTip1.SetToolTip(Me.butStart, "Initialize Publisher")
        Me.butStart.UseVisualStyleBackColor = True
        '
        'txtStorageUsed
        '
        Me.txtStorageUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtStorageUsed.Location = New System.Drawing.Point(286, 338)
        Me.txtStorageUsed.Name = "txtStorageUsed"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
