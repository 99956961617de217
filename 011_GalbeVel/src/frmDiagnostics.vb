' Runs a diagnostic from the form's button that checks whether key folders exist and whether two
' archives can be downloaded and extracted. Each result is written as a line in TextBox1.
' Button1_Click drives the run and calls the download-and-extract functions. Each of these builds
' a URL from a setting, prepares the shared IxtaVik folder under CommonApplicationData, clears an
' extract subfolder, downloads with WebClient and unzips through modFeaturestoPointCloud. The link
' label copies the finished report to the clipboard.
Imports System.IO

Friend Class frmDiagnostics

    Private Sub frmDiagnostics_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Copies the whole report to the clipboard. The empty check is needed because
    ''' Clipboard.SetText throws on an empty string.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If TextBox1.Text <> "" Then
            Clipboard.SetText(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Appends one line by reassigning the full Text, so the text box holds the running report
    ''' built up by Button1_Click and the error handlers.
    ''' </summary>
    Private Sub AddtoText(ByVal argText As String)
        TextBox1.Text = TextBox1.Text + argText + vbNewLine
    End Sub


    ''' <summary>
    ''' Downloads the archive at a fixed path under the KYFtpRoot setting into the IxtaVik folder
    ''' and extracts it into its img subfolder. Unlike DownloadUnzipTest2, an extraction exception
    ''' is not caught here and goes to the caller. Returns True only if the zip file is on disk at
    ''' the end.
    ''' </summary>
    Private Function DownloadUnzipTest2Sharp() As Boolean


        'Download and Install Data from Server
        Dim strDownloadURL As String

        strDownloadURL = My.Settings.KYFtpRoot & "kyaped/DEMs_5FT/N110E289_DEM.zip"



        Dim strDownloadFolder As String
        Dim strZipFile As String
        Dim strUnzipFolder As String

        ' CommonApplicationData is shared by all users, so every account on the machine reads and
        ' writes the same IxtaVik folder.
        strDownloadFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IxtaVik"
        modFeaturestoPointCloud.CreateFolder(strDownloadFolder)
        strZipFile = strDownloadFolder + "\N110E289_DEM.zip"
        ' Any zip left from an earlier run is removed first, so the existence check below sees the
        ' state left by DeleteFile2 rather than an old file.
        modFeaturestoPointCloud.DeleteFile2(strZipFile)
        strUnzipFolder = strDownloadFolder + "\img"
        modFeaturestoPointCloud.CreateFolder(strUnzipFolder)


        ' Clearing the extract folder keeps files from an earlier extraction from mixing with this
        ' one.
        If Directory.Exists(strUnzipFolder) = True Then
            modFeaturestoPointCloud.ClearFolder(strUnzipFolder)
        End If


        If File.Exists(strZipFile) = False Then

            Dim strSource As String = Nothing

            Dim myWebClient As New System.Net.WebClient

            strSource = strDownloadURL
            ' Finally disposes the client even when DownloadFile throws, and that exception still
            ' leaves the function.
            Try
                myWebClient.DownloadFile(strSource, strZipFile)
            Finally
                myWebClient.Dispose()
            End Try

            myWebClient = Nothing

            ' The trailing backslash is trimmed from the destination folder before it is passed.
            ' The empty second argument goes to ExtractZipFile as given.
            modFeaturestoPointCloud.ExtractZipFile(strZipFile, "", strUnzipFolder.TrimEnd("\"c))

        End If


        ' The result reflects only whether the zip exists, not whether extraction produced any
        ' files.
        If File.Exists(strZipFile) = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Same steps and paths as DownloadUnzipTest2Sharp, but an extraction failure is logged through
    ''' AddtoText and returned as False instead of being thrown. A download failure still throws,
    ''' since the Try around DownloadFile has no Catch.
    ''' </summary>
    Private Function DownloadUnzipTest2() As Boolean


        'Download and Install Data from Server
        Dim strDownloadURL As String

        strDownloadURL = My.Settings.KYFtpRoot & "kyaped/DEMs_5FT/N110E289_DEM.zip"



        Dim strDownloadFolder As String
        Dim strZipFile As String
        Dim strUnzipFolder As String

        strDownloadFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IxtaVik"
        modFeaturestoPointCloud.CreateFolder(strDownloadFolder)
        strZipFile = strDownloadFolder + "\N110E289_DEM.zip"
        modFeaturestoPointCloud.DeleteFile2(strZipFile)
        strUnzipFolder = strDownloadFolder + "\img"
        modFeaturestoPointCloud.CreateFolder(strUnzipFolder)


        If Directory.Exists(strUnzipFolder) = True Then
            modFeaturestoPointCloud.ClearFolder(strUnzipFolder)
        End If


        If File.Exists(strZipFile) = False Then

            Dim strSource As String = Nothing

            Dim myWebClient As New System.Net.WebClient

            strSource = strDownloadURL
            Try
                myWebClient.DownloadFile(strSource, strZipFile)
            Finally
                myWebClient.Dispose()
            End Try

            myWebClient = Nothing
            Try
                modFeaturestoPointCloud.ExtractZipFile(strZipFile, "", strUnzipFolder.TrimEnd("\"c))

            Catch ex As Exception
                AddtoText("Error: " + ex.Message)
                Return False
            End Try


        End If


        If File.Exists(strZipFile) = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Same pattern as the KYFtpRoot pair, but fetches grids.zip from the PackageRoot setting and
    ''' extracts into the grids subfolder. Extraction errors go to the caller.
    ''' </summary>
    Private Function DownloadUnzipTest1Sharp() As Boolean


        'Download and Install Data from Server
        Dim strDownloadURL As String

        strDownloadURL = My.Settings.PackageRoot & "grids.zip"



        Dim strDownloadFolder As String
        Dim strZipFile As String
        Dim strUnzipFolder As String

        strDownloadFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IxtaVik"
        modFeaturestoPointCloud.CreateFolder(strDownloadFolder)
        strZipFile = strDownloadFolder + "\grids.zip"
        modFeaturestoPointCloud.DeleteFile2(strZipFile)
        strUnzipFolder = strDownloadFolder + "\grids"
        modFeaturestoPointCloud.CreateFolder(strUnzipFolder)


        If Directory.Exists(strUnzipFolder) = True Then
            modFeaturestoPointCloud.ClearFolder(strUnzipFolder)
        End If


        If File.Exists(strZipFile) = False Then

            Dim strSource As String = Nothing

            Dim myWebClient As New System.Net.WebClient

            strSource = strDownloadURL
            Try
                myWebClient.DownloadFile(strSource, strZipFile)
            Finally
                myWebClient.Dispose()
            End Try

            myWebClient = Nothing

            modFeaturestoPointCloud.ExtractZipFile(strZipFile, "", strUnzipFolder.TrimEnd("\"c))

        End If


        If File.Exists(strZipFile) = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Variant of DownloadUnzipTest1Sharp that catches extraction errors, writes them to the report
    ''' and returns False.
    ''' </summary>
    Private Function DownloadUnzipTest1() As Boolean


        'Download and Install Data from Server
        Dim strDownloadURL As String

        strDownloadURL = My.Settings.PackageRoot & "grids.zip"



        Dim strDownloadFolder As String
        Dim strZipFile As String
        Dim strUnzipFolder As String

        strDownloadFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\IxtaVik"
        modFeaturestoPointCloud.CreateFolder(strDownloadFolder)
        strZipFile = strDownloadFolder + "\grids.zip"
        modFeaturestoPointCloud.DeleteFile2(strZipFile)
        strUnzipFolder = strDownloadFolder + "\grids"
        modFeaturestoPointCloud.CreateFolder(strUnzipFolder)


        If Directory.Exists(strUnzipFolder) = True Then
            modFeaturestoPointCloud.ClearFolder(strUnzipFolder)
        End If


        If File.Exists(strZipFile) = False Then

            Dim strSource As String = Nothing

            Dim myWebClient As New System.Net.WebClient

            strSource = strDownloadURL
            Try
                myWebClient.DownloadFile(strSource, strZipFile)
            Finally
                myWebClient.Dispose()
            End Try

            myWebClient = Nothing
            Try
                modFeaturestoPointCloud.ExtractZipFile(strZipFile, "", strUnzipFolder.TrimEnd("\"c))

            Catch ex As Exception
                AddtoText("Error: " + ex.Message)
                Return False
            End Try


        End If


        If File.Exists(strZipFile) = True Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Runs the diagnostic. The button is disabled and the wait cursor shown for the whole run,
    ''' because the downloads run synchronously on the UI thread.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False
        ' Clears the previous report so AddtoText starts a fresh one.
        TextBox1.Text = ""
        Try


            Dim cDownloads As New clsDownloadUnzip

            AddtoText("Starting Diagnostics... " + DateTime.Now.ToLongDateString)

            AddtoText("Computer Paths...")
            ' Each path line reports only whether that folder exists, as True or False.
            AddtoText("Program: " + Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\ixtavik\valreren am").ToString())
            AddtoText("RootData: " + Directory.Exists(g_rootData).ToString)
            AddtoText("Projects: " + Directory.Exists(g_rootProjects).ToString)
            AddtoText("RootFolder: " + Directory.Exists(g_rootFolder).ToString)
            AddtoText("RootProjects: " + Directory.Exists(g_rootProjects).ToString)
            AddtoText("")
            AddtoText("Downloading...")
            ' An extraction error in Test1Sharp lands in the outer Catch and skips the remaining
            ' steps. Test2 instead reports its own extraction error and returns False, so the run
            ' continues to the closing line.
            AddtoText("DownloadTest1: " + DownloadUnzipTest1Sharp().ToString)
            AddtoText("DownloadTest2: " + DownloadUnzipTest2().ToString)


            AddtoText("Stopping Diagnostics... " + DateTime.Now.ToLongDateString)


        Catch ex As Exception
            ' Any exception ends the run early with its message as the last line. Because this
            ' Catch takes every Exception, the cursor and button reset after the Try still run, so
            ' the form stays usable.
            AddtoText("Error " + ex.Message)
        End Try


        Me.Cursor = Cursors.Default
        Button1.Enabled = True
    End Sub


End Class
