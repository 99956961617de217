' Syncs a local project folder under c:\_XGPersonalLayers\XGLayer\GsGo with the cloud store
' wrapped by m_PubBlob, and lists the user points kept in a local Access database read over ODBC.
' The sync button connects and checks the user and the device, then writes the forms, pushes
' unsent reports and snaps from the project's insp folder, lets the user pick layer files, and
' hands the rest to m_PubWorker. The click handler must set m_ProjectID, m_FileList,
' m_DownloadMedia and m_MediaPath before RunWorkerAsync, because the worker reads only those
' fields. Both threads append to the shared m_Msg log, which the completion handler shows. A
' report launched from a selected user point comes back through ReportSaved, which marks that
' point's row as ReportSaved.
Imports System.Data.Odbc
Imports System.IO
Imports System.ComponentModel

Public Class frmXGGsGO

    ''' <summary>
    ''' Created on demand by ShowWorkingGo(True). ShowWorkingGo(False) closes it, disposes it and
    ''' sets it to Nothing, so the next call builds a fresh one.
    ''' </summary>
    Private WithEvents m_frmWorking As frmWorking
    Private m_PubBlob As New clsPublicBlob
    ''' <summary>
    ''' Runs the second half of the sync. DoWork runs on a pool thread and RunWorkerCompleted runs
    ''' back on the UI thread, where the UI is restored.
    ''' </summary>
    Private WithEvents m_PubWorker As New BackgroundWorker
    ''' <summary>
    ''' Copied from CheckBox1 on each sync click, because the worker reads this field rather than
    ''' the control.
    ''' </summary>
    Private m_DownloadMedia As Boolean = False
    Private WithEvents m_Report As frmReport
    ''' <summary>
    ''' The user point whose report is open. butReports sets it, m_Report_ReportSaved reads it, and
    ''' RefreshUserPoints clears it because its item may be gone.
    ''' </summary>
    Private m_UserItem As ListViewItem = Nothing
    ''' <summary>
    ''' Log built newest-first by AddMsg. It is cleared at sync start and copied to TextBox2 on
    ''' failure or when the worker completes.
    ''' </summary>
    Private m_Msg As String = ""
    Private m_ProjectID As String = ""
    ''' <summary>
    ''' File names checked in the pick list. DoWork downloads only the ones ending in .gse.xml.
    ''' </summary>
    Private m_FileList As New List(Of String)
    ''' <summary>
    ''' Final media folder worked out in Button1_Click, either the default under Documents or a
    ''' registry override.
    ''' </summary>
    Private m_MediaPath As String = ""

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.Text = Me.Text & " " & Application.ProductVersion
    ' The default device ID is "xg-" plus the lowercase machine name, so machine PC01 gives
    ' "xg-pc01". SendUnsentReports stamps the same form on reports.
    txtDeviceID.Text = "xg-" & My.Computer.Name.ToLower
    'get the last GOUID from the settings file
    Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer")
    ' Each folder is created in its own Try, so a failure at one level still lets later steps run.
    ' CreateDirectory does nothing when the folder already exists.
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath)
    Catch ex As Exception

    End Try
    l_ProjectPath &= "\GsGo"
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath)
    Catch ex As Exception

    End Try
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath & "\BlankMDB")
    Catch ex As Exception

    End Try
    Try
      ' Overwrites the blank template on every start. DeployUserPnts copies it to GoUserPoint.mdb
      ' only when that file is missing, so existing user points are kept.
      System.IO.File.Copy(Application.StartupPath & "\GeoSnap\geosnap.mdb.blank", l_ProjectPath & "\BlankMDB\GoUserPoint.mdb", True)

    Catch ex As Exception

    End Try
    Dim l_Settings As String
    ' The file holds "webid|gouid|projectid" as written by a successful sync, so "w1|g7|p3" fills
    ' txtWebID, txtGoUID and TextBox1. A file with fewer than three fields throws here, outside
    ' any Try.
    If System.IO.File.Exists(l_ProjectPath & "\gosettings.txt") Then
      l_Settings = System.IO.File.ReadAllText(l_ProjectPath & "\gosettings.txt")
      Dim lWords() As String = l_Settings.Split("|")
      txtWebID.Text = lWords(0)
      txtGoUID.Text = lWords(1)
      TextBox1.Text = lWords(2)
    End If
    Try
      ' Any error is swallowed so the form still opens when the database or its ODBC driver is
      ' unavailable.
      RefreshUserPoints()
    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Deletes only files directly inside the folder, not subfolders. Each delete swallows its own
  ''' error, so one locked file does not stop the rest, and a missing folder is ignored.
  ''' </summary>
  Friend Sub ClearFolder(ByVal argFolder As String)
    Try
      For Each FileName As String In System.IO.Directory.GetFiles(argFolder)
        DeleteFile2(FileName)
      Next

    Catch ex As Exception

    End Try

  End Sub
  Friend Sub DeleteFile2(ByVal argFile As String)
    Try
      System.IO.File.Delete(argFile)
    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Prepends, so TextBox2 shows the newest line at the top. It is called both from the UI thread
  ''' and from DoWork.
  ''' </summary>
  Private Sub AddMsg(ByVal argMessage As String)

    m_Msg = argMessage & vbCrLf & m_Msg

  End Sub

  ''' <summary>
  ''' Gives the user-point database a starting copy only when none exists, and leaves an existing
  ''' one untouched.
  ''' </summary>
  Private Sub DeployUserPnts()

    Try
      Dim lPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo")
      If System.IO.File.Exists(lPath & "\GoUserPoint.mdb") = False Then
        System.IO.File.Copy(lPath & "\BlankMDB\GoUserPoint.mdb", lPath & "\GoUserPoint.mdb", True)
      End If
    Catch ex As Exception

    End Try

  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    'sets the active GO device
    'this should write the formfiles to the device directory

    'make sure getting the correct file

    Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\") & TextBox1.Text
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath)
    Catch ex As Exception

    End Try
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath & "\Layers")
    Catch ex As Exception

    End Try
    Try
      System.IO.Directory.CreateDirectory(l_ProjectPath & "\Forms")
    Catch ex As Exception

    End Try
    Dim l_MediaPath As String
    Try
      l_MediaPath = ""
      ' The default media path is Documents\GeoSync Go\GsGo\<GoUID>\LM, so GoUID g7 gives
      ' ...\GsGo\g7\LM, with each level created in turn.
      m_MediaPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync Go\GsGo"
      m_MediaPath &= "\" & txtGoUID.Text
      CreateFolder(m_MediaPath)
      m_MediaPath &= "\LM"
      CreateFolder(m_MediaPath)


      ' A RootMediaPath setting moves the same tree under that root. Trailing backslashes are
      ' trimmed first, so "D:\Media\" gives D:\Media\GeoSync Go\GsGo\g7\LM.
      If GetSetting("GalveRio", "Preferences", "RootMediaPath", "") <> "" Then
        l_MediaPath = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
        l_MediaPath = l_MediaPath.TrimEnd("\")
        CreateFolder(l_MediaPath & "\GeoSync Go")
        CreateFolder(l_MediaPath & "\GeoSync Go\GsGo")
        CreateFolder(l_MediaPath & "\GeoSync Go\GsGo\" & txtGoUID.Text)
        CreateFolder(l_MediaPath & "\GeoSync Go\GsGo\" & txtGoUID.Text & "\LM")
        m_MediaPath = l_MediaPath & "\GeoSync Go\GsGo\" & txtGoUID.Text & "\LM"
      End If
      ' Checked last, so RootMediaPathUser overrides both earlier paths when set. It is used
      ' exactly as stored, and no folders are created for it.
      If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") <> "" Then
        l_MediaPath = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
        m_MediaPath = l_MediaPath
      End If

    Catch ex As Exception

    End Try

    m_DownloadMedia = CheckBox1.Checked
    Dim l_Str As String
    Dim l_ProjectID As String
    Cursor = Cursors.WaitCursor
    m_Msg = ""
    ' Lets the wait cursor appear before the blocking connection calls start.
    Application.DoEvents()
    AddMsg("Start Sync " & System.DateTime.Now.ToString)
    AddMsg("Media Path = " & m_MediaPath)

    Try

      ' Each of the three nested checks logs its failure, shows the log, resets the cursor and
      ' exits. The worker starts only when the connection, the user and the device all succeed.
      If m_PubBlob.ConnecttoAzure = True Then
        AddMsg("Connected = OK")
        m_PubBlob.QueryGoUser(txtWebID.Text, txtGoUID.Text)
        If m_PubBlob.GoUser Is Nothing = False Then
          AddMsg("User Found = OK")
          ' The device is looked up by this machine's device ID together with the project ID.
          Dim l_GoPDevice As clsPublicBlob.GoPDeviceEntity = m_PubBlob.QueryGoDevice(txtDeviceID.Text, TextBox1.Text)
          If l_GoPDevice Is Nothing = False Then
            ' Forms is emptied before writing so forms no longer on the server do not linger.
            ' Layers is emptied so it ends up holding only the picked layers plus the rebuilt snap
            ' layers.
            ClearFolder(l_ProjectPath & "\Forms")
            m_PubBlob.WriteFormstoXML(TextBox1.Text, l_ProjectPath & "\Forms")
            AddMsg("Forms Written")
            ClearFolder(l_ProjectPath & "\Layers")
            AddMsg("Active Device Found = OK")
            l_Str = String.Concat(txtWebID.Text, "|", txtGoUID.Text, "|", TextBox1.Text)
            ' Settings are saved only once the device is confirmed, so the next start prefills
            ' values that last synced successfully.
            System.IO.File.WriteAllText(IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\gosettings.txt"), l_Str)
            AddMsg("Settings written - " & l_Str)
            ' Disables this form until RunWorkerCompleted calls ShowWorkingGo(False).
            ShowWorkingGo(True, "Syncing Project Info")
            Application.DoEvents()
            ' Local reports and snaps are pushed before any layers are downloaded, and still on
            ' the UI thread.
            SendUnsentReports(TextBox1.Text)
            SendUnsentSnaps()
            DeployUserPnts()
            ' Offers the project's .gse.xml blobs unchecked. Whatever is checked when the dialog
            ' closes becomes m_FileList, however the dialog was closed.
            Dim lPickList As New frmPickList
            FillLSV(TextBox1.Text, lPickList.ListView2)
            lPickList.ShowDialog()
            m_FileList.Clear()
            For Each item As ListViewItem In lPickList.ListView2.CheckedItems
              m_FileList.Add(item.Text)
            Next
            lPickList.Dispose()
            lPickList = Nothing
            ' Spins for 5000 ms on the UI thread before the worker starts, and the form neither
            ' repaints nor handles input meanwhile.
            Dim lSW As New Stopwatch
            lSW.Start()
            Do While lSW.ElapsedMilliseconds < 5000
            Loop
            lSW.Stop()
            lSW = Nothing
            ' The worker uses this copy rather than TextBox1, which fixes the project for the
            ' whole run.
            m_ProjectID = TextBox1.Text
            m_PubWorker.RunWorkerAsync()
          Else
            AddMsg("Active Device Found = Failed")
            TextBox2.Text = m_Msg
            Cursor = Cursors.Default
            Exit Sub
          End If

        Else
          AddMsg("User Found = Failed")
          TextBox2.Text = m_Msg
          Cursor = Cursors.Default
          Exit Sub
        End If

      Else
        AddMsg("Connected = Failed")
        TextBox2.Text = m_Msg
        Cursor = Cursors.Default
        Exit Sub
      End If

    Catch ex As Exception
      AddMsg("Error: " & ex.Message)
      TextBox2.Text = m_Msg
      Cursor = Cursors.Default
      Exit Sub
    End Try

  End Sub
  Private Sub RefreshUserPoints()
    Me.ListView1.Items.Clear()
    ' Tag holds the highlighted item for ListView1_SelectedIndexChanged. It is cleared so that
    ' handler never touches an item removed by Clear.
    Me.ListView1.Tag = Nothing
    Me.m_UserItem = Nothing
    Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo")
    If System.IO.File.Exists(l_ProjectPath & "\GoUserPoint.mdb") = True Then
      Try

        ' DEFAULTDIR points at the GsGo folder, and DBQ names the database file relative to it.
        Dim l_db As String = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & l_ProjectPath & ";DBQ= gouserpoint.mdb;"
        ' Soft-deleted points are hidden and the newest is listed first. Subitem positions 1
        ' created, 2 userflag, 3 latitude, 4 longitude and 5 muid_g are relied on by
        ' butReports_Click and m_Report_ReportSaved.
        Dim sqlCmd As String = "select * from userpoint where userflag <> 'deleted' order by created desc"
        Dim odbcAdapter As New OdbcDataAdapter(sqlCmd, New OdbcConnection(l_db))
        Dim odbcDataSet As New DataSet

        ' Fill opens and closes the connection itself.
        odbcAdapter.Fill(odbcDataSet, "geosnap")
        For Each lRow In odbcDataSet.Tables(0).Rows
          Dim lItem As ListViewItem
          lItem = Me.ListView1.Items.Add(lRow("usermsg"))
          lItem.ImageIndex = 0
          lItem.SubItems.Add(lRow("created"))
          lItem.SubItems.Add(lRow("userflag"))
          lItem.SubItems.Add(lRow("latitude"))
          lItem.SubItems.Add(lRow("longitude"))
          lItem.SubItems.Add(lRow("muid_g"))

        Next
        odbcAdapter = Nothing
        odbcDataSet = Nothing

      Catch ex As Exception

      End Try

    End If

  End Sub
  ''' <summary>
  ''' Marks the user point with this muid_g as ReportSaved in the database. Only the first matching
  ''' row is changed, and no match or a missing database changes nothing.
  ''' </summary>
  Friend Sub UpdateUserPntsSaved(ByVal argMUIDG As String)
    Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo")
    If System.IO.File.Exists(l_ProjectPath & "\GoUserPoint.mdb") = True Then
      Try
        Dim l_db As String = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & l_ProjectPath & ";DBQ= gouserpoint.mdb;"
        Dim sqlCmd As String = "select * from userpoint where muid_g = ?"
        Dim odbcAdapter As New OdbcDataAdapter(sqlCmd, New OdbcConnection(l_db))
        ' A Nothing ID is sent as an empty string, which matches no row unless a point has an
        ' empty muid_g.
        odbcAdapter.SelectCommand.Parameters.AddWithValue("muid_g", If(argMUIDG, ""))
        Dim odbcDataSet As New DataSet

        odbcAdapter.Fill(odbcDataSet, "geosnap")
        ' The builder attaches to the adapter so that Update below can generate its UPDATE
        ' statement from the SELECT.
        Dim cb As New System.Data.Odbc.OdbcCommandBuilder(odbcAdapter)
        Dim oRow As DataRow
        If odbcDataSet.Tables(0).Rows.Count > 0 Then
          oRow = odbcDataSet.Tables(0).Rows(0)
          oRow.Item("userflag") = "ReportSaved"
          odbcAdapter.Update(odbcDataSet, "geosnap")
        End If
        odbcAdapter = Nothing
        odbcDataSet = Nothing

      Catch ex As Exception

      End Try

    End If

  End Sub

  ''' <summary>
  ''' True shows the working window centred over this form and disables this form. False re-enables
  ''' this form and closes and disposes the window. For example, Left 100 and Width 800 with a
  ''' window 200 wide gives 100 + 400 - 100 = 400.
  ''' </summary>
  Friend Sub ShowWorkingGo(ByVal argTrue As Boolean, ByVal argMessage As String)

    If argTrue = True Then
      If m_frmWorking Is Nothing Then
        m_frmWorking = New frmWorking
      End If
      Me.Enabled = False
      m_frmWorking.Label1.Text = argMessage
      m_frmWorking.TopLevel = True
      m_frmWorking.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
      m_frmWorking.StartPosition = FormStartPosition.Manual
      m_frmWorking.Left = Me.Left + Me.Width / 2 - m_frmWorking.Width / 2
      m_frmWorking.Top = Me.Top + Me.Height / 2 - m_frmWorking.Height / 2
      m_frmWorking.Show(Me)
      Me.Cursor = Cursors.WaitCursor
    Else
      Me.Enabled = True
      If m_frmWorking Is Nothing = False Then
        m_frmWorking.Close()
        m_frmWorking.Dispose()
        m_frmWorking = Nothing
      End If
      Me.Cursor = Cursors.Default

    End If

  End Sub
  ''' <summary>
  ''' Returns True when the folder exists or was created, and False on any error. Most callers
  ''' ignore the result.
  ''' </summary>
  Private Function CreateFolder(ByVal argPath As String) As Boolean

    Try
      System.IO.Directory.CreateDirectory(argPath)
      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''  ground worker  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  Private Sub m_PubWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_PubWorker.DoWork
    ' Runs four stages, each in its own Try so one failure does not skip the others: download the
    ' picked layers, write the point and line snap layers, upload pending documents, and
    ' optionally download media. It reads only fields set by Button1_Click and logs through
    ' AddMsg.
    Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\") & m_ProjectID & "\Layers"
    'Download the local file or files
    Try
      Dim l_Blobs As List(Of clsPublicBlob.GoCloudBlob) = m_PubBlob.QueryBlobs(m_ProjectID)
      AddMsg("Downloading XML Layers...")

      For Each lFileName As String In m_FileList
        ' The match is case-insensitive, so "Roads.GSE.XML" is downloaded. A failed download is
        ' logged and the loop moves on.
        If lFileName.ToLower.EndsWith(".gse.xml") Then
          AddMsg(lFileName)
          If m_PubBlob.DownloadTo(m_ProjectID, lFileName, l_ProjectPath) = False Then
            AddMsg("Download Failed: " & lFileName)
          End If

        End If


      Next

    Catch ex As Exception
      AddMsg("Error: " & ex.Message)
    End Try

    'Build the xml files for the stroke messages
    Try
      ' Both datasets are written with their schema, overwriting PointSnap.gse.xml and
      ' LineSnap.gse.xml in Layers. If the first build or write throws, LineSnap is not written.
      Dim dsResult2 As DataSet = Me.BuildGseXMLGeoMessages(m_ProjectID)
      AddMsg("Downloading PointSnaps...")
      dsResult2.WriteXml(l_ProjectPath & "\PointSnap.gse.xml", XmlWriteMode.WriteSchema)
      dsResult2 = Me.BuildGseXMLGeoMessages2(m_ProjectID)
      AddMsg("Downloading LineSnaps...")
      dsResult2.WriteXml(l_ProjectPath & "\LineSnap.gse.xml", XmlWriteMode.WriteSchema)

    Catch ex As Exception

    End Try
    'copy the pending documents to the active documents
    Try
      ' Pending files are named "(muidg)name". "(abc)photo.jpg" splits on ")" into "(abc" and
      ' "photo.jpg", so it is copied under the plain name, uploaded under lm/abc, and then both
      ' copies are deleted. Names with no ")" or more than one stay in Pending.
      Dim l_PreDocsFolder As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\Pending")
      AddMsg("Uploading linked documents...")
      'fix problem where the attached file is the wrong one
      'go through each file and if the name is wrong then rename
      '(muidg)
      Dim l_FileName As String
      Dim l_MUIDG As String
      If Directory.Exists(l_PreDocsFolder) Then
        For Each file2 As String In Directory.GetFiles(l_PreDocsFolder)
          Dim DocPath2 As String
          Dim DocName2 As String
          Call m_PubBlob.GetFileName(file2, DocName2, DocPath2)
          AddMsg("Doc: " & DocName2)
          Dim lWords() As String = DocName2.Split(")")
          If lWords.Length = 2 Then
            DocName2 = lWords(1)
            l_MUIDG = lWords(0).TrimStart("(")
            File.Copy(file2, DocPath2 & DocName2, True)
            Me.MediaAddtoCloud(DocPath2 & DocName2, l_MUIDG)
            File.Delete(DocPath2 & DocName2)
            File.Delete(file2)
          End If
        Next
      End If

    Catch ex As Exception

    End Try
    'download the files from the blob
    Try

      AddMsg("Download Media = " & m_DownloadMedia.ToString)
      ' When the media folder is missing, Exit Sub ends DoWork, and RunWorkerCompleted still runs.
      If m_DownloadMedia = True Then
        AddMsg("Start Media Download...")
        Dim lMediaPath2 As String = m_MediaPath & "\"
        If System.IO.Directory.Exists(m_MediaPath) = False Then
          Exit Sub
        End If
        ' Each folder name under lm is used as a local subfolder name. Blobs whose file already
        ' exists locally are skipped, so a rerun fetches only new media.
        Dim lPathList As List(Of String) = m_PubBlob.QueryBlobsFolders("lm")

        For Each lMUIDG1 In lPathList
          ' Checked once per folder, and a True value ends DoWork.
          If e.Cancel = False Then
            CreateFolder(lMediaPath2 & lMUIDG1)
            Dim l_ListBlobsLM As List(Of clsPublicBlob.GoCloudBlob) = m_PubBlob.QueryBlobs("lm/" & lMUIDG1)
            Dim l_Name As String
            For Each lBlob As clsPublicBlob.GoCloudBlob In l_ListBlobsLM
              l_Name = lBlob.Name
              If System.IO.File.Exists(lMediaPath2 & lMUIDG1 & "\" & l_Name) = False Then
                l_Name = lBlob.Name
                If m_PubBlob.DownloadTo("lm/" & lMUIDG1, l_Name, lMediaPath2 & lMUIDG1) = True Then
                  Me.AddMsg(lMediaPath2 & lMUIDG1 & "\" & l_Name)
                End If
              End If

            Next
          Else
            Exit Sub

          End If

        Next

      End If

    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Uploads the file under lm/&lt;muidg&gt; unless a blob with the same file name, compared
  ''' case-insensitively, is already there. Nothing is sent while m_PubBlob is not connected, and
  ''' all errors are swallowed.
  ''' </summary>
  Friend Sub MediaAddtoCloud(ByVal argFile As String, ByVal argMUIDG As String)
    Try
      Dim l_File As String
      Dim l_FilePath As String
      Call m_PubBlob.GetFileName(argFile, l_File, l_FilePath)
      If m_PubBlob Is Nothing = False Then
        If m_PubBlob.IsConnected = True Then
          Dim l_Blobs As List(Of clsPublicBlob.GoCloudBlob) = m_PubBlob.QueryBlobs("lm/" & argMUIDG)
          Dim Found As Boolean = False
          For Each lBlob As clsPublicBlob.GoCloudBlob In l_Blobs
            If lBlob.Name.ToLower = l_File.ToLower Then
              Found = True
              Exit For
            End If
          Next
          If Found = False Then
            m_PubBlob.UploadTo("lm/" & argMUIDG, argFile, "")
          End If
        End If
      End If

    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Upserts a post keyed by project ID and message ID. A missing post is added and queried again,
  ''' then every field is copied from argPost and the entity is saved.
  ''' </summary>
  Private Sub PostMessage(ByVal argPost As GoPostEntity)

    'First send the messge to the list


    Try
      Dim lDevices() As String = argPost.DeviceList.Split(",")
      Dim l_MsgID As String = argPost.MessageID
      Dim lPost As GoPostEntity = m_PubBlob.QueryGoPost(argPost.GoProjectID, l_MsgID)
      If lPost Is Nothing = True Then
        m_PubBlob.AddGoPost(argPost.GoProjectID, l_MsgID)
        lPost = m_PubBlob.QueryGoPost(argPost.GoProjectID, l_MsgID)
      End If
      With lPost
        .Latitude = argPost.Latitude
        .Longitude = argPost.Longitude
        .Message = argPost.Message
        .MsgType = argPost.MsgType
        .SenderID = argPost.SenderID
        .SenderName = argPost.SenderName
        .GoUID = argPost.GoUID
        .AddressSource = argPost.AddressSource
        .Address = argPost.Address
        .City = argPost.City
        .State = argPost.State
        .Subject = argPost.Subject
        .County = argPost.County
        .Country = argPost.Country
        .ZipCode = argPost.ZipCode
        .MessageDate = argPost.MessageDate

      End With
      m_PubBlob.UpdateGoPost(lPost)

    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Each *.snap.xml in the project's insp folder holds one row. A point snap becomes a post, and a
  ''' line snap upserts a line entity with its geometry. The file then moves to insp_sent, while
  ''' other snap types stay. The Try sits around the whole loop, so an exception on one file skips
  ''' the rest.
  ''' </summary>
  Private Sub SendUnsentSnaps()
    Try
      Dim l_ReadOnly As Boolean = False

      Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\") & TextBox1.Text & "\"
      ' The project comes from TextBox1 here, whereas SendUnsentReports takes it as an argument.
      CreateFolder(l_ProjectPath & "insp_sent")

      Dim allFiles() As String = System.IO.Directory.GetFiles(l_ProjectPath & "insp", "*.snap.xml")
      Dim oldFile As String
      Dim newfile As String
      Dim Filename As String
      Dim FilePath As String

      Dim l_Ds As DataSet

      Dim lRow As DataRow

      AddMsg("Sending Snaps...")
      For Each FileX As String In allFiles

        AddMsg("Snap: " & FileX)


        Call m_PubBlob.GetFileName(FileX, Filename, FilePath)
        newfile = l_ProjectPath & "insp_sent\" & Filename
        oldFile = FileX
        l_Ds = New DataSet
        l_Ds.ReadXml(FileX, XmlReadMode.ReadSchema)
        lRow = l_Ds.Tables(0).Rows(0)
        If lRow("snaptype") = "point" Then
          Dim lPost As New GoPostEntity
          With lPost
            .Address = lRow("address")
            .AddressSource = lRow("addresssource")
            .City = lRow("city")
            .County = lRow("county")
            .Country = lRow("country")
            .RowKey = lRow("muid_g")
            .PartitionKey = lRow("projectid")
            .Subject = lRow("subject")
            .SenderName = lRow("sendername")
            .SenderID = lRow("senderid")
            .Latitude = lRow("ylat")
            .Longitude = lRow("xlong")
            .MessageDate = lRow("messagedate")
            .MsgType = "geo"
            .Message = lRow("message")
          End With
          Me.PostMessage(lPost)
          ' Copy with overwrite and then delete, so an earlier file of the same name in insp_sent
          ' is replaced rather than blocking the move.
          File.Copy(oldFile, newfile, True)
          Try
            File.Delete(oldFile)
          Catch ex As Exception

          End Try

        ElseIf lRow("snaptype") = "line" Then
          ' Same upsert as PostMessage: query, add when missing, then query again to get the
          ' entity to fill.
          Dim lGoLine As GoLineEntity = m_PubBlob.QueryGoLine(TextBox1.Text, lRow("muid_g"))


          If lGoLine Is Nothing = True Then
            m_PubBlob.AddGoLine(TextBox1.Text, lRow("muid_g"))
            'get the line
            lGoLine = m_PubBlob.QueryGoLine(TextBox1.Text, lRow("muid_g"))
          End If
          'add the fields
          With lGoLine
            .Address = lRow("address")
            .AddressSource = lRow("addresssource")
            .City = lRow("city")
            .County = lRow("county")
            .Country = lRow("country")
            .RowKey = lRow("muid_g")
            .PartitionKey = lRow("projectid")
            .Subject = lRow("subject")
            .SenderName = lRow("sendername")
            .SenderID = lRow("senderid")
            .Latitude = lRow("ylat")
            .Longitude = lRow("xlong")
            .MessageDate = lRow("messagedate")
            .MsgType = "geo"
            .Message = lRow("message")
            .Geometry = lRow("geometry")
          End With
          m_PubBlob.UpdateGoLines(lGoLine)

          File.Copy(oldFile, newfile, True)
          Try
            File.Delete(oldFile)
          Catch ex As Exception

          End Try


        End If

      Next

    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Lists only .gse.xml blobs, with their last-modified UTC time, a type label and their length.
  ''' Every item starts unchecked, so the user opts in to each download.
  ''' </summary>
  Private Sub FillLSV(ByVal argProjectID As String, ByVal argLSV As ListView)
    argLSV.Items.Clear()

    Try
      Dim lItem As ListViewItem
      Dim l_ListofBlobs As List(Of clsPublicBlob.GoCloudBlob) = m_PubBlob.QueryBlobs(argProjectID)

      For Each lobj As clsPublicBlob.GoCloudBlob In l_ListofBlobs

        If lobj.Name.ToLower.EndsWith(".gse.xml") Then
          lItem = argLSV.Items.Add(lobj.Name)
          lItem.SubItems.Add(lobj.Blob.Properties.LastModifiedUtc.ToString)
          lItem.Checked = False
          lItem.SubItems.Add("gse.xml")
          lItem.SubItems.Add(lobj.Blob.Properties.Length)
          lItem.ImageIndex = 0
        End If

      Next
    Catch ex As Exception

    End Try

  End Sub
  ''' <summary>
  ''' Each *.goreport.xml is a two-column field/value table. The reportid, linkid and formid rows
  ''' are found by a case-insensitive match on the first column, and their "value" column is read. A
  ''' file moves to insp_sent only when UpdateGoReport returns True, so a failed file is retried at
  ''' the next sync.
  ''' </summary>
  Private Sub SendUnsentReports(ByVal argProjectID As String)
    Try

      Dim l_ReadOnly As Boolean = False

      Dim l_ProjectPath As String = IO.Path.GetFullPath("c:\_XGPersonalLayers\XGLayer\GsGo\") & argProjectID & "\"
      CreateFolder(l_ProjectPath & "insp_sent")

      Dim allFiles() As String = System.IO.Directory.GetFiles(l_ProjectPath & "insp", "*.goreport.xml")
      Dim oldFile As String
      Dim newfile As String
      Dim Filename As String
      Dim FilePath As String

      Dim l_Ds As DataSet
      Dim lGoReportEntity As GoReportEntity
      AddMsg("Sending Reports...")
      For Each FileX As String In allFiles

        AddMsg("Report: " & FileX)


        Call m_PubBlob.GetFileName(FileX, Filename, FilePath)
        l_Ds = New DataSet
        l_Ds.ReadXml(FileX, XmlReadMode.ReadSchema)
        'add the report
        oldFile = FileX
        newfile = l_ProjectPath & "insp_sent\" & Filename
        ' A file without a reportid row throws at l_Rows(0)(...). The Try is outside the loop, so
        ' that ends the loop for every remaining file.
        Dim l_Rows = From l_Row1 In l_Ds.Tables(0).Rows Where l_Row1(0).ToString.ToLower = "reportid"
        lGoReportEntity = m_PubBlob.QueryGoReport(argProjectID, l_Rows(0)("value").ToString)
        If lGoReportEntity Is Nothing = True Then
          If m_PubBlob.AddGoReport(argProjectID, l_Rows(0)("value").ToString) = True Then
            lGoReportEntity = m_PubBlob.QueryGoReport(argProjectID, l_Rows(0)("value").ToString)
            l_Rows = From l_Row1 In l_Ds.Tables(0).Rows Where l_Row1(0).ToString.ToLower = "linkid"
            lGoReportEntity.LinkID = l_Rows(0)("value")
            lGoReportEntity.DeviceID = "xg-" & My.Computer.Name.ToLower
            l_Rows = From l_Row1 In l_Ds.Tables(0).Rows Where l_Row1(0).ToString.ToLower = "formid"
            lGoReportEntity.FormID = l_Rows(0)("value").ToString
            Dim l_XML As String = l_Ds.GetXml
            ' All tabs and line breaks are stripped, including any inside values, so
            ' "<a>\r\n\t<b>" becomes "<a><b>".
            l_XML = l_XML.Replace(vbTab, "")
            l_XML = l_XML.Replace(vbLf, "")
            l_XML = l_XML.Replace(vbCr, "")
            lGoReportEntity.ReportXML = l_XML
            If m_PubBlob.UpdateGoReport(lGoReportEntity) = True Then
              Try
                File.Copy(oldFile, newfile, True)
                Try
                  File.Delete(oldFile)
                Catch ex As Exception

                End Try
              Catch ex As Exception

              End Try
            End If
          End If
        Else
          l_Rows = From l_Row1 In l_Ds.Tables(0).Rows Where l_Row1(0).ToString.ToLower = "linkid"
          lGoReportEntity.LinkID = l_Rows(0)("value")
          lGoReportEntity.DeviceID = "xg-" & My.Computer.Name.ToLower
          l_Rows = From l_Row1 In l_Ds.Tables(0).Rows Where l_Row1(0).ToString.ToLower = "formid"
          lGoReportEntity.FormID = l_Rows(0)("value").ToString
          Dim l_XML As String = l_Ds.GetXml
          l_XML = l_XML.Replace(vbTab, "")
          l_XML = l_XML.Replace(vbLf, "")
          l_XML = l_XML.Replace(vbCr, "")
          lGoReportEntity.ReportXML = l_XML
          If m_PubBlob.UpdateGoReport(lGoReportEntity) = True Then
            Try
              File.Copy(oldFile, newfile, True)
              Try
                File.Delete(oldFile)
              Catch ex As Exception

              End Try
            Catch ex As Exception

            End Try
          End If
        End If

      Next

    Catch ex As Exception
      System.Diagnostics.Debug.WriteLine(ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Runs on the UI thread however DoWork ended, including an early Exit Sub, so the form is always
  ''' re-enabled and the log shown.
  ''' </summary>
  Private Sub m_PubWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_PubWorker.RunWorkerCompleted
    ShowWorkingGo(False, "Syncing Project Info")
    Application.DoEvents()
    AddMsg("Sync Complete " & System.DateTime.Now.ToString)
    TextBox2.Text = m_Msg
    Cursor = Cursors.Default

  End Sub
  ''' <summary>
  ''' Opens a report with a fixed header: latitude 38, longitude -84 and link ID "99999". It uses a
  ''' local frmReport rather than m_Report, so m_Report_ReportSaved is not raised for reports saved
  ''' here.
  ''' </summary>
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    If m_PubBlob.ConnecttoAzure = True Then

      m_PubBlob.QueryGoUser(txtWebID.Text, txtGoUID.Text)
      If m_PubBlob.GoUser Is Nothing = False Then
        m_PubBlob.SetProjectID(TextBox1.Text)
        Dim l_Report As New frmReport
        l_Report.SetPublicBlob(m_PubBlob)
        l_Report.GetForms()
        Dim lreportheader As New GoReportHeaderEntity
        With lreportheader
          .Latitude = 38
          .Longitude = -84
          .LinkInfo = ""
          .LinkID = "99999"
          .GPSInfo = "NotConnected"
          Try
          Catch ex As Exception

          End Try
        End With

        l_Report.SetReportHeader(lreportheader)
        l_Report.ShowDialog()
        l_Report.Dispose()
        l_Report = Nothing
      End If
    End If
  End Sub
  ''' <summary>
  ''' Builds a Field/Value table from the lists and hands it to m_PubBlob as the link object before
  ''' the form loads its forms. The report is held in the WithEvents field m_Report, so its
  ''' ReportSaved event reaches this form. Any error is swallowed.
  ''' </summary>
  Friend Sub LaunchReportForm(ByVal argLat As String, ByVal argLong As String, ByVal argLinkID As String, ByVal argFlds As String, ByVal argVals As String, Optional ByVal argMsgFirst As Boolean = False)
    Try
      m_PubBlob.SetProjectID(TextBox1.Text)
      m_PubBlob.SetGoUID(txtGoUID.Text)
      Dim l_Ds As New DataSet
      Dim l_Row As DataRow
      l_Ds.Tables.Add("results")
      l_Ds.Tables(0).Columns.Add("Field", GetType(String))
      l_Ds.Tables(0).Columns.Add("Value", GetType(String))
      ' Fields and values are parallel comma lists. For a user point (argMsgFirst) surplus commas
      ' are kept in its message, the first value: message "a, b" with date d gives UserMsg "a, b"
      ' and PntDate d. Fewer values than fields throws, and the report form is not shown.
      Dim lFlds() As String = argFlds.Split(",")
      Dim lVals() As String = argVals.Split(",")
      If argMsgFirst AndAlso lVals.Length > lFlds.Length Then
        ' With 2 fields and 3 values, lExtra is 1, so values 0 and 1 are joined into slot 0 and
        ' value 2 is copied into slot 1.
        Dim lExtra As Integer = lVals.Length - lFlds.Length
        Dim lMerged(lFlds.Length - 1) As String
        lMerged(0) = String.Join(",", lVals, 0, lExtra + 1)
        Array.Copy(lVals, lExtra + 1, lMerged, 1, lFlds.Length - 1)
        lVals = lMerged
      End If
      Dim l_Fld As String
      For l As Integer = 0 To lFlds.Length - 1
        l_Fld = lFlds(l)
        l_Row = l_Ds.Tables("results").Rows.Add()
        l_Row(0) = l_Fld
        l_Row(1) = lVals(l)
      Next
      m_PubBlob.g_LinkObjet = New LinkObject
      m_PubBlob.g_LinkObjet.DS = l_Ds
      m_Report = New frmReport
      m_Report.SetPublicBlob(m_PubBlob)
      m_Report.GetForms()
      Dim lreportheader As New GoReportHeaderEntity
      With lreportheader
        .Latitude = argLat
        .Longitude = argLong
        .LinkInfo = "source=XG"
        .LinkID = argLinkID
        .GPSInfo = "NotConnected"
        ' With no link ID there is no feature to attach media to, so the feature media button is
        ' hidden.
        If .LinkID = "" Then
          m_Report.butFeatureMedia.Visible = False
        End If
        Try
        Catch ex As Exception

        End Try
      End With
      m_Report.SetReportHeader(lreportheader)
      ' Closes any working window and re-enables this form before the modal report opens.
      ShowWorkingGo(False, "")
      m_Report.ShowDialog()
      m_Report.Dispose()
      m_Report = Nothing

    Catch ex As Exception

    End Try
    ' Runs after the report form is disposed, even when building it failed.
    GC.Collect()
  End Sub
  ''' <summary>
  ''' Builds an empty layer schema. Each entry is "name^(type)": "(number)" gives Double, "(date)"
  ''' gives Date, and anything else gives String, compared in lowercase, so "Depth^(Number)" gives a
  ''' Double column. Entries without a caret become String columns under the whole text, and empty
  ''' entries are skipped. A name repeating another, or one of the fixed columns such as muid_g,
  ''' throws, and Nothing is returned.
  ''' </summary>
  Public Function BuildGseXMLDataset(ByVal flds() As String) As DataSet
    Try
      Dim ds As New DataSet
      'layer table
      Dim dt As DataTable = ds.Tables.Add("GsLayer")
      Dim fldx As String()
      Dim ftype As String
      For Each fld As String In flds
        If fld <> "" Then
          fldx = fld.Split("^")
          If fldx.Length > 1 Then
            ftype = fldx(1).ToLower
            If ftype = "(number)" Then
              dt.Columns.Add(fldx(0), GetType(Double))
            ElseIf ftype = "(date)" Then
              dt.Columns.Add(fldx(0), GetType(Date))
            Else
              dt.Columns.Add(fldx(0), GetType(String))
            End If
          Else
            dt.Columns.Add(fld, GetType(String))
          End If
        End If
      Next
      dt.Columns.Add("muid_g", GetType(String))
      dt.Columns.Add("x1", GetType(Double))
      dt.Columns.Add("y1", GetType(Double))
      dt.Columns.Add("minx", GetType(Double))
      dt.Columns.Add("miny", GetType(Double))
      dt.Columns.Add("maxx", GetType(Double))
      dt.Columns.Add("maxy", GetType(Double))
      dt.Columns.Add("m_arc", GetType(Object))
      dt.Columns.Add("m_arctype", GetType(String))
      dt.Columns.Add("geometry", GetType(String))
      dt.Columns.Add("geometrytype", GetType(String))
      dt.Columns.Add("gslength", GetType(Double))
      dt.Columns.Add("gsarea", GetType(Double))
      dt.Columns.Add("FlagReview", GetType(String))


      'settings table
      dt = ds.Tables.Add("Settings")
      dt.Columns.Add("SearchPrompt", GetType(String))
      dt.Columns.Add("Description", GetType(String))
      dt.Columns.Add("Projection", GetType(String))
      dt.Columns.Add("MinimumZoom", GetType(Integer))
      dt.Columns.Add("MaximumZoom", GetType(Integer))
      dt.Columns.Add("AllowClientExport", GetType(Integer))
      dt.Columns.Add("MaxDrawFeatures", GetType(Integer))
      dt.Columns.Add("sDate", GetType(Date))
      dt.Columns.Add("geometrytype", GetType(String))
      dt.Columns.Add("geometry", GetType(String))
      dt.Columns.Add("minx", GetType(Double))
      dt.Columns.Add("miny", GetType(Double))
      dt.Columns.Add("maxx", GetType(Double))
      dt.Columns.Add("maxy", GetType(Double))
      dt.Columns.Add("connectionstring", GetType(String))
      dt.Columns.Add("table", GetType(String))
      dt.Columns.Add("xsourcefield", GetType(String))
      dt.Columns.Add("ysourcefield", GetType(String))
      dt.Columns.Add("allowodbcedit", GetType(Integer))
      dt.Columns.Add("allowxmledit", GetType(Integer))
      dt.Columns.Add("relates", GetType(String))
      dt.Columns.Add("filter", GetType(String))
      dt.Columns.Add("group", GetType(String))
      dt.Columns.Add("workflowid", GetType(String))
      dt.Columns.Add("autopublish", GetType(Integer))

      Return ds
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    Dim l_map As frmGeoSnap
    Try

      l_map = New frmGeoSnap
      ' The web ID is saved to the registry before the map form opens.
      SaveSetting("GalveRioPublish", "Startup", "BeldaTiaUser", txtWebID.Text)
      l_map.ShowDialog()
      l_map.Dispose()
    Catch ex As Exception
      MsgBox("ErrorButton3:" & ex.Message)
    End Try
    l_map = Nothing
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    Dim l_frm As New frmCheckforUpdate
    l_frm.ShowDialog()
    ' The update form asks for this form to be closed through its m_Close flag.
    If l_frm.m_Close = True Then
      Me.Close()
    End If

    l_frm.Dispose()
    l_frm = Nothing
  End Sub

  Private Sub butRefreshUserPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshUserPoints.Click
    RefreshUserPoints()
  End Sub

  ''' <summary>
  ''' Only one item shows image 1 at a time. Tag remembers it so the previous one can be set back to
  ''' image 0.
  ''' </summary>
  Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    If Me.ListView1.SelectedItems.Count > 0 Then
      If Me.ListView1.Tag Is Nothing = False Then
        Dim l_Item As ListViewItem = CType(Me.ListView1.Tag, ListViewItem)
        l_Item.ImageIndex = 0

      End If
      Dim lItem As ListViewItem = Me.ListView1.SelectedItems(0)
      lItem.ImageIndex = 1
      Me.ListView1.Tag = lItem
    End If
  End Sub

  Private Sub butReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReports.Click
    If Me.ListView1.SelectedItems.Count > 0 Then
      m_UserItem = Me.ListView1.SelectedItems(0)
      Dim lLinkID As String = ""
      With m_UserItem

        ' Passes latitude, longitude and muid_g as the link ID, with the message and created date
        ' as UserMsg and PntDate. argMsgFirst is True so commas inside the message survive the
        ' split.
        LaunchReportForm(.SubItems(3).Text, .SubItems(4).Text, .SubItems(5).Text, "UserMsg,PntDate", .Text & "," & .SubItems(1).Text, True)
      End With

    End If

  End Sub

  ''' <summary>
  ''' Acts only when the saved report's linkid equals the selected point's muid_g. It then updates
  ''' both the list item and the database row to ReportSaved.
  ''' </summary>
  Private Sub m_Report_ReportSaved(ByVal argDS As System.Data.DataSet) Handles m_Report.ReportSaved
    If m_UserItem Is Nothing = False Then
      System.Diagnostics.Debug.WriteLine("saved")
      Dim l_MUIDG As String = m_UserItem.SubItems(5).Text
      If m_PubBlob.GetXMLValue2(argDS.Tables(0), "linkid") = l_MUIDG Then
        System.Diagnostics.Debug.WriteLine("saved")
        m_UserItem.SubItems(2).Text = "ReportSaved"
        UpdateUserPntsSaved(l_MUIDG)
      End If


    End If
  End Sub

  End Class
