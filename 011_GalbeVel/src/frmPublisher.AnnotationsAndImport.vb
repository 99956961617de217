' Handlers for one publisher form that remove a published point-cloud project, keep an annotation
' table, and import LAS, LAZ or PTS data dropped onto the form. A drop on Label3 fills
' txtFileFolder and txtBoxName, marks txtBoxName.Tag as "file" or "folder" and enables the import
' buttons. butImportCreate_Click reads that state, copies the data into a new output folder,
' writes a publish XML and then clears the inputs, so each import needs a fresh drop. Annotations
' are rows of the DataTable bound to DataGridView1, and CreateAnnotation turns one annotation into
' a Potree addAnnotation script line. The form-level fields m_XML and m_Folder are shared by the
' delete and save handlers.
Imports System.IO

Partial Public Class frmPublisher
    Inherits System.Windows.Forms.Form

#Region " Remove Files "
    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click

        ' The wait cursor and red label are shown first, and DoEvents lets them repaint before the
        ' deletions block the UI thread.
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        Dim m_FileName As String
        Dim m_Path As String
        ' Only the path part is used here: the server folder is formed by appending "server"
        ' directly to it, so m_Path is expected to end with a separator.
        Call GetFileName(g_rootProjects, m_FileName, m_Path)

        Dim m_Server As String = m_Path & "server"

        ' The steps run in order inside one Try, so the first failure skips every later deletion
        ' and is ignored silently.
        Try
            Call DeleteFile2(m_XML)

            My.Computer.FileSystem.DeleteDirectory(txtFolder.Text + "\" + m_Folder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Call DeleteFile2(m_Server + "\" + m_Folder + "-local.html")
            My.Computer.FileSystem.DeleteDirectory(m_Server + "\pointclouds\" + m_Folder, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception

        End Try

        ' The project's buttons are disabled afterwards whether or not every deletion succeeded.
        butPreview.Enabled = False
        butSave.Enabled = False
        butGetFeatures.Enabled = False
        butDelete.Enabled = False

        labRunning.ForeColor = Color.Black
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."

    End Sub
#End Region
#Region "Create Annotations - html "

    ''' <summary>
    ''' Builds one JavaScript statement for a Potree viewer. For example, xyz "1,2,3", title "A",
    ''' description "B" and no position or link give viewer.scene.addAnnotation([1,2,3], {"title":
    ''' "A", "description": "B"});. The values are inserted as they stand, so quotes inside the
    ''' title or description end up in the script unchanged.
    ''' </summary>
    Private Function CreateAnnotation(ByVal argXYZ As String, ByVal argTitle As String, ByVal argDesc As String, _
                                      ByVal argPosition As String, ByVal argTarget As String, Optional argLink As String = "") As String
        Dim m_Line As String = "viewer.scene.addAnnotation([" & argXYZ & "], {"
        ' The camera target is written only when a camera position is given; a target without a
        ' position is dropped.
        If argPosition <> "" Then
            m_Line &= """cameraPosition"": [" & argPosition & "], "
            m_Line &= """cameraTarget"": [" & argTarget & "], "
        End If

        ' Line breaks are removed from the description so the finished statement stays on a single
        ' line.
        argDesc = argDesc.Replace(vbCrLf, "")
        ' With a link, the annotation gets a single action whose icon comes from
        ' Potree.resourcePath and whose click opens the link in a new browser tab.
        If argLink <> "" Then
            m_Line &= """title"": """ & argTitle & """, "
            m_Line &= """description"": """ & argDesc & """, "
            m_Line &= "actions: [{ "
            m_Line &= """icon"": Potree.resourcePath + ""/icons/goto.svg"", "
            m_Line &= """onclick"": function(){ "
            m_Line &= "window.open(""" & argLink & """, ""_blank"")}}]"
            m_Line &= "});"
            m_Line = m_Line.Replace(vbCrLf, "")
        Else
            m_Line &= """title"": """ & argTitle & """, "
            m_Line &= """description"": """ & argDesc & """});"
        End If
        Return m_Line
    End Function
    Private Sub Create3d_Anno_XML()

        ' Builds a one-table DataSet with the seven annotation column names, the same names the
        ' grid handlers below read and write, and then disposes of it without using it further.
        Dim ds As New DataSet
        ds.Tables.Add()
        With ds.Tables(0)
            .Columns.Add("Name")
            .Columns.Add("xyz")
            .Columns.Add("title")
            .Columns.Add("description")
            .Columns.Add("cameraposition")
            .Columns.Add("cameratarget")
            .Columns.Add("hyperlink")
        End With
        ds.Dispose()
        ds = Nothing

    End Sub
    Private Sub butAddAnno_Click(sender As System.Object, e As System.EventArgs) Handles butAddAnno.Click

        ' Nothing happens until annotations are loaded into the grid, because new rows are added
        ' to its bound DataTable.
        If DataGridView1.DataSource Is Nothing Then Return

        Dim frm As New frmAddAnno
        With frm
            .txtTitle.Text = "New Anno"
            .txtXYZ.Text = "0,0,0"
        End With

        frm.ShowDialog()
        ' Only a dialog that was not cancelled adds a row; a cancelled dialog leaves the table
        ' unchanged.
        If frm.Cancel = False Then
            Dim dt As DataTable = DataGridView1.DataSource
            Dim newRow As DataRow = dt.Rows.Add()

            newRow("title") = frm.txtTitle.Text
            newRow("xyz") = frm.txtXYZ.Text

            'wrap the description in a paragraph
            Dim m_desc As String = "<p>" & frm.txtDesc.Text & "</p>"
            If frm.txtDesc.Text = "" Then m_desc = ""

            If frm.txtImg.Text <> "" Then
                'insert the image into the description.
                m_desc = m_desc & "<img src='" & frm.txtImg.Text & "' alt='image' height='100%' width='" & frm.txtImgWidth.Text & "'>"
            End If

            newRow("description") = m_desc
            newRow("cameratarget") = frm.txtCameraTarget.Text
            newRow("cameraposition") = frm.txtCameraPosition.Text
            newRow("hyperlink") = frm.txtHyperLink.Text
        End If

        frm.Dispose()
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Opens the first selected row in the annotation dialog, splits its stored HTML description
    ''' back into text, image and width fields, and writes the edited values to the matching
    ''' DataTable row when the dialog is confirmed.
    ''' </summary>
    Private Sub butEditAnno_Click(sender As System.Object, e As System.EventArgs) Handles butEditAnno.Click
        If DataGridView1.DataSource Is Nothing Then Return

        If DataGridView1.SelectedRows.Count < 1 Then Return

        Dim gRow As DataGridViewRow = DataGridView1.SelectedRows(0)

        'grab the data from the form.
        Dim frm As New frmAddAnno

        With frm
            .txtTitle.Text = gRow.Cells("title").Value.ToString
            .txtXYZ.Text = gRow.Cells("xyz").Value.ToString

            .txtCameraPosition.Text = gRow.Cells("cameraposition").Value.ToString
            .txtCameraTarget.Text = gRow.Cells("cameratarget").Value.ToString
            .txtHyperLink.Text = gRow.Cells("hyperlink").Value.ToString

            'desc = <p>This is a test</p>'<img src='jgo.jpg' alt='image' height='100%' width='100%'>"
            Dim m_desc As String = gRow.Cells("description").Value.ToString
            Dim m_text As String = ""
            Dim m_img, m_width As String
            m_img = "" : m_width = "" : m_text = ""

            If m_desc <> "" Then
                Dim n As Integer = 0
                ' The paragraph text starts after the three characters of "<p>". For "<p>Hi</p>",
                ' IndexOf returns 5 and Substring(3, 2) gives "Hi".
                n = m_desc.IndexOf("</p>")
                If n > 0 Then
                    .txtDesc.Text = m_desc.Substring(3, n - 3)
                End If

                n = m_desc.IndexOf("<img")
                If n >= 0 Then
                    ' Adding 10 skips the characters "<img src='", so the following split on
                    ' single quotes leaves the image path as its first piece.
                    n = n + 10
                    Dim m_Line As String = m_desc.Substring(n)
                    Dim m_Array() As String = m_Line.Split("'")
                    .txtImg.Text = m_Array(0)

                    ' The width is the last attribute in the stored tag, so the text after the
                    ' last "=" is "'50%'>". Trimming ">" and then the quotes on both ends leaves
                    ' "50%".
                    m_Array = m_desc.Split("=")
                    m_Line = m_Array(m_Array.Length - 1)
                    m_Line = m_Line.TrimEnd(">")
                    m_Line = m_Line.TrimEnd("'")
                    m_Line = m_Line.TrimStart("'")
                    .txtImgWidth.Text = m_Line
                End If
            End If


        End With
        frm.ShowDialog()
        If frm.Cancel = False Then
            'if user hits ok button, then reassign values
            Dim dt As DataTable = DataGridView1.DataSource
            Dim gDataRow As DataRow = Nothing
            ' The search runs before any new values are assigned, so it compares against the title
            ' and xyz that the grid row showed when editing began.
            For Each dRow As DataRow In dt.Rows
                ' The grid row is matched back to the table by title and xyz together. With
                ' duplicates, the first matching row is used; deleted rows are passed over.
                If dRow.RowState <> DataRowState.Deleted AndAlso (dRow("title") = gRow.Cells("title").Value And dRow("xyz") = gRow.Cells("xyz").Value) Then
                    gDataRow = dRow
                    Exit For
                End If
            Next

            ' If no live row matches, the dialog's values are discarded.
            If gDataRow IsNot Nothing Then
                gDataRow("title") = frm.txtTitle.Text
                gDataRow("xyz") = frm.txtXYZ.Text

                'wrap the description in a paragraph
                Dim m_desc As String = "<p>" & frm.txtDesc.Text & "</p>"
                If frm.txtDesc.Text = "" Then m_desc = ""

                If frm.txtImg.Text <> "" Then
                    'insert the image into the description.
                    m_desc = m_desc & "<img src='" & frm.txtImg.Text & "' alt='image' height='100%' width='" & frm.txtImgWidth.Text & "'>"
                End If

                gDataRow("description") = m_desc
                gDataRow("cameratarget") = frm.txtCameraTarget.Text
                gDataRow("cameraposition") = frm.txtCameraPosition.Text
                gDataRow("hyperlink") = frm.txtHyperLink.Text
            End If
        End If


        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' The grid row is matched to the DataTable in the same way as in butEditAnno_Click.
    ''' DataRow.Delete removes a row that was added and never accepted, and marks any other row as
    ''' Deleted, which is why both loops skip rows in the Deleted state.
    ''' </summary>
    Private Sub butDeleteAnno_Click(sender As System.Object, e As System.EventArgs) Handles butDeleteAnno.Click

        If DataGridView1.DataSource Is Nothing Then Return
        If DataGridView1.SelectedRows.Count < 1 Then Return
        Dim gRow As DataGridViewRow = DataGridView1.SelectedRows(0)

        Dim dt As DataTable = DataGridView1.DataSource
        Dim gDataRow As DataRow = Nothing
        For Each dRow As DataRow In dt.Rows
            If dRow.RowState <> DataRowState.Deleted AndAlso (dRow("title") = gRow.Cells("title").Value And dRow("xyz") = gRow.Cells("xyz").Value) Then
                gDataRow = dRow
                Exit For
            End If
        Next

        If gDataRow IsNot Nothing Then
            gDataRow.Delete()
        End If

    End Sub



#End Region
#Region "Import Create"
    Private Sub butSaveAnnotations_Click(sender As System.Object, e As System.EventArgs) Handles butSaveAnnotations.Click
        ' Saves the current annotations using the form's m_XML path.
        Call SaveHTMLSettings(m_XML)
    End Sub
    Private Sub butImportCreate_Click(sender As System.Object, e As System.EventArgs) Handles butImportCreate.Click
        g_Form.Cursor = Cursors.WaitCursor

        Dim m_src As String
        Dim m_FolderPotree As String
        ' The output folder name is the box name, a hyphen, the current second and the result of
        ' GenerateRandomNumber, with spaces turned into underscores. For example, "site a" at
        ' second 7 with 123 gives the folder "site_a-7123" and the settings file
        ' "site_a-7123.publish.xml".
        m_FolderPotree = txtBoxName.Text & "-" & DateTime.Now.Second.ToString & GenerateRandomNumber()
        m_FolderPotree = m_FolderPotree.Replace(" ", "_")
        m_src = m_FolderPotree.Replace(" ", "_")
        m_FolderPotree &= ".publish.xml"
        ' The settings file name is kept in the button's Tag so that other code on the form can
        ' find the file that was just created.
        butImportCreate.Tag = m_FolderPotree

        If txtBoxName.Tag = "file" Then
            Dim m_Array() As String

            Dim m_Lines As String = ReadLASHeader(txtFileFolder.Text, False)
            Dim m_Header = m_Lines
            Dim m_Version As String = ""
            Dim m_Points As String = ""
            Dim m_min As String = ""
            Dim m_max As String = ""

            m_Lines = m_Lines.Replace(vbLf, "")
            ' Line feeds are removed and the text is split on carriage returns, so a CRLF header
            ' turns into one entry per line.
            m_Array = m_Lines.Split(vbCr)


            For Each m_Line As String In m_Array
                Dim m_Line2 As String = m_Line.ToLower.Trim
                Dim m_Array2() As String = m_Line2.Split(":")
                ' Each lowercased line is split at ":" and the key before it is compared. If the
                ' extended point count comes after the legacy count, its value is the one kept.
                Select Case m_Array2(0)
                    Case "version major.minor"
                        m_Version = m_Array2(1).Trim
                    Case "number of point records"
                        m_Points = m_Array2(1).Trim
                    Case "extended number of point records"
                        m_Points = m_Array2(1).Trim
                    Case "min x y z"
                        m_min = m_Array2(1).Trim
                    Case "max x y z"
                        m_max = m_Array2(1).Trim
                End Select
            Next

            ' The min and max values are "x y z" separated by spaces, so index 2 is Z. For
            ' example, "1.0 2.0 3.0" splits into three parts and gives "3.0".
            Dim m_MinArray() As String = m_min.Split(" ")
            Dim m_MaxArray() As String = m_max.Split(" ")

            Try
                txtHtMax.Text = m_MaxArray(2).Trim
                txtHtMin.Text = m_MinArray(2).Trim
            Catch ex As Exception

            End Try

            ' The minimum and maximum Z values are passed to Create3dXML as strings, with the box
            ' name as the title.
            Call Create3dXML(m_src, txtFolder.Text & "\" & m_FolderPotree, m_MinArray(2).Trim, m_MaxArray(2).Trim, txtBoxName.Text)

            ' The output folder is created and then emptied, so the copy below, which does not
            ' overwrite, starts in an empty folder.
            Call CreateFolder(txtFolder.Text & "\" & m_src)
            Call ClearFolder(txtFolder.Text & "\" & m_src)
            'copy the las file to the folder...
            Try
                Dim m_fileName As String
                Dim m_path As String
                Call GetFileName(txtFileFolder.Text, m_fileName, m_path)
                File.Copy(txtFileFolder.Text, txtFolder.Text & "\" & m_src & "\" & m_fileName)
            Catch ex As Exception

            End Try

        ElseIf txtBoxName.Tag = "folder" Then
            If Directory.Exists(txtFileFolder.Text) = True Then
                ' The Z range comes only from LAS and LAZ headers, but PTS files are still copied
                ' into the output folder.
                Dim m_MinMax = ReadLASMinMax(txtFileFolder.Text)
                Dim m_Files() As String = Directory.GetFiles(txtFileFolder.Text)
                Call CreateFolder(txtFolder.Text & "\" & m_src)
                Call ClearFolder(txtFolder.Text & "\" & m_src)
                For Each m_FileName As String In m_Files
                    Dim m_FI As New FileInfo(m_FileName)
                    Dim m_ext As String = m_FI.Extension.ToLower
                    If m_ext = ".las" Or m_ext = ".laz" Or m_ext = ".pts" Then
                        Try
                            ' Files that are already there are overwritten, and a file that fails
                            ' to copy is skipped without stopping the others.
                            File.Copy(m_FileName, txtFolder.Text & "\" & m_src & "\" & m_FI.Name, True)
                        Catch ex As Exception

                        End Try
                    End If
                Next

                ' ReadLASMinMax puts the minimum Z in X and the maximum Z in Y, and the title is
                ' always "Point Cloud".
                Call Create3dXML(m_src, txtFolder.Text & "\" & m_FolderPotree, m_MinMax.X.ToString, m_MinMax.Y.ToString, "Point Cloud")

            End If
        End If


        ' The inputs are cleared and both import buttons are disabled, so another import needs a
        ' new drop onto Label3.
        txtBoxName.Text = ""
        txtFileFolder.Text = ""
        labPoints.Text = "File: 0 Points: 0"
        butImportCreate.Enabled = False
        butImportPublish.Enabled = False

        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Finds the first comma-separated piece of the file that contains "points" and reads the
    ''' number after its colon, returned in millions. For example, "points": 2500000 gives 2.5. If
    ''' the text has no such piece, the result is 0. If reading fails, the Catch falls through and
    ''' the function returns the Double default, which is also 0.
    ''' </summary>
    Private Function ReadCloudJSPoints(ByVal argCloudJS As String) As Double
        Try
            Dim m_Text = File.ReadAllText(argCloudJS)
            Dim m_Array() As String = m_Text.Split(",")
            Dim m_pts As Long
            For Each m_line As String In m_Array
                If m_line.Contains("points") = True Then
                    Dim m_array2() As String = m_line.Split(":")
                    ' Val reads the leading number and ignores leading spaces and any characters
                    ' that follow it, such as a closing brace.
                    m_pts = CLng(Val(m_array2(1)))
                    Return m_pts / 1000000.0
                End If
            Next
            Return 0.0
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the lowest minimum Z in X and the highest maximum Z in Y across every LAS and LAZ
    ''' header in the folder. For example, files spanning 10–50 and 5–40 give (5, 50).
    ''' </summary>
    Private Function ReadLASMinMax(ByVal argFolder As String) As Drawing.PointF
        Dim m_minZ As Double
        Dim m_maxZ As Double
        Dim m_ptList As List(Of PointF) = New List(Of PointF)

        For Each m_File As String In Directory.GetFiles(argFolder)
            Dim fi As New IO.FileInfo(m_File)
            Dim m_ext As String = fi.Extension.ToLower
            If m_ext = ".las" Or m_ext = ".laz" Then
                Dim m_Lines As String = ReadLASHeader(m_File, False)

                Dim m_Array() As String
                Dim m_Header = m_Lines
                Dim m_Version As String = ""
                Dim m_Points As String = ""
                Dim m_min As String = ""
                Dim m_max As String = ""

                m_Lines = m_Lines.Replace(vbLf, "")
                m_Array = m_Lines.Split(vbCr)


                For Each m_Line As String In m_Array
                    Dim m_Line2 As String = m_Line.ToLower.Trim
                    Dim m_Array2() As String = m_Line2.Split(":")
                    Select Case m_Array2(0)
                        Case "version major.minor"
                            m_Version = m_Array2(1).Trim
                        Case "number of point records"
                            m_Points = m_Array2(1).Trim
                        Case "extended number of point records"
                            m_Points = m_Array2(1).Trim
                        Case "min x y z"
                            m_min = m_Array2(1).Trim
                        Case "max x y z"
                            m_max = m_Array2(1).Trim
                    End Select
                Next

                Dim m_MinArray() As String = m_min.Split(" ")
                Dim m_MaxArray() As String = m_max.Split(" ")

                Dim pt_MinMax As PointF = New PointF

                ' If a header's Z values cannot be parsed, the point keeps its default (0, 0) and
                ' is still added, which pulls the overall range toward zero.
                Try
                    pt_MinMax.Y = CSng(m_MaxArray(2).Trim)
                    pt_MinMax.X = CSng(m_MinArray(2).Trim)
                Catch ex As Exception

                End Try

                m_ptList.Add(pt_MinMax)
            End If
            fi = Nothing
        Next

        ' The loops start from large sentinel values. A folder with no LAS or LAZ files returns
        ' them unchanged, as (99999999, -999999999).
        m_minZ = 99999999
        For Each pt As PointF In m_ptList
            If pt.X < m_minZ Then m_minZ = pt.X
        Next

        m_maxZ = -999999999
        For Each pt As PointF In m_ptList
            If pt.Y > m_maxZ Then m_maxZ = pt.Y
        Next

        Return New PointF(m_minZ, m_maxZ)
    End Function
#End Region

    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Label3_Click(sender As System.Object, e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Only file drops get the Copy effect. Any other drag keeps the default effect of None, so
    ''' Label3 refuses it.
    ''' </summary>
    Private Sub Label3_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Label3.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Label3_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Label3.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then 'if a file is dropped
            ' The previous selection is reset before the drop is checked, so dropping more than
            ' one item leaves the import buttons disabled.
            labPoints.Text = "Files: 0 Points: 0"
            txtBoxName.Text = ""
            txtBoxName.Enabled = True
            txtFileFolder.Text = ""
            butImportCreate.Enabled = False
            butImportPublish.Enabled = False

            Dim files() As String = e.Data.GetData(DataFormats.FileDrop) 'add it to the filelist
            If files.Length > 1 Then
                Exit Sub
            End If


            For Each m_FileName As String In files
                ' A single LAS, LAZ or PTS file gets the tag "file". Dots in its name become
                ' underscores to form the box name, and its point count is shown in millions, so
                ' 1234567 points show as "1.23 M".
                If m_FileName.ToLower.EndsWith(".las") = True Or m_FileName.ToLower.EndsWith(".laz") = True Or m_FileName.ToLower.EndsWith(".pts") = True Then
                    Dim m_Name As String
                    Dim m_Path As String
                    Dim m_Output As String
                    Call GetFileName(m_FileName, m_Name, m_Path)
                    m_Output = txtFolder.Text & "\" & m_Name
                    txtFileFolder.Text = m_FileName
                    butImportCreate.Enabled = True
                    butImportPublish.Enabled = True
                    m_Name = m_Name.Replace(".", "_")
                    txtBoxName.Text = m_Name
                    txtBoxName.Tag = "file"
                    labPoints.Text = "File: 0 Points: 0"

                    Dim m_pt As Double = CountLASPoints(txtFileFolder.Text)
                    Dim m_str As String = Format(m_pt / 1000000.0, "0.00 M")
                    labPoints.Text = "Files: 1 Points: " & m_str

                ElseIf Directory.Exists(m_FileName) = True Then
                    Dim m_Files() As String = Directory.GetFiles(m_FileName.Trim)
                    Dim m_Count As Integer = 0
                    Dim m_TotalPts As Double = 0.0
                    For Each m_CheckFile As String In m_Files
                        Dim m_FI As New FileInfo(m_CheckFile)
                        Dim m_ext As String = m_FI.Extension.ToLower
                        If m_ext = ".las" Or m_ext = ".laz" Or m_ext = ".pts" Then
                            m_Count += 1
                            Try
                                m_TotalPts = CountLASPoints(m_CheckFile) + m_TotalPts
                            Catch ex As Exception

                            End Try
                        End If
                    Next

                    Dim m_Name As String
                    Dim m_Path As String
                    Call GetFileName(m_FileName, m_Name, m_Path)

                    'only let one folder item be loaded at a time...
                    txtFileFolder.Text = m_FileName
                    butImportCreate.Enabled = True
                    butImportPublish.Enabled = True
                    m_Name = m_Name.Replace(".", "_")
                    txtBoxName.Text = m_Name
                    txtBoxName.Tag = "folder"
                    labPoints.Text = "File: 0 Points: 0"

                    Dim m_str As String = Format(m_TotalPts / 1000000.0, "0.00 M")
                    labPoints.Text = "Files: " & m_Count.ToString & " Points: " & m_str

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The list is rebuilt each time it drops down, so edits to the defaults file appear without
    ''' reopening the form. The first item is always the placeholder text, followed by each
    ''' non-blank line of the file.
    ''' </summary>
    Private Sub txtProjection_DropDown(sender As Object, e As System.EventArgs) Handles txtProjection.DropDown
        Dim m_Filename As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        txtProjection.Items.Clear()
        txtProjection.Items.Add("Set projection only if needed... does not reproject")
        If File.Exists(m_Filename) = True Then
            Dim m_allItems() As String = File.ReadAllLines(m_Filename)
            For Each m_item As String In m_allItems
                If m_item.Trim <> "" Then txtProjection.Items.Add(m_item)
            Next
        End If
    End Sub

    Private Sub txtProjection_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles txtProjection.SelectedIndexChanged

    End Sub
    Private Sub linkPastePosition_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkPastePosition.LinkClicked
        ' The clipboard text is pasted as it stands, and butUpdateParametersLink_Click removes its
        ' spaces later.
        txtCamPosition.Text = Clipboard.GetText
    End Sub

    Private Sub linkPasteTarget_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkPasteTarget.LinkClicked

        txtCamTarget.Text = Clipboard.GetText
    End Sub

    Private Sub butUpdateParametersLink_Click(sender As System.Object, e As System.EventArgs) Handles butUpdateParametersLink.Click
        Dim m_txt = ""
        ' Builds the URL parameters for a camera position and target. For example, position "1, 2,
        ' 3" and target "4, 5, 6" become "&o=1,2,3&t=4,5,6" once the spaces are removed.
        m_txt &= "&o=" & txtCamPosition.Text & "&t=" & txtCamTarget.Text
        m_txt = m_txt.Replace(" ", "")
        txtURLParameters.Text = m_txt
    End Sub

    Private Sub LinkCopy2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkCopy2.LinkClicked
        Try
            ' SetText throws on an empty string and can fail when the clipboard is busy; both
            ' cases are ignored.
            Clipboard.SetText(txtURLParameters.Text)
        Catch ex As Exception

        End Try
    End Sub

End Class
