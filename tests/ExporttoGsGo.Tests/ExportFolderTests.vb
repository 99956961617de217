Imports System.IO
Imports Xunit

Partial Public Class AddInTests

    ''' <summary>The export window's default folder lies in the folder 011's import windows open
    ''' (Documents\GeoSync GO\Export\GeoSearchLayer, frmXML and the others).</summary>
    <Fact>
    Public Sub ExportFormsDefaultFolderIsWhereZToolsImportLooks()
        ' no folder kept from an earlier export window (each one keeps its folder when it closes)
        SaveSetting("GalveRio", "ArcExportTool", "DefaultFolder", "")
        Dim import = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GeoSync GO", "Export", "GeoSearchLayer")
        Using frm As New ExporttoGsGo.frmExport
            frm.Show()
            Application.DoEvents()
            Assert.Equal(Path.Combine(import, "FromArcMap"), Path.GetFullPath(frm.txtFolder.Text.Replace("\", "/")))
        End Using
        Assert.True(Directory.Exists(Path.Combine(import, "FromArcMap")))
    End Sub

End Class
