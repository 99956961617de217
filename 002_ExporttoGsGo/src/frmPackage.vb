Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Packages a published PMF (TextBox1) for handing on: the .pmf, its settings databases
''' (&lt;pmf&gt;.gss, &lt;pmf&gt;.gold.gss) and its XGSearchEngine folder go into &lt;pmf&gt;.zip beside it.
''' </summary>
Public Class frmPackage

    ''' <summary>
    ''' Browse fills TextBox1 with the chosen file, and packaging reads that box only when pressed,
    ''' so the box may also be pre-filled before the form opens. Packaging checks that the .pmf
    ''' exists, deletes any earlier zip, and writes every entry inside one Using block. The form
    ''' closes only after a success message; an error shows its text and leaves the form open.
    ''' </summary>
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Published Map Files (*.pmf)|*.pmf"
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                TextBox1.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub butPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPackage.Click
        Dim strPMF As String = TextBox1.Text
        If Not File.Exists(strPMF) Then
            MsgBox("PMF file not found.", MsgBoxStyle.Information, "GeoSync XG Publisher")
            Exit Sub
        End If
        Dim strFolder As String = Path.GetDirectoryName(strPMF)
        Dim strZip As String = Path.ChangeExtension(strPMF, ".zip")
        Try
            ' ZipArchiveMode.Create will not overwrite an existing file, so the old zip is removed
            ' first.
            If File.Exists(strZip) Then File.Delete(strZip)
            Using zip As ZipArchive = ZipFile.Open(strZip, ZipArchiveMode.Create)
                ' Missing companion files are skipped, and these entries sit at the archive root
                ' under their bare file names.
                For Each f As String In New String() {strPMF, strPMF & ".gss", strPMF & ".gold.gss"}
                    If File.Exists(f) Then zip.CreateEntryFromFile(f, Path.GetFileName(f))
                Next
                Dim strEngine As String = Path.Combine(strFolder, "XGSearchEngine")
                If Directory.Exists(strEngine) Then
                    For Each f As String In Directory.GetFiles(strEngine, "*", SearchOption.AllDirectories)
                        ' Cutting strEngine.Length + 1 characters also drops the separator, so
                        ' C:\maps\XGSearchEngine\idx\a.dat becomes XGSearchEngine/idx/a.dat.
                        zip.CreateEntryFromFile(f, "XGSearchEngine/" & f.Substring(strEngine.Length + 1).Replace("\", "/"))
                    Next
                End If
            End Using
            ' The message comes after End Using, when the archive has been written out.
            MsgBox("Package created: " & strZip, MsgBoxStyle.Information, "GeoSync XG Publisher")
            Me.Close()
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "GeoSync XG Publisher")
        End Try
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
