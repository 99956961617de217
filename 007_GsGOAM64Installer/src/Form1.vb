' Installs a bundle of packages from the packages folder next to the executable, driven by one
' form. The constructor and Form1_Load probe the machine: the installed product executable, five
' application folders, admin status, the registry for 64-bit and .NET 4. They also restore the
' project-folder choice saved by a previous run. Button1_Click then runs in fixed order: elevated
' silent MSI install, optional second setup, project folder layout, zip extraction, optional third
' setup, and an offer to launch. The install helpers report failure only through the shared m_Stop
' and m_Error fields, which Button1_Click checks after each step and StopMessage displays.
Imports ICSharpCode

Public Class Form1

    Private m_DotNet4 As Boolean = False
    Private m_Is64 As Boolean = False
    Private m_LocalDB As Boolean = False
    Private m_QGISFound As Boolean = False
    ''' <summary>
    ''' Fires once, shortly after the first activation; Form1_Activated arms it and m_Timer_Tick
    ''' disarms it and clears m_Startup.
    ''' </summary>
    Private WithEvents m_Timer As New System.Windows.Forms.Timer
    Private m_Startup As Boolean = True

    ''' <summary>
    ''' Standard Win32 predefined root key handles; GetRegKeyValue only acts on the
    ''' HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER values and returns "" for the rest.
    ''' </summary>
    Private Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Private Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Private Const HKEY_CURRENT_USER As Integer = &H80000001
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const HKEY_USERS As Integer = &H80000003

    ''' <summary>
    ''' Set by InstallManager, InstallQGIS and InstallCloudCompare when starting a process throws;
    ''' Button1_Click resets both at the start of each run.
    ''' </summary>
    Private m_Stop As Boolean = False
    Private m_Error As String = ""

    ''' <summary>
    ''' The product counts as installed when its executable exists in the 32-bit Program Files
    ''' folder; the constructor uses this to show labExisting and Button1_Click uses it as the only
    ''' success test of the MSI.
    ''' </summary>
    Private Function CheckforAMTools() As Boolean
        Dim filename As String
        filename = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\ixtavik\gsgo am\GalbeVel.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Tries five fixed versioned folders on drive C in order and returns True at the first
    ''' executable found; the result is taken once in the constructor as m_QGISFound.
    ''' </summary>
    Private Function CheckforQGIS() As Boolean
        Dim filename As String
        filename = "c:\program files\QGIS 3.0\bin\qgis-bin.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        filename = "c:\program files\QGIS 3.2\bin\qgis-bin.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        filename = "c:\program files\QGIS 3.4\bin\qgis-bin.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        filename = "c:\program files\QGIS 3.6\bin\qgis-bin.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        filename = "c:\program files\QGIS 3.8\bin\qgis-bin.exe"
        If System.IO.File.Exists(filename) = True Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Disabling first keeps later ticks from re-entering; the 500 ms interval is set in Form1_Load
    ''' before any activation.
    ''' </summary>
    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Timer.Tick

        ' Make it run once.
        m_Timer.Enabled = False

        If m_Startup = True Then
            ' we can do some startup thing here if wanted


            m_Startup = False
        End If

    End Sub

    ''' <summary>
    ''' Every install step runs synchronously on the UI thread, so Application.DoEvents is called
    ''' between steps to repaint the progress bar and checkboxes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        m_Stop = False
        m_Error = ""

        Dim foldername As String

        ' The chosen project folder is saved under the common application data folder before any
        ' install starts, so the constructor restores the choice on the next launch even if this
        ' run fails.
        foldername = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        foldername = foldername + "\IxtaVik"

        CreateFolder(foldername)

        Dim msgdlg1 As frmMessage

        '------------------------

        Dim installfolder As String
        Dim projectfolder As String

        System.IO.File.WriteAllText(foldername + "\localfolder.txt", txtProjectfolder.Text)

        '------------------------------------

        pbar1.Visible = True

        Button1.Enabled = False
        Button2.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        labRunning.Visible = True

        ' Blocks until msiexec exits; if it cannot be started, m_Stop and m_Error are set instead.
        Call InstallManager()

        ' The msiexec exit code is not read. The presence of GalbeVel.exe is the only proof that
        ' the product installed.
        If CheckforAMTools() = False Then
            ' This replaces any exception message InstallManager stored, and the Not Found branch
            ' runs before the m_Stop check below.
            m_Error = "GeoSync GO Install Not Found."
            Me.Cursor = Cursors.Default
            labRunning.Visible = False
            ' Restores the rule kept by CheckBox1_CheckedChanged that Button1 is enabled only
            ' while CheckBox1 is checked.
            Button1.Enabled = CheckBox1.Checked
            Button2.Enabled = True
            StopMessage()
            Exit Sub
        End If

        If m_Stop = True Then
            StopMessage()
            Me.Cursor = Cursors.Default
            pbar1.Value = 0
            labRunning.Text = "Cancelled"
            Button1.Enabled = CheckBox1.Checked
            Button2.Enabled = True
            Exit Sub
        End If

        ' CheckBox2 to CheckBox4 serve as step indicators and turn green as each stage finishes.
        CheckBox2.Checked = True
        CheckBox2.BackColor = Color.Green
        pbar1.Value = 20

        Application.DoEvents()

        projectfolder = ""

        ' The second setup runs only when none of the five folders existed at startup; a failure
        ' to start it is caught by the m_Stop check below.
        If m_QGISFound = False Then
            Call InstallQGIS()
        End If

        If m_Stop = True Then
            StopMessage()
            Me.Cursor = Cursors.Default
            pbar1.Value = 0
            labRunning.Text = "Cancelled"
            Button1.Enabled = CheckBox1.Checked
            Button2.Enabled = True
            Exit Sub
        End If

        CheckBox3.Checked = True
        CheckBox3.BackColor = Color.Green

        Application.DoEvents()

        pbar1.Value = 60

        projectfolder = txtProjectfolder.Text

        ' Creating an existing folder is not an error; any failure here only shows later as failed
        ' copies, which are also swallowed.
        Try
            System.IO.Directory.CreateDirectory(projectfolder)
        Catch ex As Exception

        End Try

        CreateFolder(projectfolder + "\PlugIns")
        CreateFolder(projectfolder + "\Programs")

        Try
            ' Both plug-in packages are overwritten on every run.
            System.IO.File.Copy(Application.StartupPath + "\packages\exporttogsgo.esriaddin", projectfolder + "\PlugIns\exporttogsgo.esriaddin", True)
            System.IO.File.Copy(Application.StartupPath + "\packages\exporttoxmlformat.zip", projectfolder + "\PlugIns\exporttoxmlformat.zip", True)
        Catch ex As Exception
        End Try

        ' Extraction is skipped when this executable already exists, so a rerun keeps an existing
        ' copy; the zip is still deleted afterwards either way.
        If System.IO.File.Exists(txtProjectfolder.Text + "\osgeo4w64\bin\pdal.exe") = False Then

            Try
                System.IO.File.Copy(Application.StartupPath + "\packages\OSGeo4W64.zip", projectfolder + "\OSGeo4W64.zip", True)
                pbar1.Value = 80
                Application.DoEvents()
                ExtractZipFile(projectfolder + "\OSGeo4W64.zip", "", projectfolder)
            Catch ex As Exception
            End Try

        End If
        Call DeleteFile2(projectfolder + "\osgeo4w64.zip")

        If System.IO.File.Exists(txtProjectfolder.Text + "\programs\cloudcompare\cloudcompare.exe") = False Then

            Try
                System.IO.File.Copy(Application.StartupPath + "\packages\cloudcompare.zip", projectfolder + "\cloudcompare.zip", True)
                pbar1.Value = 85
                Application.DoEvents()
                ExtractZipFile(projectfolder + "\cloudcompare.zip", "", projectfolder + "\programs")
            Catch ex As Exception
            End Try

        End If

        ' Both viewer folders are removed first, so the existence check below finds no viewer and
        ' re-extracts it on every run unless a deletion failed.
        Try
            My.Computer.FileSystem.DeleteDirectory(txtProjectfolder.Text + "\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.DeleteDirectory(txtProjectfolder.Text + "\programs\gsviewer", FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception
        End Try

        Call DeleteFile2(projectfolder + "\cloudcompare.zip")

        If System.IO.File.Exists(txtProjectfolder.Text + "\programs\gsviewer\gsviewer.exe") = False Then

            Try
                System.IO.File.Copy(Application.StartupPath + "\packages\gsviewer.zip", projectfolder + "\gsviewer.zip", True)
                pbar1.Value = 85
                Application.DoEvents()
                ExtractZipFile(projectfolder + "\gsviewer.zip", "", projectfolder + "\programs")
            Catch ex As Exception
            End Try

        End If

        Call DeleteFile2(projectfolder + "\gsviewer.zip")

        ' make sure we have a server folder.
        If System.IO.File.Exists(txtProjectfolder.Text + "\server\libs\potree\potree.js") = False Then
            Call CreateFolder(txtProjectfolder.Text + "\server")

            Try
                ' This copy has no overwrite flag, so a leftover server.zip makes it throw and
                ' skips extraction; the delete below removes such leftovers for the next run.
                System.IO.File.Copy(Application.StartupPath + "\packages\server.zip", projectfolder + "\server.zip")
                ExtractZipFile(projectfolder + "\server.zip", "", projectfolder)
            Catch ex As Exception
            End Try

        End If

        Call DeleteFile2(projectfolder + "\server.zip")


        If System.IO.File.Exists(txtProjectfolder.Text + "\programs\gscli\node.exe") = False Then

            Try
                System.IO.File.Copy(Application.StartupPath + "\packages\gscli.zip", projectfolder + "\gscli.zip", True)
                pbar1.Value = 85
                Application.DoEvents()
                ExtractZipFile(projectfolder + "\gscli.zip", "", projectfolder + "\programs")
            Catch ex As Exception
            End Try

        End If

        Call DeleteFile2(projectfolder + "\gscli.zip")

        ' Unlike the other packages, the grids folder has its top-level files deleted and is
        ' refilled on every run; subfolders are left in place.
        Call CreateFolder(txtProjectfolder.Text + "\grids")
        Call ClearFolder(txtProjectfolder.Text + "\grids")

        Try
            System.IO.File.Copy(Application.StartupPath + "\packages\grids.zip", projectfolder + "\grids.zip", True)
            pbar1.Value = 80
            Application.DoEvents()
            ExtractZipFile(projectfolder + "\grids.zip", "", projectfolder + "\grids")
        Catch ex As Exception
        End Try

        Call DeleteFile2(projectfolder + "\grids.zip")

        CheckBox4.Checked = True
        CheckBox4.BackColor = Color.Green

        pbar1.Value = 100
        Application.DoEvents()

        ' Button1 stays disabled after a successful run, so only Button2 (close) remains usable.
        Button1.Enabled = False
        Button2.Enabled = True

        Me.Cursor = Cursors.Default
        labRunning.Visible = False

        ' Runs after the UI has been reset; its m_Stop and m_Error values are not checked in this
        ' method.
        If CheckBox5.Checked = True Then
            InstallCloudCompare()
        End If

        msgdlg1 = New frmMessage

        msgdlg1.label1.Text = "Would you like to close install dialog and start GeoSync GO Publisher / ZTools?"

        msgdlg1.ShowDialog()

        ' Cancel False means the user accepted, so the product is launched and the installer
        ' closes.
        If msgdlg1.Cancel = False Then
            Call Start3DPublisher()
            Me.Close()
        End If

        msgdlg1.Dispose()

        msgdlg1 = Nothing

    End Sub

    ''' <summary>
    ''' Extracts every file entry of a zip into outFolder, keeping the entry's relative path;
    ''' exceptions from opening or reading propagate, so every caller wraps this in Try.
    ''' </summary>
    Friend Sub ExtractZipFile(ByVal archiveFilenameIn As String, ByVal password As String,
                     ByVal outFolder As String)

        Dim zf As ICSharpCode.SharpZipLib.Zip.ZipFile = Nothing

        Try

            Dim fs As IO.FileStream =
               IO.File.OpenRead(archiveFilenameIn)

            ' zf reads from fs; the Finally block closes both.
            zf = New SharpZipLib.Zip.ZipFile(fs)

            ' An empty password leaves the archive's password unset, which all callers here rely
            ' on by passing "".
            If Not String.IsNullOrEmpty(password) Then
                zf.Password = password 'AES encrypted entries are handled automatically
            End If

            For Each zipEntry As SharpZipLib.Zip.ZipEntry In zf

                ' Directory entries are skipped because the folders are created from each file's
                ' path below.
                If Not zipEntry.IsFile Then
                    Continue For 'Ignore directories
                End If
                Dim entryFileName As String = zipEntry.Name
                ' Optionally match entrynames against a selection list here
                ' to skip as desired.
                ' The unpacked length is available in the zipEntry.Size property.

                Dim buffer As Byte() = New Byte(4095) {} ' 4K is optimum
                Dim zipStream As IO.Stream = zf.GetInputStream(zipEntry)

                ' Manipulate the output filename here as desired.
                Dim fullZipToPath As String = IO.Path.Combine(outFolder, entryFileName)
                ' For example, an entry "bin/a.dll" under outFolder "C:\p" gives "C:\p\bin\a.dll",
                ' so "C:\p\bin" is created before writing.
                Dim directoryName As String = IO.Path.GetDirectoryName(fullZipToPath)
                If directoryName.Length > 0 Then
                    IO.Directory.CreateDirectory(directoryName)
                End If

                ' Unzip file in buffered chunks. This is just as fast as unpacking
                ' to a buffer the full size of the file, but does not waste memory.
                ' The "using" will close the stream even if an exception occurs.
                Using streamWriter As IO.FileStream = IO.File.Create(fullZipToPath)
                    ' Copies the entry in 4 KB chunks through the shared buffer; IO.File.Create
                    ' overwrites an existing file of the same name.
                    SharpZipLib.Core.StreamUtils.Copy(zipStream, streamWriter, buffer)
                End Using
            Next
        Finally
            If zf IsNot Nothing Then
                ' IsStreamOwner set to True makes Close also close the FileStream opened from
                ' archiveFilenameIn.
                zf.IsStreamOwner = True ' Makes close also shut the underlying stream
                zf.Close() ' Ensure we release resources
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts a second program from the same install folder with that folder as its working
    ''' directory; a missing executable makes this a silent no-op.
    ''' </summary>
    Private Sub Start3DPublisher()

        Dim strProg As String

        strProg = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\ixtavik\gsgo am\NorvoTor.exe"

        If System.IO.File.Exists(strProg) = False Then Exit Sub

        System.Diagnostics.Process.Start(New ProcessStartInfo(strProg) With {.WorkingDirectory = System.IO.Path.GetDirectoryName(strProg)})

    End Sub

    ''' <summary>
    ''' Deletes a file if it exists and swallows any error, so callers can use it on paths that may
    ''' not exist.
    ''' </summary>
    Friend Sub DeleteFile2(ByVal argFile As String)

        Try
            If System.IO.File.Exists(argFile) Then
                System.IO.File.Delete(argFile)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes only files directly in argFolder; subfolders and their files are untouched, and a
    ''' missing folder is ignored.
    ''' </summary>
    Friend Sub ClearFolder(ByVal argFolder As String)

        Dim strFile As String
        Dim myfiles() As String

        Try
            myfiles = IO.Directory.GetFiles(argFolder)
            For Each strFile In myfiles
                DeleteFile2(strFile)
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Installs the bundled MSI with msiexec /I and /qn (no UI), requesting elevation through the
    ''' runas verb, and waits for it to exit; the exit code is not read.
    ''' </summary>
    Private Sub InstallManager()

        Try

            Dim p As New Process

            Dim dataloc As String = Application.StartupPath + "\packages\setupgsgoam.msi"

            ' The quotes keep a startup path that contains spaces as one argument to msiexec.
            dataloc = Chr(34) + dataloc + Chr(34)

            p.StartInfo.Verb = "runas"
            p.StartInfo.FileName = "msiexec"
            p.StartInfo.Arguments = "/I " + dataloc + " /qn"

            p.Start()

            p.WaitForExit()

            p.Close()

        Catch ex As Exception
            ' Starting the process throws when elevation is declined or the file is missing; this
            ' is the only failure path reported.
            m_Stop = True
            m_Error = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Starts the MSI by file association without silent arguments or elevation and waits for it.
    ''' </summary>
    Private Sub InstallAMTools()

        Dim p As New Process

        p.StartInfo.FileName = Application.StartupPath + "\packages\setupgsgoam.msi"

        p.Start()

        p.WaitForExit()

        ' close it.
        p.Dispose()

        p = Nothing

    End Sub

    ''' <summary>
    ''' Runs the bundled setup with the /S switch, elevated, and waits; it clears m_Stop first so
    ''' only its own start failure sets it.
    ''' </summary>
    Private Sub InstallCloudCompare()

        m_Stop = False

        Try
            Dim p As Process = New Process()

            p.StartInfo.FileName = Application.StartupPath + "\packages\CloudCompare_v2.9.1_setup_x64.exe"
            p.StartInfo.Arguments = "/S"
            p.StartInfo.Verb = "runas"

            p.Start()

            p.WaitForExit()

            ' close it.
            p.Dispose()

            p = Nothing
        Catch ex As Exception
            m_Stop = True
            m_Error = ex.Message
        End Try

    End Sub


    ''' <summary>
    ''' Same pattern as InstallCloudCompare: elevated, /S switch, wait, and a start failure is
    ''' recorded in m_Stop and m_Error.
    ''' </summary>
    Private Sub InstallQGIS()

        Try
            Dim p As Process = New Process()
            '---------------------
            p.StartInfo.FileName = Application.StartupPath + "\packages\QGIS-OSGeo4W-3.0.3-1-Setup-x86_64.exe"
            p.StartInfo.Arguments = "/S"
            p.StartInfo.Verb = "runas"

            p.Start()

            p.WaitForExit()

            ' close it.
            p.Dispose()

            p = Nothing
        Catch ex As Exception
            m_Stop = True
            m_Error = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Button1 can only start an install while CheckBox1 is checked; the constructor checks it by
    ''' default.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        Button1.Enabled = CheckBox1.Checked

    End Sub

    ''' <summary>
    ''' Shows m_Error in a modal frmMessage and disposes it when closed.
    ''' </summary>
    Private Sub StopMessage()

        Dim msgdlg1 As frmMessage

        msgdlg1 = New frmMessage

        msgdlg1.label1.Text = "Could not install." + vbCrLf + "Err: " + m_Error

        msgdlg1.ShowDialog()

        ' close it.
        msgdlg1.Dispose()

        msgdlg1 = Nothing

    End Sub

    ''' <summary>
    ''' Only the first activation after startup arms the timer; later activations keep it off.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If m_Startup = True Then
            ' if we don't put this on a timer, the form don't display  for some reason.
            m_Timer.Enabled = True
        Else
            ' just incase this is triggered again...
            m_Timer.Enabled = False

        End If

    End Sub

    ' this seems to work no matter if run as admin, or if user has admin rights.  Just not when the UAC box comes up.
    Private Function IsUserAnAdmin() As Boolean

        ' Sets Label14 to one of three states; an exception returns False without touching the
        ' label, and Form1_Load then skips the OS and .NET checks.
        Try

            If AdminCheck.IsRunningAsAdmin() = True Then

                Label14.Text = "User Running as Admin"
                Label14.BackColor = Color.LightBlue

                Return True

            Else

                If AdminCheck.CanElevateToAdmin() = True Then
                    Label14.Text = "User Can Elevate to Admin"
                    Label14.BackColor = Color.LightBlue

                    Return True

                Else
                    Label14.Text = "User Cannot Elevate to Admin"
                    Label14.BackColor = Color.Red

                    Return False

                End If

            End If

        Catch ex As Exception

            Return False


        End Try

    End Function

    ''' <summary>
    ''' Treats the machine as 64-bit when the Windows Installer location from the registry contains
    ''' SysWOW64, compared case-insensitively; a missing value gives "" and so False, and an
    ''' exception falls through to the default False.
    ''' </summary>
    Private Function Checkfor64Bit() As Boolean

        Try

            Dim key As String = "Software\Microsoft\Windows\CurrentVersion\Installer"
            Dim winpath As String

            winpath = GetRegKeyValue(HKEY_LOCAL_MACHINE, key, "InstallerLocation")

            If winpath.ToUpper.Contains("SYSWOW64") Then
                ' only 64 bit has SysWOW64 folder
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' A missing key makes OpenSubKey return Nothing, so GetValue throws and the Catch returns "";
    ''' a DWORD value such as 1 comes back converted to "1".
    ''' </summary>
    Private Function GetRegKeyValue(ByVal root As Long, ByVal key_name As String, ByVal subkey_name As String) As String

        Try

            Dim key As Microsoft.Win32.RegistryKey
            Dim value As String = ""

            If root = HKEY_LOCAL_MACHINE Then
                key = My.Computer.Registry.LocalMachine.OpenSubKey(key_name, False)
                value = key.GetValue(subkey_name)
            ElseIf root = HKEY_CURRENT_USER Then
                key = My.Computer.Registry.CurrentUser.OpenSubKey(key_name, False)
                value = key.GetValue(subkey_name)
            End If

            Return value

        Catch ex As Exception
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' The version suffix is appended to the designer's title; the OS and .NET labels are only
    ''' updated when IsUserAnAdmin returns True.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Text = Text + " (" + Application.ProductVersion + ")"

        Label1.Visible = False
        pbar1.Visible = False

        ' Set here so the timer has its interval before Form1_Activated first enables it.
        m_Timer.Interval = 500

        If IsUserAnAdmin() = True Then

            ' check for OS
            If Checkfor64Bit() = True Then
                labelOS.Text = "OS:" + vbTab + "64bit"

                m_Is64 = True
            Else
                labelOS.Text = "OS:" + vbTab + "32bit"

                m_Is64 = False
            End If

            If CheckforDOTNet4() = True Then

                labelNet4.Text = ".Net4:" + vbTab + "Yes"
                m_DotNet4 = True

            Else
                labelNet4.Text = ".Net4:" + vbTab + "No"
                m_DotNet4 = False

            End If

        End If

    End Sub

    ' HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full

    Private Function CheckforDOTNet4() As Boolean

        Try

            Dim key As String = "Software\Microsoft\NET Framework Setup\NDP\v4\Full"
            Dim strVal As String

            ' The Install DWORD under this key reads back as "1" when the full framework is
            ' present.
            strVal = GetRegKeyValue(HKEY_LOCAL_MACHINE, key, "Install")

            ' Val of "" is 0, so a missing key or value gives False.
            If Val(strVal) = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Runs before Load: detects an existing install and the application folders, then restores the
    ''' folder choice from the first line of localfolder.txt.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Checking CheckBox1 fires its handler, which enables Button1.
        CheckBox1.Checked = True

        If CheckforAMTools() = True Then labExisting.Visible = True

        m_QGISFound = CheckforQGIS()

        Dim fNameUser As String

        fNameUser = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        fNameUser = fNameUser + "\IxtaVik"

        CreateFolder(fNameUser)

        fNameUser = fNameUser + "\gsgo3d"

        ' now check if we have a local directory.

        Dim strLocal As String = ""

        Try
            ' GetDirectoryName strips "\gsgo3d", so this reads the same
            ' ProgramData\IxtaVik\localfolder.txt that Button1_Click writes.
            strLocal = System.IO.File.ReadAllText(IO.Path.GetDirectoryName(fNameUser) + "\localfolder.txt").Split(New String() {vbCr, vbLf}, StringSplitOptions.None)(0)
        Catch ex As Exception

        End Try

        ' No saved file or an empty first line leaves the designer's radio selection untouched.
        If strLocal = "" Then Exit Sub

        ' The saved path is compared case-insensitively; the C:\gsgo3d option keeps the designer's
        ' selection.
        If strLocal.ToLower = IO.Path.GetFullPath("c:\gsgo3d").ToLower Then
            Exit Sub
        End If

        If strLocal.ToLower = fNameUser.ToLower Then
            RadioButton3.Checked = True
            Exit Sub
        End If

        ' Any other saved path selects the Documents option, whose handler then replaces the text
        ' box with the Documents path; for example, a saved "D:\Data" is not restored as such.
        RadioButton2.Checked = True

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click


        Me.Close()

    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged

    End Sub

    ''' <summary>
    ''' Handles all three radio buttons, so it also fires when one is unchecked; the checks run in
    ''' order and the last event leaves the text box matching the checked button.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged

        If RadioButton1.Checked = True Then
            txtProjectfolder.Text = IO.Path.GetFullPath("c:\gsgo3d")
            Exit Sub
        End If

        ' Selecting this option creates the folders immediately, while the C:\gsgo3d option
        ' creates its folder only during install.
        If RadioButton2.Checked = True Then

            Dim foldername As String

            foldername = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            foldername = foldername + "\GeoSync GO"
            CreateFolder(foldername)

            foldername = foldername + "\gsgo3d"
            CreateFolder(foldername)
            txtProjectfolder.Text = foldername

            Exit Sub
        End If

        ' Reached only when neither of the first two buttons is checked; this path equals
        ' fNameUser in the constructor, which maps it back to RadioButton3.
        Dim datafolder As String

        datafolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        datafolder = datafolder + "\IxtaVik"
        CreateFolder(datafolder)

        datafolder = datafolder + "\gsgo3d"
        CreateFolder(datafolder)
        txtProjectfolder.Text = datafolder

    End Sub

    ''' <summary>
    ''' Returns True also when the folder already exists; every caller here ignores the result.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean

        Try

            IO.Directory.CreateDirectory(argPath)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged

    End Sub
End Class
