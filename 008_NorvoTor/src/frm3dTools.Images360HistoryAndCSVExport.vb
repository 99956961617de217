' Handles the 360-image tab of the form, along with a map export, a history list and a background
' package installer. A refresh scans the chosen image folder. It lists each readable JPG with a
' flag for a roughly 2:1 panorama shape and a 360-or-JPG type, and rewrites images.csv in that
' folder. The rename button depends on those list items, whose Name holds the full path and whose
' first sub-item holds the shape flag, and it refreshes again when done. The map export filters a
' copy of m_Data by folders picked in a dialog, writes valreren_db.csv through ExportCSV and then
' converts it, and also writes plus_scenes.csv; staged packages are moved into the program folder
' on a background worker before updates are checked.
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Data.SqlClient


Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the image list from the folder in txt360ImagePath and overwrites images.csv there
    ''' with one row per listed image. Files that fail to load as images are skipped without a
    ''' message.
    ''' </summary>
    Private Sub butLSVJpgRefresh_Click(sender As Object, e As EventArgs) Handles butLSVJpgRefresh.Click

        Dim strGroup As String
        Dim strRoom As String
        ' Header of images.csv; each image row fills only the first field and leaves cdpid, room
        ' and desc empty.
        Dim strCSV As String = "image,cdpid,room,desc" & vbNewLine

        ' The list is cleared even when the folder is missing, so a bad path leaves an empty list
        ' and no CSV is written.
        lsvJPGImages.Items.Clear()
        If System.IO.Directory.Exists(txt360ImagePath.Text) = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim sFiles() As String = System.IO.Directory.GetFiles(txt360ImagePath.Text)
        For Each sFile As String In sFiles

            ' GetFileName receives the full path; its first output is what gets tested for the
            ' extension, shown as item text and written to the CSV.
            Call GetFileName(sFile, strGroup, strRoom)

            ' The test ignores case, and ".360.jpg" files end in ".jpg", so they pass here as
            ' well.
            If strGroup.ToLower.EndsWith(".jpg") Then

                Try

                    Dim img As Image = Image.FromFile(sFile)
                    ' Item text is the bare file name, while Name keeps the full path that the
                    ' rename, double-click and viewer code read back.
                    Dim lSubItem As ListViewItem = lsvJPGImages.Items.Add(strGroup)
                    lSubItem.Name = sFile
                    ' Both sizes are Integer, but "/" yields a Double, so a 4000x2000 image gives
                    ' 2.0 and is flagged True, while 3000x2000 gives 1.5 and is flagged False. The
                    ' bounds are exclusive.
                    Dim fWidthHeight As Double = img.Width / img.Height

                    If fWidthHeight > 1.9 And fWidthHeight < 2.5 Then
                        lSubItem.SubItems.Add("True")
                    Else

                        lSubItem.SubItems.Add("False")

                    End If
                    ' The type column comes from the file name alone, not from the image content.
                    If sFile.ToLower.EndsWith(".360.jpg") Then
                        lSubItem.SubItems.Add("360")
                    Else
                        lSubItem.SubItems.Add("JPG")
                    End If
                    ' Image.FromFile keeps the file locked until the image is disposed, and the
                    ' rename button later copies and deletes these same files.
                    img.Dispose()
                    img = Nothing
                    System.GC.Collect()

                    strCSV &= strGroup & ",,," & vbNewLine

                Catch ex1 As Exception

                End Try

            End If

        Next

        ' Written after the loop, so the CSV lists exactly the files that loaded. images.csv
        ' itself is not a JPG and is never listed.
        IO.File.WriteAllText(txt360ImagePath.Text & "\images.csv", strCSV)

        Me.Cursor = Cursors.Default

    End Sub



    ''' <summary>
    ''' Starts gshandler.exe from the local web path. The argument is wrapped in quotes so a path
    ''' containing spaces reaches the program as one argument.
    ''' </summary>
    Private Sub OpenGSHandler(ByVal argS As String)

        Dim startInfoP As New ProcessStartInfo()
        Dim Proc5 As Process

        startInfoP.FileName = txtLocalWebPath.Text & "\gshandler.exe"
        startInfoP.Arguments = """" & argS & """"
        Proc5 = Process.Start(startInfoP)
        startInfoP = Nothing

    End Sub

    ''' <summary>
    ''' Open dropped file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Panel14_DragDrop(sender As Object, e As DragEventArgs) Handles Panel14.DragDrop
        ' Only the first dropped file is handled, because the loop ends after one pass.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim strArray() As String = e.Data.GetData(DataFormats.FileDrop)

            For Each strFile As String In strArray

                ' A file already named ".360.jpg" goes straight to the viewer.
                If strFile.ToLower.EndsWith(".360.jpg") Then

                    OpenGSViewer(strFile)

                ElseIf strFile.ToLower.EndsWith(".jpg") Then

                    'open GSViewer does not support JPG yet
                    Dim strPath As String
                    Dim strFilename As String

                    Call GetFileName(strFile, strFilename, strPath)

                    ' A plain JPG is opened in the viewer only if its shape falls in the same 1.9
                    ' to 2.5 width/height range used by the refresh; other JPGs are ignored.
                    Dim img As Image = Image.FromFile(strFile)
                    Dim fWidthHeight As Double = img.Width / img.Height

                    If fWidthHeight > 1.9 And fWidthHeight < 2.5 Then

                        ' The GUID gives each copy a unique name, and the ".360.jpg" suffix marks
                        ' it the way the viewer expects, while the original file stays untouched.
                        Dim strTemp As String = g_RootData & "\_temp\" & System.Guid.NewGuid.ToString & ".360.jpg"
                        IO.File.Copy(strFile, strTemp, True)

                        OpenGSViewer(strTemp)

                    End If

                End If

                Exit For

            Next

        End If
    End Sub

    Private Sub Panel14_DragEnter(sender As Object, e As DragEventArgs) Handles Panel14.DragEnter

        ' Only file drops get the Copy effect; any other data keeps the default None effect, so no
        ' drop is raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy

    End Sub

    Private Sub Panel14_Paint(sender As Object, e As PaintEventArgs) Handles Panel14.Paint

    End Sub

    Private Sub linkOpen360Folder_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkOpen360Folder.LinkClicked

        Dim startInfoP As New ProcessStartInfo

        ' With shell execution, a folder path opens in the system file browser. Nothing starts
        ' when the folder is missing.
        startInfoP.UseShellExecute = True
        startInfoP.FileName = txt360ImagePath.Text

        If System.IO.Directory.Exists(txt360ImagePath.Text) Then
            Process.Start(startInfoP)
        End If

    End Sub

    ''' <summary>
    ''' Adds ".360" to the names of listed images that have the panorama shape but lack the suffix,
    ''' then rebuilds the list.
    ''' </summary>
    Private Sub butRename360Images_Click(sender As Object, e As EventArgs) Handles butRename360Images.Click

        Me.Cursor = Cursors.WaitCursor

        For Each lst As ListViewItem In lsvJPGImages.Items
            Dim sFile As String = lst.Name

            If lst.SubItems(1).Text.ToLower = "true" Then
                'aspect ration correct
                If lst.Text.ToLower.EndsWith(".360.jpg") Then
                Else
                    ' A single fixed temp name is reused, so it is deleted first; File.Copy with
                    ' overwrite False would otherwise fail on a leftover file.
                    Dim strTemp As String = g_RootData & "\_temp\tmp999.360.jpg"
                    Call DeleteFile2(strTemp)

                    Try

                        ' The file is copied to the temp file, the original is deleted, and the
                        ' temp file is copied back under the new name. A failure at any step is
                        ' swallowed, and the loop moves on to the next item.
                        IO.File.Copy(sFile, strTemp, False)
                        Call DeleteFile2(sFile)
                        ' Replacing every ".jpg", in any case, maps "C:\Pics\A.JPG" to "C:\Pics\A.360.jpg".
                        Dim sFileNew As String = Replace(sFile, ".jpg", ".360.jpg", Compare:=CompareMethod.Text)
                        IO.File.Copy(strTemp, sFileNew, True)

                    Catch ex As Exception

                    End Try

                End If

            End If

        Next

        ' The refresh is needed because item Names still hold the old paths after renaming.
        Call butLSVJpgRefresh_Click(butLSVJpgRefresh, New EventArgs)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butOpenGSViewer_Click(sender As Object, e As EventArgs) Handles butOpenGSViewer.Click

        Call OpenGSViewer("")

    End Sub

    Private Sub lsvJPGImages_DoubleClick(sender As Object, e As EventArgs) Handles lsvJPGImages.DoubleClick

        If lsvJPGImages.SelectedItems.Count = 0 Then Exit Sub
        Dim lst As ListViewItem = lsvJPGImages.SelectedItems(0)
        ' The selected item's Name holds the full path set by the refresh.
        OpenGSViewer(lst.Name)

    End Sub

    Private Sub lsvJPGImages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvJPGImages.SelectedIndexChanged


    End Sub

    Private Sub cboCloudLocalServer_Click(sender As Object, e As EventArgs) Handles cboCloudLocalServer.Click

    End Sub

    Private Sub chkUseLocalWebServer_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseLocalWebServer.CheckedChanged

    End Sub

    ''' <summary>
    ''' Exports the folders the user selects as valreren_db CSV, GeoJSON and shapefile, plus a
    ''' plus_scenes CSV and GeoJSON, then opens the export folder.
    ''' </summary>
    Private Sub linkSaveCSV_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkSaveCSV.LinkClicked

        If m_FolderName = "" Then Exit Sub

        Dim strHead As String = "name,link_url,mapurl,description,location,source,scenedate,symbol,wkt"
        Dim strSrc As New List(Of String)
        strSrc.Add(strHead)
        ' The dialog's grid works on a copy, so changes made there do not reach m_Data; only the
        ' folder values of the selected rows are read back.
        Dim nData As DataSet = m_Data.Copy

        Dim frmExport As New frmExportDatabase
        frmExport.DataGridView1.DataSource = nData.Tables(0)
        frmExport.ShowDialog()

        If frmExport.Cancel = False Then
            Me.Cursor = Cursors.WaitCursor

            Dim cFolder As New List(Of String)
            For Each rowS As DataGridViewRow In frmExport.DataGridView1.SelectedRows
                cFolder.Add(rowS.Cells("folder").Value.ToString)
            Next

            ' The two CreateFolder calls create the parent and then the custom subfolder, in that
            ' order.
            Dim strPathExport As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\valreren3d\mapexport"
            CreateFolder(strPathExport)
            strPathExport &= "\custom"
            CreateFolder(strPathExport)

            ' Clone copies the columns but no rows; the three added columns carry the links and
            ' geometry.
            Dim nTable As DataTable = m_Data.Tables(0).Clone
            nTable.Columns.Add("3DURL", GetType(String))
            nTable.Columns.Add("MAPURL", GetType(String))

            nTable.Columns.Add("wkt", GetType(String))

            For Each ds In m_Data.Tables(0).Rows

                If cFolder.IndexOf(ds("folder").ToString) >= 0 Then
                    Dim dr As DataRow = nTable.Rows.Add

                    For Each dc As DataColumn In nTable.Columns

                        Try
                            ' Columns missing from the source row, such as the three added ones,
                            ' throw here and are skipped, so they stay empty until set below.
                            dr(dc.Caption) = ds(dc.Caption).ToString
                        Catch ex As Exception

                        End Try

                    Next

                    ' WKT puts x before y, so longitude 10.5 and latitude 59.9 become "point (10.5
                    ' 59.9)".
                    dr("wkt") = "point (" & ds("longitude").ToString & " " & ds("latitude") & ")"

                    Dim strURL As String = "https://media.example/go?/media?p=3d&s=<folder>&n=3DViewer&c=<gouid>"
                    ' Both placeholders are replaced in each template; the folder is lower-cased
                    ' and GoUID is read from g_Blob.
                    strURL = strURL.Replace("<folder>", ds("folder").ToLower)
                    strURL = strURL.Replace("<gouid>", g_Blob.GoUID)

                    Dim strMapURL As String = "https://maps.example/maps/<gouid>-3d?id=<folder>"
                    strMapURL = strMapURL.Replace("<folder>", ds("folder").tolower)
                    strMapURL = strMapURL.Replace("<gouid>", g_Blob.GoUID)

                    ' DataRow lookup by column name ignores case, so "mapurl" and "3durl" address
                    ' the MAPURL and 3DURL columns added above.
                    dr("mapurl") = ""
                    Try
                        ' Only rows flagged hasmap get a map link. Otherwise strMapURL is cleared,
                        ' so the plus_scenes row gets an empty mapurl too.
                        If ds("hasmap") = True Then
                            dr("mapurl") = strMapURL
                        Else
                            strMapURL = ""
                        End If
                    Catch e12 As Exception

                    End Try

                    dr("3durl") = strURL

                    ' The field order must match the header built above. The name, description,
                    ' source and the two URLs are quoted (a quote in them doubled), location is
                    ' left empty and symbol is always Black_Pushpin.
                    strHead = """" & ds("name").ToString.Replace("""", """""") & """,""" & strURL & """,""" & strMapURL & """,""" & (ds("group").ToString & "-" & ds("reference").ToString & "-" & ds("description").ToString).Replace("""", """""") & """,,""" & ds("source").ToString.Replace("""", """""") & """," & ds("created").ToString & ",Black_Pushpin," & dr("wkt").ToString
                    strSrc.Add(strHead)

                End If
            Next
            ' AcceptChanges marks the added rows as Unchanged; ExportCSV reads every row
            ' regardless of its state.
            nTable.AcceptChanges()

            ' valreren_db.csv must be written before the two conversions below, which read it.
            ExportCSV(strPathExport, "valreren_db", nTable)

            ' The -select option passed to each conversion limits the output to the listed
            ' columns.
            ProcessCSVtoGeoJSON(strPathExport & "\valreren_db.csv", strPathExport & "\valreren_db.geojson", "-select folder,group,reference,name,projection,3durl,mapurl")
            ProcessCSVtoSHP(strPathExport & "\valreren_db.csv", strPathExport, "-select folder,group,reference,name,projection,3durl,mapurl")
            Dim strcsv As String() = strSrc.ToArray
            System.IO.File.WriteAllLines(strPathExport & "\plus_scenes.csv", strcsv)
            ProcessCSVtoGeoJSON(strPathExport & "\plus_scenes.csv", strPathExport & "\plus_scenes.geojson", "-select name,link_url,description,location,source,scenedate,symbol")

            Try

                Dim startInfoP As New ProcessStartInfo()
                startInfoP.UseShellExecute = True
                startInfoP.FileName = strPathExport

                Process.Start(startInfoP)
            Catch ex As Exception

            End Try

        End If

        ' Reached on both cancel and export. A form shown with ShowDialog is not disposed when it
        ' closes, so it is disposed here.
        frmExport.Dispose()
        frmExport = Nothing

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Replaces argPath\argNm.csv with every column of argDT except those whose caption starts with
    ''' m_arc or geometry. Each value is quoted, and DBNull values or Object-typed columns become
    ''' "". Any error is swallowed and leaves no file.
    ''' </summary>
    Private Sub ExportCSV(ByVal argPath As String, ByVal argNm As String, ByVal argDT As DataTable, Optional ShowMsg As Boolean = True)

        Try

            Dim blnExist As Boolean = False
            Dim strLine As String = ""

            blnExist = IO.File.Exists(argPath & "\" & argNm & ".csv")
            ' The file is deleted and checked again; if it still exists, nothing is written.
            If blnExist Then Call DeleteFile2(argPath & "\" & argNm & ".csv")
            blnExist = IO.File.Exists(argPath & "\" & argNm & ".csv")

            If Not blnExist Then

                Dim sb As New StringBuilder
                Dim dt As DataTable = argDT

                'field name
                For Each dc As DataColumn In dt.Columns
                    If Not dc.Caption.ToLower.StartsWith("m_arc") Then
                        If Not dc.Caption.ToLower.StartsWith("geometry") Then
                            strLine = dc.Caption & ","
                            sb = sb.Append(strLine)
                        End If
                    End If
                Next
                ' Each caption is followed by a comma, and the last comma becomes the line break.
                ' With columns name, folder and geometry, the header is "name,folder". If no
                ' column survives, the buffer is empty, this call throws, and the outer Catch ends
                ' the export.
                sb.Replace(",", vbNewLine, sb.Length - 1, 1)
                Dim Rec As Integer = 0
                'fields
                For Each dr As DataRow In dt.Rows
                    Rec += 1

                    For ii As Integer = 0 To dt.Columns.Count - 1

                        strLine = ""
                        If Not dt.Columns(ii).Caption.ToLower.StartsWith("m_arc") Then
                            If Not dt.Columns(ii).Caption.ToLower.StartsWith("geometry") Then
                                If Not dt.Columns(ii).DataType Is GetType(Object) Then
                                    If Not IsDBNull(dr(ii)) Then
                                        strLine = Chr(34) & dr(ii).ToString & Chr(34) & ","
                                        sb = sb.Append(strLine)
                                    Else
                                        strLine = Chr(34) & Chr(34) & ","
                                        sb = sb.Append(strLine)
                                    End If

                                Else
                                    strLine = Chr(34) & Chr(34) & ","
                                    sb = sb.Append(strLine)
                                End If
                            End If
                        End If
                    Next
                    ' Same trailing-comma swap per row, so a row becomes "A","f1" followed by a
                    ' line break.
                    sb.Replace(",", vbNewLine, sb.Length - 1, 1)


                Next
                If Not blnExist Then
                    ' UTF-8, as ogr2ogr reads it when the file is turned into GeoJSON and a shapefile.
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm.Replace("\", "_") & ".csv", sb.ToString, False, System.Text.Encoding.UTF8)

                    If ShowMsg Then

                    End If

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub radViewer15_CheckedChanged(sender As Object, e As EventArgs) Handles radViewer15.CheckedChanged
        ' Runs on both check and uncheck, so g_PotreeVersion always follows the state of
        ' radViewer15.
        If radViewer15.Checked Then
            g_PotreeVersion = "1.5"
        Else
            g_PotreeVersion = "1.6"
        End If
    End Sub

    Private Sub lsvHistory_DoubleClick(sender As Object, e As EventArgs) Handles lsvHistory.DoubleClick

        If lsvHistory.SelectedItems.Count = 0 Then
        Else
            Dim lsv As ListViewItem = Me.lsvHistory.SelectedItems(0)
            Try
                ' Any error from starting the handler is swallowed.
                Call OpenGSHandler(lsv.Name)
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub lsvHistory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvHistory.SelectedIndexChanged

    End Sub

    Private Sub butRefreshHistory_Click(sender As Object, e As EventArgs) Handles butRefreshHistory.Click
        Call FillLSVHistory()

    End Sub

    Private Sub linkOpenRecentlyPub_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkOpenRecentlyPub.LinkClicked

        Dim strPathExport As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoSync GO\gsgo3d\mapexport\scenes"

        Dim startInfoP As New ProcessStartInfo()
        startInfoP.UseShellExecute = True
        startInfoP.FileName = strPathExport
        Try
            Process.Start(startInfoP)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on a background thread. It installs packages staged under the temp packages folder,
    ''' then checks each package for updates.
    ''' </summary>
    Private Sub m_workerPackageUpdates_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerPackageUpdates.DoWork


        Dim strName As String
        Dim strFolder As String

        ' Only the folder output is used; the program folders are built by appending directly to
        ' it.
        Call GetFileName(g_OSGEOPath, strName, strFolder)

        ' strFolder is joined directly with "programs", so it serves as a path prefix.
        Dim strPath As String = strFolder & "programs"

        Call CreateFolder(strFolder)

        Dim srchDir As New clsSearchDirs

        Dim strPathData As String = g_RootData & "\_temp"
        If System.IO.Directory.Exists(strPathData & "\packages\gsviewer") Then
            Try
                ' The old install is removed before copying, so files from a previous version
                ' cannot remain. The staging folder is deleted afterwards, so the same package is
                ' not installed again on a later run.
                If System.IO.Directory.Exists(strFolder & "programs\gsviewer") Then My.Computer.FileSystem.DeleteDirectory(strFolder & "programs\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)

                My.Computer.FileSystem.CopyDirectory(strPathData & "\packages\gsviewer", strFolder & "programs\gsviewer", True)
                My.Computer.FileSystem.DeleteDirectory(strPathData & "\packages\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try

        End If

        ' The server package is merged into g_LocalWebPath with overwrite rather than replacing
        ' that folder.
        If System.IO.Directory.Exists(strPathData & "\packages\server") Then
            ' Each package has its own Try, so one failed move does not stop the others.
            Try
                My.Computer.FileSystem.CopyDirectory(strPathData & "\packages\server", g_LocalWebPath, True)
                My.Computer.FileSystem.DeleteDirectory(strPathData & "\packages\server", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try

        End If

        If System.IO.Directory.Exists(strPathData & "\packages\gscli") Then
            Try
                If System.IO.Directory.Exists(strFolder & "programs\gscli") Then My.Computer.FileSystem.DeleteDirectory(strFolder & "programs\gscli", FileIO.DeleteDirectoryOption.DeleteAllContents)

                My.Computer.FileSystem.CopyDirectory(strPathData & "\packages\gscli", strFolder & "programs\gscli", True)
                My.Computer.FileSystem.DeleteDirectory(strPathData & "\packages\gscli", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try

        End If

        If System.IO.Directory.Exists(strPathData & "\packages\cloudcompare") Then
            Try
                If System.IO.Directory.Exists(strFolder & "programs\cloudcompare") Then My.Computer.FileSystem.DeleteDirectory(strFolder & "programs\cloudcompare", FileIO.DeleteDirectoryOption.DeleteAllContents)

                My.Computer.FileSystem.CopyDirectory(strPathData & "\packages\cloudcompare", strFolder & "programs\cloudcompare", True)
                My.Computer.FileSystem.DeleteDirectory(strPathData & "\packages\cloudcompare", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try

        End If

        ' Update checks run only after the staged packages have been moved.
        Call CheckonPackageUpdates("CloudCompare")
        Call CheckonPackageUpdates("gsviewer")
        Call CheckonPackageUpdates("gscli")
        Call CheckonPackageUpdates("server")


    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes; the worker is disposed and the field cleared, so this instance
    ''' is not used again.
    ''' </summary>
    Private Sub m_workerPackageUpdates_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerPackageUpdates.RunWorkerCompleted

        m_workerPackageUpdates.Dispose()
        m_workerPackageUpdates = Nothing

    End Sub

End Class
