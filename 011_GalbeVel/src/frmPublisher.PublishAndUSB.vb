' Handles the publisher form's import-publish, USB-export and measurement-file actions. The
' import-publish button either publishes one file or, when the name box's Tag is "multi", splits
' the comma-separated names and publishes each in turn, rewriting the folder and name boxes before
' every pass. Each pass runs the create handler and then, if the file named in the create button's
' Tag exists under the project's 3dviewer folder, selects it and runs the get-features handler.
' The USB and measurement handlers build their paths from the shared m_XML and m_Folder fields.
Partial Public Class frmPublisher
    Inherits System.Windows.Forms.Form

    Private Sub ImportPublishSingle()
        butImportPublish.Enabled = False
        Dim iCount As Integer
        iCount = cboInFile.Items.Count

        ' The create handler is expected to leave the produced file name in butImportCreate.Tag,
        ' and the path below is built from it.
        Call butImportCreate_Click(butImportCreate, New System.EventArgs)
        Dim sValue As String = g_rootProjects + "\" + g_Project + "\3dviewer\"
        ' If appending the Tag fails, sValue remains the folder path, File.Exists returns False
        ' for a directory, and the pass ends without adding anything.
        Try
            sValue = sValue & butImportCreate.Tag
        Catch ex As Exception

        End Try

        If System.IO.File.Exists(sValue) Then
            cboInFile.Items.Add(butImportCreate.Tag)
            g_Form.Cursor = Cursors.WaitCursor
            cboInFile.Text = butImportCreate.Tag
            Dim sw As New Stopwatch()
            sw.Start()
            ' Spins for one second on the UI thread, with the wait cursor showing, before the
            ' features are read.
            While sw.ElapsedMilliseconds < 1000

            End While
            sw.Stop()
            sw = Nothing
            Call butGetFeatures_Click(butGetFeatures, New System.EventArgs)
            g_Form.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub butImportPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportPublish.Click
        If txtBoxName.Tag IsNot Nothing Then
            ' In multi mode the name box holds several comma-separated file names that share the
            ' folder in txtFileFolder.
            If txtBoxName.Tag = "multi" Then
                Dim sProps() As String = txtBoxName.Text.Split(","c)
                ' The original folder is kept so each name is joined to it rather than to the
                ' previous pass's path.
                Dim s_Folder As String = txtFileFolder.Text
                ' The Tag stays "file" after the loop, so a second click publishes only the last
                ' name.
                txtBoxName.Tag = "file"
                For Each sLine As String In sProps
                    g_Form.Cursor = Cursors.WaitCursor
                    txtFileFolder.Text = s_Folder + "\" + sLine
                    ' For example, "Scan.LAS" becomes the box name "scan_las".
                    txtBoxName.Text = sLine.ToLower.Replace(".", "_")
                    ImportPublishSingle()
                Next
            Else
                ImportPublishSingle()
            End If
        End If
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub butUSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUSB.Click
        Dim rootFolder As String = ""
        Dim AppPath As String = ""
        GetFileName(g_rootProjects, rootFolder, AppPath)
        ' The server folder is the folder part that GetFileName returns for g_rootProjects, plus
        ' "server".
        Dim sServer As String = AppPath & "server"
        Dim meta_ds As DataSet = New DataSet
        ' With no metadata file, the dialog opens without metadata and without checking that the
        ' local HTML exists.
        If m_XML = "" Then
            Dim newForm As New frmUSB
            newForm.Server = sServer
            newForm.HTML = m_Folder + "-local.html"
            newForm.Folder = m_Folder
            newForm.Addpointclouds = txtPointCloudList.Text
            newForm.meta_ds = Nothing
            newForm.labTotalPoints.Text = "Total Points: " & txtPoints.Text & " million"
            newForm.ShowDialog()
            newForm.Dispose()
            newForm = Nothing
        Else
            meta_ds.ReadXml(m_XML, System.Data.XmlReadMode.ReadSchema)
            Dim oTable As DataTable = meta_ds.Tables.Item("metadata")
            Dim merged_ds As DataSet = New DataSet
            ' The table is copied because a DataTable already owned by one DataSet cannot be added
            ' to another.
            merged_ds.Tables.Add(oTable.Copy)

            If IO.File.Exists(sServer + "\" + m_Folder + "-local.html") Then
                Dim newForm As New frmUSB
                newForm.Server = sServer
                newForm.HTML = m_Folder + "-local.html"
                newForm.Folder = m_Folder
                newForm.Addpointclouds = txtPointCloudList.Text
                newForm.meta_ds = merged_ds
                newForm.labTotalPoints.Text = "Total Points: " & txtPoints.Text & " million"
                newForm.ShowDialog()
                newForm.Dispose()
                newForm = Nothing
            End If
        End If
    End Sub

    Private Sub butClearMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClearMeasure.Click
        Dim appPath As String = ""
        Dim xmlName As String = ""
        GetFileName(m_XML, xmlName, appPath)
        appPath = appPath + m_Folder
        ' For example, with m_Folder "site1" the file is site1\site1-local.json beside the
        ' metadata file.
        Dim sMeasureFile As String = appPath + "\" + m_Folder + "-local.json"
        If IO.File.Exists(sMeasureFile) = True Then
            DeleteFile2(sMeasureFile)
        End If
        ' The checkbox reflects whether the file still exists, so it stays checked if the delete
        ' failed.
        chkMeasureFound.Checked = IO.File.Exists(sMeasureFile)
    End Sub

    Private Sub Panel13_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim MyFiles() As String
            Dim sFolder1 As String = Nothing
            Dim AppPath As String = Nothing
            ' Assign the files to an array.
            MyFiles = e.Data.GetData(DataFormats.FileDrop)
            ' Loop through the array and add the files to the list.
            For Each sFile As String In MyFiles
                GetFileName(sFile, sFolder1, AppPath)

                ' Only dropped files whose folder part contains m_Folder are copied; each one
                ' overwrites the standard measurement file, and copy errors are ignored.
                If sFolder1.Contains(m_Folder) Then
                    GetFileName(m_XML, sFolder1, AppPath)
                    Dim appPath1 As String = AppPath + m_Folder
                    Try
                        System.IO.File.Copy(sFile, AppPath + m_Folder + "\" + m_Folder + "-local.json", True)
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' Uses AppPath taken from the metadata file path.
            GetFileName(m_XML, sFolder1, AppPath)
            ' The checkbox shows whether a measurement file exists after the drop, including one
            ' that was there beforehand.
            chkMeasureFound.Checked = IO.File.Exists(AppPath + m_Folder + "\" + m_Folder + "-local.json")
        End If
    End Sub

    Private Sub Panel13_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only file drops get the Copy effect; any other data leaves the effect at None, so no
            ' drop follows.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Panel13_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel13.Paint

    End Sub
End Class
