' Reads or seeds per-GUID update settings in the registry, and downloads a text file over FTP into
' the temp folder. Each method follows one pattern: when gvarErr.Design is False an On Error
' handler is installed, gvarErr is cleared, and a runtime error is logged under a method-specific
' name and recorded with SetLastError. DownloadUpdate calls CheckRegistrySettings with a fixed
' GUID. All four functions return False, on both the normal path and the error path.
Option Explicit On
Option Strict On

Namespace Shared5
Public Class clsUpdate
    Private Const MODULE_NAME As String = "clsUpdate."

    ''' <summary>
    ''' Error state shared by every method: each one clears it on entry, and ErrorTrap reads its
    ''' Number to log and record the failure.
    ''' </summary>
    Private gvarErr As New clsdnErr5
    Private mvarFileSave As System.Windows.Forms.SaveFileDialog

    Public Function CheckForUpdate(GUID As String) As Boolean

        ' Without this handler, a runtime error is thrown to the caller instead of being logged
        ' here.
        If gvarErr.Design = False Then
            On Error GoTo ErrorTrap
        End If

        gvarErr.Clear()

        ' Nothing converts to False for a Boolean return, and the error path also ends with False
        ' by reaching End Function.
        Return Nothing

ErrorTrap:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CheckForUpdate", 0)
            .SetLastError(.Number)
        End With
    End Function
    Private Function CheckWebSiteForAvailableUpdate() As Boolean

        If gvarErr.Design = False Then
            On Error GoTo ErrorTrap
        End If

        gvarErr.Clear()

        Dim client As New System.Net.WebClient()
        Dim binaryData() As Byte

        Dim uriString As String = "ftp://ftp.updates.example/secure/updates/msupdates.txt"
        client.Credentials = New System.Net.NetworkCredential("FTP_USER", "FTP_PASSWORD")

        Dim myfile As System.IO.FileStream
        ' The file name is fixed, so each run replaces the previous copy through FileMode.Create.
        Dim LocalFile As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "msupdates.tmp"
        Debug.Print(LocalFile)

        ' The whole remote file is read into memory before the temp file is opened, so a failed
        ' download leaves any earlier copy untouched.
        binaryData = client.DownloadData(uriString)
        Dim sMyText As String = System.Text.Encoding.UTF8.GetString(binaryData)
        myfile = System.IO.File.Open(LocalFile, System.IO.FileMode.Create)
        myfile.Write(binaryData, 0, binaryData.Length)
        myfile.Close()

        Return Nothing

ErrorTrap:
        ' Closes the stream when the error came after File.Open, so the temp file is not left
        ' open.
        If Not myfile Is Nothing Then myfile.Close()
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CheckWebSiteForAvailableUpdate", 0)
            .SetLastError(.Number)
        End With
    End Function
    Public Function DownloadUpdate() As Boolean

        If gvarErr.Design = False Then
            On Error GoTo ErrorTrap
        End If

        gvarErr.Clear()

        CheckRegistrySettings("{748B73FB-BB84-42D5-89AF-DC1091831FAD}")

        Return Nothing

ErrorTrap:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_DownloadUpdate", 0)
            .SetLastError(.Number)
        End With
    End Function
    Private Function CheckRegistrySettings(GUID As String) As Boolean

        If gvarErr.Design = False Then
            On Error GoTo ErrorTrap
        End If

        gvarErr.Clear()

        Dim sFrequency As String = ""
        Dim sLastCheck As String = ""
        Dim iFrequency As Integer
        Dim dLastCheck As Date
        Dim key As Microsoft.Win32.RegistryKey
        Dim subkey As Microsoft.Win32.RegistryKey
        key = Microsoft.Win32.Registry.LocalMachine
        ' True opens the key for writing, which the SetValue calls below need; if the key is
        ' missing, CreateSubKey makes it, also writable.
        subkey = key.OpenSubKey("Software\\IxtaVik\Updates\" & GUID & "\", True)
        If subkey Is Nothing Then
            subkey = key.CreateSubKey("Software\\IxtaVik\Updates\" & GUID & "\")
        End If
        ' A missing value comes back as Nothing, and VB's <> treats Nothing as equal to "", so the
        ' defaults below are written on first use.
        sFrequency = CStr(subkey.GetValue("UpdateFrequency"))
        sLastCheck = CStr(subkey.GetValue("LastCheck"))

        Debug.Print(sFrequency)
        Debug.Print(sLastCheck)

        If sFrequency <> "" Then
            iFrequency = Convert.ToInt32(sFrequency)
        Else
            iFrequency = 0
            subkey.SetValue("UpdateFrequency", iFrequency)
        End If
        If sLastCheck <> "" Then
            ' Parsed with the current culture, the same culture ToString used when the value was
            ' seeded, so reading relies on the culture being unchanged since then.
            dLastCheck = Convert.ToDateTime(sLastCheck)

        Else
            dLastCheck = Date.Today
            subkey.SetValue("LastCheck", dLastCheck.Date.ToString)

        End If

        Debug.Print(dLastCheck.ToString)
        Debug.Print(iFrequency.ToString)
        Return Nothing

ErrorTrap:
        With gvarErr
            .LogErr(.Number, MODULE_NAME & "Error_in_CheckRegistrySettings", 0)
            .SetLastError(.Number)
        End With
    End Function
End Class
End Namespace
