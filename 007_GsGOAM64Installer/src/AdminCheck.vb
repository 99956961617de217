Imports System.Security.Claims
Imports System.Security.Principal

''' <summary>
''' Whether this process runs with administrator rights, or the user could raise it to them (a user of the
''' Administrators group whose token holds that group for deny only until the UAC prompt). Under Mono the
''' administrator role is root.
''' </summary>
Public Class AdminCheck

    Private Const AdministratorsSid As String = "S-1-5-32-544"

    Public Shared Function IsRunningAsAdmin() As Boolean
        Dim principal As New WindowsPrincipal(WindowsIdentity.GetCurrent())
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    Public Shared Function CanElevateToAdmin() As Boolean
        Return WindowsIdentity.GetCurrent().Claims.Any(Function(c) c.Type = ClaimTypes.DenyOnlySid AndAlso c.Value = AdministratorsSid)
    End Function

End Class
