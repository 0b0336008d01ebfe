Imports Microsoft.Win32

''' <summary>The trial and registration rules that AppMain.Main applies to a release.</summary>
Public Class LicenseTests

  Shared Sub New()
    Isolate()
  End Sub

  ''' <summary>
  ''' Takes away the trial record (file and registry), so the next start is a first run. The
  ''' registry is the tests' own: test.runsettings gives them a HOME of their own.
  ''' </summary>
  Private Shared Sub ForgetTrial()
    File.Delete(Path.Combine(Application.UserAppDataPath, "WinPP.sys"))
    Dim software As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
    For Each name As String In software.GetSubKeyNames
      software.DeleteSubKeyTree(name)
    Next
  End Sub

  <Fact>
  Public Sub FirstRunStartsATrialThatHoldsForItsDaysAndNoLonger()
    ForgetTrial()
    Dim lic As New License
    Assert.True(lic.NoTrialInfo())
    lic.SetupTrial()
    Assert.False(lic.NoTrialInfo())
    Assert.True(lic.IsTrialPeriod(AppMain.TrialDays))
    Assert.False(lic.IsTrialPeriod(0))
  End Sub

  <Fact>
  Public Sub DeletingTheTrialFileEndsTheTrialWithoutStartingANewOne()
    ForgetTrial()
    Dim lic As New License
    lic.SetupTrial()
    File.Delete(Path.Combine(Application.UserAppDataPath, "WinPP.sys"))
    Assert.False(lic.IsTrialPeriod(AppMain.TrialDays))
    Assert.False(lic.NoTrialInfo())
  End Sub

  <Fact>
  Public Sub WrongRegistrationCodeIsRefused()
    Dim lic As New License
    Assert.False(lic.Register("Jane Doe", "1234-5678-9012-3456"))
    Assert.False(lic.IsRegistered())
  End Sub

End Class
