' Watches for disk drives being attached or removed through WMI and reports USB disks in message
' boxes. It also lists the removable drives, each keyed by a serial taken from its Plug and Play
' device ID, and copies a viewer deployment onto the chosen drive. That deployment is a license
' file, executables, an HTML page with its metadata, and point-cloud folders. StartDetection must
' run before Button1_Click stops the watcher. The usual order is Button2 to fill the list, then a
' selection, then Button3 to deploy. Button3 reads Server, HTML, Folder, Addpointclouds and
' meta_ds, which nothing in this class assigns.
Option Explicit On

Imports System.IO
Imports System.Management

Public Class frmUSB

    ''' <summary>
    ''' Compared with the caption of an unplugged USB disk; when they match, this field and
    ''' USBDriveLetter are both cleared.
    ''' </summary>
    Friend USBDriveName As String
    Friend USBDriveLetter As String
    ''' <summary>
    ''' Server is the source root, HTML is a file name directly under it, and Folder is a
    ''' point-cloud subfolder name under Server\pointclouds.
    ''' </summary>
    Friend HTML As String, Server As String, Folder As String
    ''' <summary>
    ''' Comma-separated point-cloud names; each may end in ".publish.xml", which is stripped before
    ''' copying.
    ''' </summary>
    Friend Addpointclouds As String
    ''' <summary>
    ''' Written out with its schema as "&lt;HTML&gt;.meta.xml" beside the deployed HTML page.
    ''' </summary>
    Friend meta_ds As DataSet

#Region "Properties"
    ''' <summary>
    ''' WithEvents lets Arrived attach through its Handles clause as soon as StartDetection assigns
    ''' a watcher.
    ''' </summary>
    Private WithEvents m_MediaConnectWatcher As ManagementEventWatcher
#End Region

    ''' <summary>
    ''' Set to the serial of the most recently plugged USB disk; nothing here reads it.
    ''' </summary>
    Private m_Serial As String = ""

#Region "Methods"

    Public Sub StartDetection()
        ' WITHIN 1 has WMI poll once a second. __InstanceOperationEvent also covers modification
        ' events, which fall to the Case Else branch in Arrived.
        Dim query As New WqlEventQuery("SELECT * FROM __InstanceOperationEvent WITHIN 1 WHERE TargetInstance ISA 'Win32_DiskDrive'")
        m_MediaConnectWatcher = New ManagementEventWatcher()
        m_MediaConnectWatcher.Query = query
        m_MediaConnectWatcher.Start()
    End Sub

    ''' <summary>
    ''' ManagementEventWatcher raises EventArrived on a background thread, not on the form's UI
    ''' thread.
    ''' </summary>
    Private Sub Arrived(ByVal sender As Object, ByVal e As EventArrivedEventArgs) Handles m_MediaConnectWatcher.EventArrived
        Dim EBO As ManagementBaseObject = e.NewEvent
        Dim MBO As ManagementBaseObject = DirectCast((EBO("TargetInstance")), ManagementBaseObject)
        Dim SN As String

        Select Case EBO.ClassPath.ClassName
            Case "__InstanceCreationEvent"
                If MBO("InterfaceType") = "USB" Then
                    SN = MBO("SerialNumber").ToString
                    m_Serial = SN


                    ' MBO("Name") is the disk DeviceID, such as \\.\PHYSICALDRIVE1, which
                    ' GetDriveLetterFromDisk resolves to its volume letters.
                    MsgBox(MBO("Caption") & " (Drive letter " & GetDriveLetterFromDisk(MBO("Name")) & " " & SN & ") has been plugged in")
                Else
                    MsgBox(MBO("InterfaceType"))
                End If
            Case "__InstanceDeletionEvent"
                If MBO("InterfaceType") = "USB" Then
                    MsgBox(MBO("Caption") & " has been unplugged")
                    If MBO("Caption") = USBDriveName Then
                        USBDriveLetter = ""
                        USBDriveName = ""
                    End If
                Else
                    MsgBox(MBO("InterfaceType"))
                End If
            Case Else
                MsgBox("nope: " & MBO("Caption"))
        End Select
    End Sub

    Private Function GetDriveLetterFromDisk(ByVal Name As String) As String
        Dim DriveLetters As String = ""
        ' WQL string literals need escaped backslashes, so \\.\PHYSICALDRIVE1 becomes
        ' \\\\.\\PHYSICALDRIVE1 before it goes into the query.
        Name = Replace(Name, "\", "\\")
        'http://support.microsoft.com/kb/311272
        Dim dquery As New ObjectQuery("ASSOCIATORS OF {Win32_DiskDrive.DeviceID=""" & Name & """} WHERE AssocClass = Win32_DiskDriveToDiskPartition")
        Dim dsearcher As New ManagementObjectSearcher(dquery)
        Dim dmo As ManagementObject

        Dim query As ObjectQuery
        Dim searcher As ManagementObjectSearcher
        Dim mo As ManagementObject

        ' Walks disk to partitions, then each partition to its logical disks, appending every
        ' volume name with a comma. A disk holding E: and F: yields "E:,F:", and a disk with no
        ' volumes yields "".
        For Each dmo In dsearcher.Get
            query = New ObjectQuery("ASSOCIATORS OF {Win32_DiskPartition.DeviceID=""" & dmo("DeviceID") & """} WHERE AssocClass = Win32_LogicalDiskToPartition")
            searcher = New ManagementObjectSearcher(query)
            For Each mo In searcher.Get
                DriveLetters &= mo("Name") & ","
            Next
        Next

        ' Removes the trailing comma left by the loop.
        Return DriveLetters.Trim(",")
    End Function
#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
   
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_MediaConnectWatcher.Stop()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Item Text is the drive root, such as "E:\", and item Name holds the serial. ImageIndex 1
    ''' marks an unselected item and 0 the selected one, and Tag holds the previously selected item.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Cursor = Cursors.WaitCursor
        Dim li As ListViewItem
        Me.ListView1.Items.Clear()
        Me.ListView1.Tag = Nothing
        For Each Drive In IO.DriveInfo.GetDrives()
            Debug.WriteLine(Drive.DriveType)
            Select Case Drive.DriveType
                Case IO.DriveType.Removable
                    li = Me.ListView1.Items.Add(Drive.Name)
                    ' Trimming "E:\" to "E:" matches the DeviceID format of Win32_LogicalDisk that
                    ' USBSerialNo compares against.
                    li.Name = GetUSBSerialNo(Drive.Name.TrimEnd("\"))
                    li.ImageIndex = 1
            End Select
        Next
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns "" when no disk owns the letter, otherwise the short serial from formatSerialNo.
    ''' </summary>
    Function GetUSBSerialNo(ByVal DriveLetter As String)
        Dim S As String = USBSerialNo(DriveLetter)
        If Trim(S) <> "" Then Return formatSerialNo(S) Else Return ""
    End Function
    ''' <summary>
    ''' Uses late-bound COM WMI to return the PNPDeviceID of the disk whose partition holds the
    ''' given removable volume. If nothing matches, the function's default, Nothing, is returned,
    ''' and GetUSBSerialNo's Trim turns that into "".
    ''' </summary>
    Function USBSerialNo(ByVal DriveLetter As String)
        Dim objWMIService, objitems, objitem, objDisk
        Dim PnPDeviceID As String
        Const REMOVABLE_DISK = 2 : Const strComputer = "."
        objWMIService = GetObject("winmgmts:{impersonationLevel=Impersonate}!//" & strComputer)
        objitems = objWMIService.ExecQuery("SELECT Caption, DeviceID,PNPDeviceID FROM Win32_DiskDrive")
        For Each objitem In objitems
            PnPDeviceID = objitem.PNPDeviceID
            objDisk = objWMIService.ExecQuery("ASSOCIATORS OF {Win32_DiskDrive.DeviceID='" & objitem.deviceid & "'} WHERE AssocClass = Win32_DiskDriveToDiskPartition")
            For Each objdsk In objDisk
                For Each vol In objWMIService.ExecQuery("ASSOCIATORS OF {Win32_DiskPartition.DeviceID='" & objdsk.deviceid & "'} WHERE AssocClass = Win32_LogicalDiskToPartition")

                    Debug.WriteLine(vol.deviceid.ToString)
                    If vol.deviceid = DriveLetter And vol.DriveType = REMOVABLE_DISK Then Return PnPDeviceID
                Next
            Next
        Next
    End Function
    ''' <summary>
    ''' Takes the last backslash segment of the ID and drops its final "&amp;" part. For
    ''' "USBSTOR\DISK&amp;VEN_X\ABC123&amp;0", the segment is "ABC123&amp;0", which splits into
    ''' ["ABC123","0"], so the result is "ABC123". A segment without "&amp;" is returned whole.
    ''' </summary>
    Function formatSerialNo(ByVal PnPID As String)
        Dim S
        S = Split(PnPID, "\")
        S = Split(S(UBound(S)), "&")
        If UBound(S) > 0 Then formatSerialNo = S(UBound(S) - 1) Else formatSerialNo = S(UBound(S))
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        ' The target is the drive root plus "geosync_viewer", for example "E:\geosync_viewer".
        Dim DriveLetter As String = ListView1.SelectedItems.Item(0).Text & "geosync_viewer"
        Call CreateFolder(DriveLetter)
        Me.Cursor = Cursors.WaitCursor
        Button3.Enabled = False
        ' If the folder could not be created, nothing is deployed.
        If Directory.Exists(DriveLetter) Then

            g_Form.DeployServer(DriveLetter)

            Dim L As String = ListView1.SelectedItems.Item(0).Name
            ' The license plaintext is "<random>|<serial>", using the serial stored in the item's
            ' Name, before it is encrypted.
            L = GenerateRandomNumber().ToString & "|" & L
            L = Encrypt(L, "LICENSE_KEY_PLACEHOLDER")
            File.WriteAllText(DriveLetter & "\geosync_usb.lic", L)

            ' Each Try block swallows its own failures, so one missing source file does not stop
            ' the later copy steps.
            Try
                File.Copy(Application.StartupPath & "\geosync_usb.exe", DriveLetter & "\GeoSync_USB.exe", True)
                File.Copy(Application.StartupPath & "\GMap.NET.Core.dll", DriveLetter & "\GMap.NET.Core.dll", True)
                File.Copy(Application.StartupPath & "\GMap.NET.WindowsForms.dll", DriveLetter & "\GMap.NET.WindowsForms.dll", True)
            Catch ex As Exception
            End Try

            'Copy the htm file
            Try
                File.Copy(Server & "\" & HTML, DriveLetter & "\server\" & HTML, True)
                meta_ds.WriteXml(DriveLetter & "\server\" & HTML & ".meta.xml", XmlWriteMode.WriteSchema)
            Catch ex As Exception

            End Try

            Call CreateFolder(DriveLetter & "\server\pointclouds")
            Call CreateFolder(DriveLetter & "\xyz_tiles")
            Call CreateFolder(DriveLetter & "\docs")

            ' This parses as (Folder = "") = False, so it is true only when Folder is non-empty.
            ' The additional point clouds are copied only inside this branch.
            If Folder = "" = False Then
                Try
                    ' cloud.js marks a point cloud already on the drive, so existing clouds are
                    ' not copied again.
                    If File.Exists(DriveLetter & "\server\pointclouds\" & Folder & "\cloud.js") = False Then
                        My.Computer.FileSystem.CopyDirectory(Server & "\pointclouds\" & Folder, DriveLetter & "\server\pointclouds\" & Folder, True)
                    End If
                Catch ex As Exception

                End Try

                'Copy the addpointclouds if they exist
                If Addpointclouds.Trim = "" = False Then
                    For Each pc As String In Addpointclouds.Split(",")
                        ' Lowercases and strips the suffix; for example, "Site_A.publish.xml"
                        ' becomes "site_a".
                        pc = pc.ToLower.Replace(".publish.xml", "")
                        Try
                            If File.Exists(DriveLetter & "\server\pointclouds\" & pc & "\cloud.js") = False Then

                                My.Computer.FileSystem.CopyDirectory(Server & "\pointclouds\" & pc, DriveLetter & "\server\pointclouds\" & pc, True)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            End If

        End If
        Me.Cursor = Cursors.Default
        Button3.Enabled = True
    End Sub

    ''' <summary>
    ''' Restores the previous item's icon through Tag, highlights the new item, and ticks CheckBox1
    ''' when the drive already holds a license file.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        CheckBox1.Checked = False
        If Me.ListView1.SelectedItems.Count > 0 Then
            Dim DriveLetter As String = ListView1.SelectedItems.Item(0).Text & "geosync_viewer"
            If Not Me.ListView1.Tag Is Nothing Then
                Dim li As ListViewItem = Me.ListView1.Tag
                li.ImageIndex = 1
            End If
            Dim S As ListViewItem = ListView1.SelectedItems.Item(0)
            S.ImageIndex = 0
            Me.ListView1.Tag = S
            Button3.Enabled = True
            CheckBox1.Checked = File.Exists(DriveLetter & "\geosync_usb.lic")
        End If
    End Sub
End Class
