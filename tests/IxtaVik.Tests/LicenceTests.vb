Imports System.IO
Imports IxtaVik.Shared5
Imports Xunit

''' <summary>
''' The licence checks stay in force: a wrong key is refused, and with no licence file at the code's fixed
''' c:\_XGPersonalLayers\Common\Ixtavik paths every check refuses and leaves every feature off. The checks write to the
''' error log under c:\_xgpersonallayers\common\logs, which on this machine is a folder of the working folder: the
''' tests work in a temp folder.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "licencetests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Cwd As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        Environment.CurrentDirectory = m_Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = m_Cwd
        Process.Start("rm", "-rf " & m_Folder).WaitForExit()
    End Sub

    <Fact>
    Public Sub OldSchemeRefusesAWrongKeyAndAMissingLicence()
        Dim reg As New clsMSRegistration5
        Assert.False(reg.CheckRegistration("ABCDEFGH", "ABCDEFGH"))
        Assert.False(reg.CheckRegistration("ABCDEFGH", ""))
        Assert.False(reg.CheckRegistration(0))
    End Sub

    <Fact>
    Public Sub V10SchemeRefusesWithoutTheLicenceFile()
        Dim reg As New clsRegister10
        ' the refusal is logged in the log folder the error class makes itself
        Assert.False(reg.CheckforRegistration())
        Assert.Contains("CheckforRegistration - File not found", File.ReadAllText("c:/_xgpersonallayers/common/logs/XG_Error.log"))
        Assert.False(reg.Registered)
        ' the defaults leave features 1 to 15 off (0 would be on)
        Assert.DoesNotContain(0, reg.ActiveList.Skip(1))
    End Sub

    <Fact>
    Public Sub LicenceSettingsAreKeptInTheLicenceFile()
        Directory.CreateDirectory("c:/_XGPersonalLayers/Common/Ixtavik")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "XGLicense10.xgd"), "c:/_XGPersonalLayers/Common/Ixtavik/XGLicense10.xgd")
        Dim reg As New clsRegister10
        ' a setting not there yet is added with its default
        Assert.Equal("TRUE", reg.GetSetting("APPLICATIONUI", "TRUE"))
        reg.UpdateSetting("APPLICATIONUI", "FALSE")
        Assert.Equal("FALSE", reg.GetSetting("APPLICATIONUI", "TRUE"))
        ' with no licence row there is nothing to store a customer number in
        Assert.False(reg.UpdateLicense2("1234", "CODE"))
        Assert.False(reg.ClearInstallCode())
    End Sub

End Class
