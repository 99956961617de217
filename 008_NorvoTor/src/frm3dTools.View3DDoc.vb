' Opens the 3D viewer page for the current folder, either as a local HTML file or as a blob
' storage URL. The click handler first saves the XML, then builds the viewer address from the blob
' endpoint, the GoUID and the lowercased folder name. g_Local3D chooses the source: 2 forces the
' local file, 1 prefers the local file when the page and its point cloud both exist, and other
' values use the blob with a short-lived read signature. The address then goes either to the
' system default browser or to OpenGSViewer.
Imports System.Data.SqlClient
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    Private Sub tlView3DDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlView3DDoc.Click
        ' Nothing is saved or opened unless both the folder name and the XML folder are set.
        If m_FolderName = "" Then Exit Sub
        If m_XMLFolder = "" Then Exit Sub


        'Start with local web URL
        Dim strURL As String
        Dim strURLWeb As String
        strURLWeb = Me.txtBaseURL.Text
        Dim pblobs As List(Of GoCloudBlob)
        If chkUseLocalWebServer.Checked Then
            strURLWeb = Me.txtLocalWebURL.Text.TrimEnd("/"c) & "/" & modGsGOAM.g_Blob.GoUID & "-3d/3dviewer/" & m_FolderName.ToLower & ".html"
        End If

        ' Saves through the same handler as the Save button before any viewer is opened.
        Call butSaveXML_Click(butSaveXML, New System.EventArgs)
        strURL = "https://viewer-host.example/go3d/" & modGsGOAM.g_Blob.GoUID & "/" & m_FolderName.ToLower & ".html"
        ' Replaces the base or local web URL chosen above, so the blob URL is used unless a local
        ' file is selected below.
        strURLWeb = modGsGOAM.g_Blob.cloudaccount.BlobEndpoint.ToString.TrimEnd("/"c) & "/" & modGsGOAM.g_Blob.GoUID & "-3d/3dviewer/" & m_FolderName.ToLower & ".html"
        If g_Local3D = 2 Then
            strURLWeb = Me.txtLocalWebPath.Text & "\" & m_FolderName.ToLower & "-local.html"
        Else
            If g_Local3D = 1 Then
                Dim b3dLocalFileCheck As Boolean
                b3dLocalFileCheck = False
                ' The local page is used only when both the html file and
                ' pointclouds\<folder>\cloud.js exist; otherwise the signed blob URL is used.
                If System.IO.File.Exists(Me.txtLocalWebPath.Text & "\" & m_FolderName.ToLower & "-local.html") Then
                    If System.IO.File.Exists(Me.txtLocalWebPath.Text & "\pointclouds\" & m_FolderName & "\cloud.js") Then
                        strURLWeb = Me.txtLocalWebPath.Text & "\" & m_FolderName.ToLower & "-local.html"
                        b3dLocalFileCheck = True
                    End If

                End If
                If Not b3dLocalFileCheck Then
                    pblobs = g_Blob.QueryBlobs3d("3dviewer")
                    For Each pblob In pblobs
                        ' Both names are lowercased, so the match ignores case; a match appends
                        ' the signature as a query string to the blob URL.
                        If pblob.Name.ToLower = m_FolderName.ToLower & ".html" Then
                            Dim SAPol As New SharedAccessPolicy
                            SAPol.Permissions = SharedAccessPermissions.Read
                            ' The start time is set five minutes early to allow for clock
                            ' differences, so 12:00 UTC gives a read window from 11:55 to 12:05.
                            SAPol.SharedAccessStartTime = DateAdd(DateInterval.Minute, -5, DateTime.UtcNow)
                            SAPol.SharedAccessExpiryTime = DateAdd(DateInterval.Minute, 5, DateTime.UtcNow)
                            Dim sSAS = pblob.Blob.GetSharedAccessSignature(SAPol)
                            strURLWeb = strURLWeb & sSAS
                        End If
                    Next

                End If

            Else
                pblobs = g_Blob.QueryBlobs3d("3dviewer")
                For Each pblob In pblobs
                    If pblob.Name.ToLower = m_FolderName.ToLower & ".html" Then
                        Dim SAPol As New SharedAccessPolicy
                        SAPol.Permissions = SharedAccessPermissions.Read
                        SAPol.SharedAccessStartTime = DateAdd(DateInterval.Minute, -5, DateTime.UtcNow)
                        SAPol.SharedAccessExpiryTime = DateAdd(DateInterval.Minute, 5, DateTime.UtcNow)
                        Dim sSAS = pblob.Blob.GetSharedAccessSignature(SAPol)
                        strURLWeb = strURLWeb & sSAS
                    End If
                Next
            End If


        End If
        If chkUseDefaultBrowser.Checked Then
            Try
                Dim sInfo As New ProcessStartInfo()
                If m_FolderName <> "" Then
                    ' Shell execute opens either a URL or a local html path with its registered
                    ' handler.
                    sInfo.UseShellExecute = True
                    sInfo.FileName = strURLWeb
                    System.Diagnostics.Process.Start(sInfo)
                End If

            Catch ex As Exception
                ' Launch failures are logged and not rethrown.
                AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
            End Try
        Else
            Call OpenGSViewer(strURLWeb)
        End If

    End Sub

End Class
