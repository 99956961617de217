' Unzips local archives and fetches files listed in a DataSet over HTTP or FTP into a folder,
' raising ProgressUpdate with a 0–100 percentage before each item is handled. The unzip routines
' pass every archive to ExtractZipFile. The download routines build each target name from a name
' column plus the extension taken from the URL, skip rows whose file already exists, and send
' every target path through PathInFolder. ZipFile works the other way, packing one file into a new
' archive beside it.
Imports System.Windows.Forms
Imports System.Net
Imports System.Management
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports ICSharpCode
Public Class clsDownloadUnzip
    Friend Event ProgressUpdate(argPCT As Integer)
    ''' <summary>
    ''' Only checked rows are extracted, and each row's Text is taken as a file name inside
    ''' Infolder; with nothing checked it returns before reading Infolder.
    ''' </summary>
    Friend Sub UnzipFilesChecked(ByVal Infolder As String, ByVal OutFolder As String, ByVal argLSV As ListView)
        '/// Unzip the checked zip files
        '/// Output goes to OutFolder
        If argLSV.CheckedItems.Count = 0 Then
            Exit Sub
        End If
        Dim colFiles() As String
        colFiles = System.IO.Directory.GetFiles(Infolder, "*.zip")
        Dim i As Integer = 0
        For Each lvw As ListViewItem In argLSV.CheckedItems
            ' Progress is the share already finished before this item: with 3 items it reports 0,
            ' 33 and 67 (66.67 rounded on conversion to Integer), so 100 is never raised from
            ' here.
            RaiseEvent ProgressUpdate(i / argLSV.CheckedItems.Count * 100)
            ExtractZipFile(Infolder & "\" & lvw.Text, "", OutFolder)
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' The archive path is argInFile plus ".zip", and argInFile is added to it. An existing
    ''' archive at that path is replaced.
    ''' </summary>
    Friend Function ZipFile(ByVal argInFile As String, ByVal outFolder As String) As String
        Dim MyZipFile As String
        MyZipFile = argInFile & ".zip"
        ' delete zipfile if pre-existing
        DeleteFile2(MyZipFile)
        ' create new, empty zip file
        Dim bytes As Byte() = New Byte(21) {80, 75, 5, 6, _
             0, 0, 0, 0, _
             0, 0, 0, 0, _
              0, 0, 0, 0, _
               0, 0, 0, 0, _
               0, 0}
        ' The archive file has to exist on disk before SharpZipLib's ZipFile can open it for an
        ' update.
        FileIO.FileSystem.WriteAllBytes(MyZipFile, bytes, False)
        Using z As New SharpZipLib.Zip.ZipFile(MyZipFile)
            z.BeginUpdate()
            ' The entry is stored under the bare file name, so the folder part of argInFile does
            ' not appear inside the archive.
            z.Add(argInFile, Path.GetFileName(argInFile))
            z.CommitUpdate()
        End Using
        Return MyZipFile
    End Function
    Friend Sub UnzipFiles(ByVal Infolder As String, ByVal OutFolder As String)
        '/// Unzip all zip files in Infolder
        '/// Output goes to OutFolder
        Dim colFiles() As String
        colFiles = System.IO.Directory.GetFiles(Infolder, "*.zip")
        Dim i As Integer = 0
        ' Every *.zip directly in Infolder is extracted in the order GetFiles returns them; an
        ' empty folder raises no progress at all.
        For Each fx As String In colFiles
            RaiseEvent ProgressUpdate(i / colFiles.Count * 100)
            ExtractZipFile(fx, "", OutFolder)
            i += 1
        Next
    End Sub

    Friend Sub HTTPDownload(ByVal InFolder As String, ByVal ds As DataSet, ByVal urlField As String, ByVal nmField As String)
        Dim url As String
        Dim OutFolder As String = InFolder.TrimEnd("\"c)
        Dim i As Integer = 0
        Dim ext As String = ""
        Try
            For Each r As DataRow In ds.Tables(0).Rows
                Dim arr() As String = r(urlField).ToString.Split("/"c)
                ext = arr(arr.Length - 1)
                arr = ext.Split("."c)
                ext = arr(arr.Length - 1)
                ext = "." & ext
                RaiseEvent ProgressUpdate(i / ds.Tables(0).Rows.Count * 100)
                ' A file already present under name plus extension is skipped, which lets a rerun
                ' resume without downloading it again.
                If Not System.IO.File.Exists(OutFolder & "\" & r(nmField) & ext) Then
                    ' A failing row is skipped silently and the loop goes on; only errors outside
                    ' this block, such as a missing column, reach the message box, and they end
                    ' the loop.
                    Try
                        url = vbNullString
                        Dim myWebClient As New WebClient()
                        url = r(urlField)
                        ' When the name column already ends with the extension, it is not appended
                        ' a second time: name "map.tif" with ".tif" saves as "map.tif".
                        If r(nmField).ToString.ToLower.EndsWith(ext.ToLower) Then
                            ext = ""
                        End If
                        Dim targetPath As String = PathInFolder(OutFolder, r(nmField) & ext)
                        myWebClient.DownloadFile(url, targetPath)
                        myWebClient = Nothing
                    Catch ex As Exception
                    End Try
                End If
                i += 1
            Next
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
    Friend Sub FTPDownload(ByVal InFolder As String, ByVal ds As DataSet, ByVal urlField As String, ByVal nmField As String)
        Dim OutFolder As String = InFolder.TrimEnd("\"c)
        Dim i As Integer = 0
        Dim ext As String = ""
        Try
            For Each r As DataRow In ds.Tables(0).Rows
                Dim arr() As String = r(urlField).ToString.Split("/"c)
                ext = arr(arr.Length - 1)
                arr = ext.Split("."c)
                ext = arr(arr.Length - 1)
                ext = "." & ext
                RaiseEvent ProgressUpdate(i / ds.Tables(0).Rows.Count * 100)
                If Not System.IO.File.Exists(OutFolder & "\" & r(nmField) & ext) Then
                    Dim targetPath As String = ""
                    Try
                        targetPath = PathInFolder(OutFolder, r(nmField) & ext)
                        Dim myFtpWebRequest As System.Net.FtpWebRequest

                        myFtpWebRequest = CType(System.Net.WebRequest.Create(r(urlField)), _
                        System.Net.FtpWebRequest)
                        With myFtpWebRequest
                            .EnableSsl = False
                            ' Logs in anonymously, transfers in binary passive mode and does not
                            ' keep the connection open after each file.
                            .Credentials = New System.Net.NetworkCredential("anonymous", "xxx")
                            .KeepAlive = False
                            .UseBinary = True
                            .UsePassive = True
                            .Method = System.Net.WebRequestMethods.Ftp.DownloadFile
                        End With

                        Using myFtpWebResponse As System.Net.FtpWebResponse = CType(myFtpWebRequest.GetResponse, System.Net.FtpWebResponse)
                            Using myFtpStream As System.IO.Stream = myFtpWebResponse.GetResponseStream
                                Using myFileStream As New System.IO.FileStream(targetPath, _
                                                                    System.IO.FileMode.Create)

                                    Dim cByteBuffer(2047) As Byte
                                    Dim iByteSize As Integer = 0

                                    Do
                                        ' Copies 2048-byte chunks until Read returns 0 at the end
                                        ' of the stream.
                                        iByteSize = myFtpStream.Read(cByteBuffer, 0, cByteBuffer.Length)
                                        myFileStream.Write(cByteBuffer, 0, iByteSize)
                                    Loop Until iByteSize = 0
                                    myFtpStream.Close()
                                    myFileStream.Flush()
                                    myFileStream.Close()
                                End Using
                                myFtpStream.Close()
                            End Using
                            myFtpWebResponse.Close()
                        End Using

                    Catch ex As Exception
                        ' Removes whatever was written, so the existence check does not treat a
                        ' partial file as done on a later run.
                        DeleteFile2(targetPath)
                    End Try
                End If
                i += 1
            Next
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' GetFullPath resolves "..", so folder "C:\out" with "..\x.tif" gives "C:\x.tif", which does
    ''' not start with "C:\out\" and throws IOException. The trailing backslash on basePath also
    ''' keeps "C:\output\..." from matching "C:\out".
    ''' </summary>
    Private Function PathInFolder(ByVal folder As String, ByVal fileName As String) As String
        Dim basePath As String = Path.GetFullPath(folder & "\")
        Dim fullPath As String = Path.GetFullPath(folder & "\" & fileName)
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Invalid file name: " & fileName)
        End If
        Return fullPath
    End Function

End Class
