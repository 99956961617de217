' Builds a storage report that compares published items, local source folders and cloud archive
' folders, and shows it in a grid. The Run button resets the running totals and creates an
' eleven-column table. A BackgroundWorker then fills the table in three passes: published rows
' first, then local folders and cloud folders whose names are not among the published folders. The
' passes share that table and three byte or point totals, which the completion handler binds and
' formats once the worker is done. A second button makes the selected folder active and then tries
' to select its tree node.
Imports System.ComponentModel

Public Class frmStorageReport
    ''' <summary>
    ''' Runs the three search passes off the UI thread. The IsBusy check in butRun_Click keeps a
    ''' second click from resetting the shared table and totals during a run.
    ''' </summary>
    Private WithEvents m_Worker As New BackgroundWorker
    Private m_SData As DataSet = Nothing
    ''' <summary>
    ''' Published records, one row each, with folder, name, count, created and group columns.
    ''' butRun_Click reloads this from g_frmPub before each run.
    ''' </summary>
    Private m_Data As DataSet = Nothing
    Private m_src As String = GetLocalSourcPath()
    ''' <summary>
    ''' Running totals filled by the worker. Points are summed from each published count, and both
    ''' size totals are in raw bytes until the completion handler scales them.
    ''' </summary>
    Private m_TotPnts As Double
    Private m_SrcTotal As Double
    Private m_BacTotal As Double

    Friend Sub SetData(ByVal argData As DataSet)
        m_Data = argData
    End Sub
    ''' <summary>
    ''' Resets the state the worker accumulates into and builds a fresh result table before starting
    ''' the worker.
    ''' </summary>
    Private Sub butRun_Click(sender As System.Object, e As System.EventArgs) Handles butRun.Click
        If m_Worker.IsBusy Then Exit Sub
        statusRunning.Text = "Running..."
        statusRunning.ForeColor = System.Drawing.Color.Red
        m_SData = Nothing
        m_TotPnts = 0
        m_SrcTotal = 0
        m_BacTotal = 0
        ' Unbinding and clearing leaves the grid empty until RunWorkerCompleted binds the new
        ' table.
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()

        m_Data = g_frmPub.GetMData()
        'active | 	group | 	fname | 	pubdate | 	ppoints 	| files 	| size | 	cloud | 	count | 	csize 
        m_SData = New DataSet
        ' These column names must match those written by the three search passes. The "folder"
        ' column is also read back by butMakeActive_Click.
        Dim mTable = m_SData.Tables.Add
        mTable.Columns.Add("active", GetType(String))
        mTable.Columns.Add("group", GetType(String))
        mTable.Columns.Add("fname", GetType(String))
        mTable.Columns.Add("pubdate", GetType(Date))
        mTable.Columns.Add("ppoints", GetType(Double))
        mTable.Columns.Add("files", GetType(Integer))
        mTable.Columns.Add("size", GetType(Double))
        mTable.Columns.Add("cloud", GetType(String))
        mTable.Columns.Add("count", GetType(Integer))
        mTable.Columns.Add("csize", GetType(Double))
        mTable.Columns.Add("folder", GetType(String))

        m_Worker.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Lists the blobs under archive/&lt;folder&gt;/source and adds up their lengths. rCnt is set
    ''' before the loop, so a blob whose attributes fail to load still counts but adds no bytes,
    ''' e.g. three blobs with one failure report a count of 3.
    ''' </summary>
    Private Function SumCloudFolder(ByVal argFolder As String, ByRef rCnt As Integer) As Double
        Dim qPath As String = "3dviewer/archive/" & argFolder & "/source"
        Dim mSize As Double
        rCnt = 0

        Dim blobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d(qPath)
        rCnt = blobs.Count
        mSize = 0
        For Each cBlob As GoCloudBlob In blobs
            Try
                cBlob.Blob.FetchAttributes()
                mSize += cBlob.Blob.Attributes.Properties.Length
            Catch ex As Exception

            End Try
        Next
        Return mSize
    End Function
    ''' <summary>
    ''' Counts and sizes the files at the top of the folder plus those in its "points" subfolder,
    ''' and nothing deeper. For example, 4 files plus 10 in points gives rCnt 14. A missing folder
    ''' returns 0 with a count of 0.
    ''' </summary>
    Private Function SumSrcFolder(ByVal argFolderPth As String, ByRef rCnt As Integer) As Double
        rCnt = 0
        Dim mSize As Double = 0
        If System.IO.Directory.Exists(argFolderPth) Then
            Dim files() As String = System.IO.Directory.GetFiles(argFolderPth)
            rCnt += files.Length
            For Each cFile As String In files
                Dim fInfo As IO.FileInfo = New IO.FileInfo(cFile)
                mSize += fInfo.Length
            Next

            If System.IO.Directory.Exists(argFolderPth & "\points") Then
                files = System.IO.Directory.GetFiles(argFolderPth & "\points")
                rCnt += files.Length
                For Each cFile As String In files
                    Dim fInfo As IO.FileInfo = New IO.FileInfo(cFile)
                    mSize += fInfo.Length
                Next

            End If
        Else
            rCnt = 0
            Return 0
        End If
        Return mSize
    End Function
    Private Sub SearchPublished()
        If m_Data Is Nothing Then Exit Sub

        ' Every published record becomes one row marked active.
        For Each sRow As DataRow In m_Data.Tables(0).Rows
            Dim nRow = m_SData.Tables(0).Rows.Add
            Dim cFolder As String = sRow("folder")
            Dim fName As String = sRow("name")
            nRow("active") = "YES"
            nRow("fname") = fName
            nRow("folder") = cFolder
            ' Val gives 0 for non-numeric count text, so such a row adds nothing to the point
            ' total.
            nRow("ppoints") = Val(sRow("count"))
            nRow("pubdate") = sRow("created")
            nRow("group") = sRow("group")
            m_TotPnts += Val(sRow("count"))

            ' fill size for each published folder
            Dim cPath As String = m_src & "\" & cFolder
            Dim cDoNot As String = ""
            Dim rCnt As Integer
            If System.IO.Directory.Exists(cPath) Then
                Try
                    ' A missing or unreadable marker file leaves cDoNot empty, so the published
                    ' date is kept.
                    cDoNot = IO.File.ReadAllText(cPath & "\do_not_delete.gsgo")
                Catch ex As Exception

                End Try
                ' Only the second "|" field is used here. It replaces pubdate only when IsDate
                ' accepts it.
                Dim dArray() As String = cDoNot.Split("|")
                If dArray.Length > 1 Then
                    If IsDate(dArray(1)) Then nRow("pubdate") = dArray(1)
                End If

                Dim rSize As Double = SumSrcFolder(m_src & "\" & cFolder, rCnt)
                nRow("files") = rCnt
                ' Local size is in decimal megabytes and left unrounded, e.g. 2,500,000 bytes
                ' becomes 2.5.
                nRow("size") = rSize / 1000000
                m_SrcTotal += rSize
            Else
                nRow("files") = 0
                nRow("size") = 0
            End If

            ' fill cloud size
            Dim cloudSize As Double = 0
            rCnt = 0
            ' The cloud is queried for every published folder, whether or not local source exists.
            cloudSize = SumCloudFolder(cFolder, rCnt)
            If rCnt > 0 Then
                nRow("cloud") = "YES"
            Else
                nRow("cloud") = "NO"
            End If
            ' Rounding to two decimals, for example 1,234,567 bytes
            ' becomes 1.23.
            nRow("csize") = Math.Round(cloudSize / 1000000, 2, MidpointRounding.AwayFromZero)
            nRow("count") = rCnt
            m_BacTotal += cloudSize

        Next
    End Sub
    Private Sub SearchCloudFolders()
        If m_Data Is Nothing Then Exit Sub
        Dim mTable As DataTable = m_Data.Tables(0)

        Dim fldrs As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer/archive")
        For Each fldr As String In fldrs
            ' Apostrophes are doubled so the name stays a valid quoted literal in the filter
            ' expression, e.g. O'Neil becomes 'O''Neil'.
            Dim qResults() As DataRow = mTable.Select("folder = '" & Replace(fldr, "'", "''") & "'")
            If qResults.Count = 0 Then
                Dim nRow = m_SData.Tables(0).Rows.Add
                Dim cFolder As String = fldr
                Dim fName As String = ""
                ' This default pubdate stays when no marker blob exists or its second field fails
                ' to convert.
                Dim [cDate] As Date = "1/1/2000"
                nRow("active") = "NO"

                Dim cDoNot As String = ""
                Dim doNOtOpen As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/archive/" & fldr & "/source")
                For Each dnoBlob As GoCloudBlob In doNOtOpen
                    ' Only the first blob with this name is read, compared without regard to case.
                    ' Split always yields at least one element, so fArray(0) is safe to read.
                    If dnoBlob.Name.ToLower = "do_not_open.gsgo" Then
                        cDoNot = dnoBlob.Blob.DownloadText()
                        Dim fArray() As String = cDoNot.Split("|")
                        fName = fArray(0)
                        If fArray.Length > 1 Then
                            Try
                                ' Converting the string to Date throws on text it cannot parse.
                                ' The catch then leaves the default date in place.
                                [cDate] = fArray(1)
                            Catch ex As Exception

                            End Try
                        End If
                        Exit For
                    End If
                Next
                nRow("fname") = fName
                nRow("folder") = cFolder
                nRow("ppoints") = 0
                nRow("pubdate") = [cDate]
                ' Cloud-only rows fill just the cloud columns, so files and size stay null.
                nRow("group") = "<CLOUD FOLDER>"

                ' fill cloud size
                Dim cloudSize As Double = 0
                Dim rCnt As Integer = 0
                cloudSize = SumCloudFolder(cFolder, rCnt)
                If rCnt > 0 Then
                    nRow("cloud") = "YES"
                Else
                    nRow("cloud") = "NO"
                End If
                nRow("csize") = Math.Round(cloudSize / 1000000, 2, MidpointRounding.AwayFromZero)
                nRow("count") = rCnt
                m_BacTotal += cloudSize
            End If
        Next

    End Sub
    Private Sub SearchSourceFolders()
        ' A missing source root (no source kept yet) has no local folders to list.
        If m_Data Is Nothing OrElse Not IO.Directory.Exists(m_src) Then Exit Sub

        ' Only the immediate subfolders of the source root are examined. Each is matched by the
        ' name GetFileName returns in fldrName.
        Dim tFolders() As String = IO.Directory.GetDirectories(m_src)
        Dim mTable As DataTable = m_Data.Tables(0)
        For Each fldr As String In tFolders
            Dim fldrName As String
            Dim fldrPath As String
            GetFileName(fldr, fldrName, fldrPath)
            Dim qResults() As DataRow = mTable.Select("folder = '" & Replace(fldrName, "'", "''") & "'")
            If qResults.Count = 0 Then
                Dim nRow = m_SData.Tables(0).Rows.Add
                Dim cFolder As String = fldrName
                Dim fName As String = ""
                Dim [cDate] As Date = "1/1/2000"
                nRow("active") = "NO"

                Dim cDoNot As String = ""
                ' The name and date come from this marker file, split on "|" the same way as in
                ' the cloud pass.
                If IO.File.Exists(fldr & "\do_not_open.gsgo") Then
                    cDoNot = IO.File.ReadAllText(fldr & "\do_not_open.gsgo")
                    Dim fArray() As String = cDoNot.Split("|")
                    fName = fArray(0)
                    If fArray.Length > 1 Then
                        Try
                            [cDate] = fArray(1)
                        Catch ex As Exception

                        End Try
                    End If
                End If

                nRow("fname") = fName
                nRow("folder") = cFolder
                nRow("ppoints") = 0
                nRow("pubdate") = [cDate]
                ' Local-only rows leave the cloud columns null.
                nRow("group") = "<LOCAL FOLDER>"

                ' fill source size
                If IO.Directory.Exists(fldr) Then
                    Dim mCnt As Integer
                    Dim rSize As Double = SumSrcFolder(m_src & "\" & cFolder, mCnt)
                    nRow("files") = mCnt
                    nRow("size") = rSize / 1000000
                    m_SrcTotal += rSize
                Else
                    nRow("files") = 0
                    nRow("size") = 0
                End If
            End If
        Next

    End Sub

    Private Sub m_Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_Worker.DoWork
        ' The order matters: the local and cloud passes compare against m_Data, not against rows
        ' already added. An unpublished folder that exists both locally and in the cloud therefore
        ' appears twice, once in each group.
        SearchPublished()
        SearchSourceFolders()
        SearchCloudFolders()

    End Sub

    Private Sub m_Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_Worker.RunWorkerCompleted
        ' On failure the status is reset and the message shown. The grid stays unbound and the
        ' totals stay hidden.
        If e.Error IsNot Nothing Then
            statusRunning.Text = "Waiting..."
            statusRunning.ForeColor = System.Drawing.Color.Black
            MessageBox.Show(e.Error.Message)
            Exit Sub
        End If
        DataGridView1.DataSource = m_SData.Tables(0)
        ' Byte totals are shown in decimal gigabytes with two decimals, e.g. 1,234,567,890 bytes
        ' becomes "1.23".
        statusBackupMB.Text = Format(m_BacTotal / 1000000000, "0.00")
        statusSrcMB.Text = Format(m_SrcTotal / 1000000000, "0.00")
        statusPoints.Text = m_TotPnts.ToString
        statusRunning.Text = "Waiting..."
        statusRunning.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub butMakeActive_Click(sender As System.Object, e As System.EventArgs) Handles butMakeActive.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim cRow As DataGridViewRow = DataGridView1.SelectedRows.Item(0)
            ' Only the first selected row is used, identified by its folder value.
            g_frmPub.MakeActive(cRow.Cells("folder").Value.ToString)

            ' now try to selected the proper node
            Try
                ' Searches every level of the tree for a node whose key equals the folder name and
                ' selects the first match. Errors here are ignored, so a failed selection does not
                ' undo MakeActive.
                Dim npth() As TreeNode = g_Map.treeGroup.Nodes.Find(cRow.Cells("folder").Value.ToString, True)
                If npth.Length > 0 Then
                    g_Map.treeGroup.SelectedNode = npth(0)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub frmStorageReport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
