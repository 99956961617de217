' Event handlers for the 3D tools form. They import rows from an annotation XML file into the
' grid's table, paste camera position and target text from the clipboard, and build a link that
' carries them as query parameters. They also copy the tiles URL to the clipboard.
Imports ExifLib
Imports System.Xml

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    Private Sub linklabelImportAnno_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linklabelImportAnno.LinkClicked
        Dim dbFileDialog As New OpenFileDialog
        Dim defaultPath As String = g_LocalSourcePath & "\annotations"
        dbFileDialog.InitialDirectory = defaultPath
        dbFileDialog.Filter = "anno files (*.anno.xml)|*.anno.xml"
        dbFileDialog.Multiselect = False

        ' Any result other than Cancel goes on to the import.
        If dbFileDialog.ShowDialog(Me) <> System.Windows.Forms.DialogResult.Cancel Then
            Dim ds As New DataSet
            ' ReadSchema applies any schema stored in the file, and only the first table read is
            ' used below.
            ds.ReadXml(dbFileDialog.FileName, XmlReadMode.ReadSchema)
            Dim dt As DataTable
            ' The grid must be bound to a DataTable, and imported rows are appended to that table.
            dt = DataGridView1.DataSource
            For Each thisrow In ds.Tables(0).Rows
                ' Rows.Add with no arguments adds an empty row first, which is then filled field
                ' by field.
                Dim newrow As DataRow = dt.Rows.Add
                For Each thisitem In dt.Columns
                    ' Each column is matched by caption, so a grid column missing from the file
                    ' throws and stops the import part way.
                    newrow(thisitem.caption) = thisrow(thisitem.caption)
                Next
            Next
        End If

        dbFileDialog.Dispose()
        dbFileDialog = Nothing
    End Sub

    Private Sub linkPastePosition_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkPastePosition.LinkClicked
        txtCamPosition.Text = Clipboard.GetText
    End Sub

    Private Sub linkPasteTarget_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkPasteTarget.LinkClicked
        txtCamTarget.Text = Clipboard.GetText
    End Sub

    Private Sub butUpdateParametersLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateParametersLink.Click
        Dim thisurl As String = txtURL.Text
        thisurl = thisurl & "&o=" & txtCamPosition.Text & "&t=" & txtCamTarget.Text
        ' Spaces are stripped from the whole link, so camera text "1, 2, 3" with target "0, 0, 0"
        ' yields "&o=1,2,3&t=0,0,0".
        thisurl = thisurl.Replace(" ", "")
        txtURLParameters.Text = thisurl
    End Sub

    Private Sub LinkLabel9_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel9.LinkClicked
        'put the text in the clipboard
        If Not String.IsNullOrEmpty(txtXYZTilesURL.Text) Then Clipboard.SetText(txtXYZTilesURL.Text)
    End Sub

    Private Sub Label78_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label78.Click

    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click

    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

    End Sub
End Class
