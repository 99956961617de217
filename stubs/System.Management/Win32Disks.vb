' Part of the System.Management stand-in (WMI): the disk classes answered from this Linux machine.
'   Win32_DiskDrive      one per /sys/block disk (not loop/ram): DeviceID and Name "/dev/sdX", Caption (vendor and
'                        model), InterfaceType ("USB" when the device sits on a USB bus, else "SCSI"), SerialNumber
'                        (the device's serial, else the end of its /dev/disk/by-id name)
'   Win32_DiskPartition  one per partition of a disk: DeviceID "/dev/sdX1"
'   Win32_LogicalDisk    one per mounted file system: DeviceID and Name (the mount point), VolumeSerialNumber (the
'                        first eight hex digits of the file system UUID, which for FAT volumes is the volume serial
'                        number; Nothing for a file system without one)
' ASSOCIATORS OF links: Win32_DiskDriveToDiskPartition (disk to its partitions) and Win32_LogicalDiskToPartition
' (partition to the file systems mounted from it).

Imports System.IO

Namespace System.Management

    Friend NotInheritable Class Win32Disks
        Private Sub New()
        End Sub

        Private Const SysBlock As String = "/sys/block"

        <Runtime.InteropServices.DllImport("libc", EntryPoint:="realpath")>
        Private Shared Function c_realpath(ByVal path As String, ByVal resolved As IntPtr) As IntPtr
        End Function

        <Runtime.InteropServices.DllImport("libc", EntryPoint:="free")>
        Private Shared Sub c_free(ByVal p As IntPtr)
        End Sub

        ''' <summary>The path with every symbolic link resolved (libc realpath); the path itself when that fails.</summary>
        Private Shared Function RealPath(ByVal path As String) As String
            Dim p As IntPtr = c_realpath(path, IntPtr.Zero)
            If p = IntPtr.Zero Then Return path
            Try
                Return Runtime.InteropServices.Marshal.PtrToStringAnsi(p)
            Finally
                c_free(p)
            End Try
        End Function

        Friend Shared Function Instances(ByVal className As String) As List(Of ManagementObject)
            Select Case className.ToLowerInvariant()
                Case "win32_diskdrive" : Return DiskDrives()
                Case "win32_diskpartition" : Return DiskDrives().SelectMany(Function(d) Partitions(CStr(d("DeviceID")))).ToList()
                Case "win32_logicaldisk" : Return LogicalDisks(Nothing)
                Case Else : Return New List(Of ManagementObject)
            End Select
        End Function

        Friend Shared Function Associators(ByVal className As String, ByVal deviceId As String, ByVal assocClass As String) As List(Of ManagementObject)
            If className.Equals("Win32_DiskDrive", StringComparison.OrdinalIgnoreCase) AndAlso
               assocClass.Equals("Win32_DiskDriveToDiskPartition", StringComparison.OrdinalIgnoreCase) Then
                Return Partitions(deviceId)
            End If
            If className.Equals("Win32_DiskPartition", StringComparison.OrdinalIgnoreCase) AndAlso
               assocClass.Equals("Win32_LogicalDiskToPartition", StringComparison.OrdinalIgnoreCase) Then
                Return LogicalDisks(deviceId)
            End If
            Return New List(Of ManagementObject)
        End Function

        Private Shared Function ReadSys(ByVal path As String) As String
            Try
                If File.Exists(path) Then Return File.ReadAllText(path).Trim()
            Catch ex As Exception
            End Try
            Return ""
        End Function

        ''' <summary>Names in /dev/disk/by-xxx that link to a device, keyed by the device path.</summary>
        Private Shared Function LinksTo(ByVal folder As String, ByVal devicePath As String) As List(Of String)
            Dim names As New List(Of String)
            If Not Directory.Exists(folder) Then Return names
            For Each link As String In Directory.GetFiles(folder)
                Try
                    Dim target As String = RealPath(link)
                    If target = devicePath Then names.Add(Path.GetFileName(link))
                Catch ex As Exception
                End Try
            Next
            Return names
        End Function

        Private Shared Function DiskDrives() As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            If Not Directory.Exists(SysBlock) Then Return list
            For Each dir As String In Directory.GetDirectories(SysBlock).OrderBy(Function(s) s)
                Dim name As String = Path.GetFileName(dir)
                If name.StartsWith("loop") OrElse name.StartsWith("ram") OrElse name.StartsWith("zram") Then Continue For
                Dim dev As String = "/dev/" & name
                Dim vendor As String = ReadSys(Path.Combine(dir, "device/vendor"))
                Dim model As String = ReadSys(Path.Combine(dir, "device/model"))
                Dim sysPath As String = ""
                Try
                    sysPath = RealPath(dir)
                Catch ex As Exception
                End Try
                Dim byId As String = LinksTo("/dev/disk/by-id", dev).FirstOrDefault()
                Dim serial As String = ReadSys(Path.Combine(dir, "device/serial"))
                If serial = "" AndAlso byId IsNot Nothing Then
                    ' by-id names end in _SERIAL or _SERIAL-0:0
                    Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(byId, "_([^_]+?)(-\d+:\d+)?$")
                    If m.Success Then serial = m.Groups(1).Value
                End If
                Dim o As New ManagementObject("Win32_DiskDrive")
                o("DeviceID") = dev
                o("Name") = dev
                o("Caption") = (vendor & " " & model).Trim()
                o("InterfaceType") = If(sysPath.Contains("/usb"), "USB", "SCSI")
                o("SerialNumber") = serial
                list.Add(o)
            Next
            Return list
        End Function

        Private Shared Function Partitions(ByVal diskDeviceId As String) As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            Dim name As String = Path.GetFileName(diskDeviceId)
            Dim dir As String = Path.Combine(SysBlock, name)
            If Not Directory.Exists(dir) Then Return list
            For Each part As String In Directory.GetDirectories(dir).Where(Function(d) File.Exists(Path.Combine(d, "partition"))).OrderBy(Function(s) s)
                Dim o As New ManagementObject("Win32_DiskPartition")
                o("DeviceID") = "/dev/" & Path.GetFileName(part)
                list.Add(o)
            Next
            Return list
        End Function

        ''' <summary>Mounted file systems from /proc/mounts; only those mounted from partitionDeviceId when it is given.</summary>
        Private Shared Function LogicalDisks(ByVal partitionDeviceId As String) As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            If Not File.Exists("/proc/mounts") Then Return list
            Dim seen As New HashSet(Of String)
            For Each line As String In File.ReadAllLines("/proc/mounts")
                Dim f() As String = line.Split(" "c)
                If f.Length < 3 Then Continue For
                Dim device As String = f(0)
                Dim mountPoint As String = f(1).Replace("\040", " ")
                If mountPoint.StartsWith("/proc") OrElse mountPoint.StartsWith("/sys") OrElse mountPoint.StartsWith("/dev") OrElse mountPoint.StartsWith("/run") Then Continue For
                If device.StartsWith("/dev/") Then device = RealPath(device)
                If partitionDeviceId IsNot Nothing AndAlso device <> partitionDeviceId Then Continue For
                If Not seen.Add(mountPoint) Then Continue For
                Dim uuid As String = If(device.StartsWith("/dev/"), LinksTo("/dev/disk/by-uuid", device).FirstOrDefault(), Nothing)
                Dim o As New ManagementObject("Win32_LogicalDisk")
                o("DeviceID") = mountPoint
                o("Name") = mountPoint
                o("VolumeSerialNumber") = If(uuid Is Nothing, Nothing, uuid.Replace("-", "").ToUpperInvariant().PadRight(8, "0"c).Substring(0, 8))
                list.Add(o)
            Next
            Return list
        End Function
    End Class

End Namespace
