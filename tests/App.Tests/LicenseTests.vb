''' <summary>The trial and registration rules that AppMain.Main applies to a release.</summary>
Public Class LicenseTests

  Shared Sub New()
    Isolate()
  End Sub

  <Fact>
  Public Sub FirstRunStartsATrialThatHoldsForItsDaysAndNoLonger()
    ' Clears both the trial file and the registry, so NoTrialInfo is True until SetupTrial writes
    ' a new record.
    ForgetTrial()
    Dim lic As New License
    Assert.True(lic.NoTrialInfo())
    lic.SetupTrial()
    Assert.False(lic.NoTrialInfo())
    Assert.True(lic.IsTrialPeriod(AppMain.TrialDays))
    ' With zero days allowed, the same fresh trial already counts as over.
    Assert.False(lic.IsTrialPeriod(0))
  End Sub

  <Fact>
  Public Sub DeletingTheTrialFileEndsTheTrialWithoutStartingANewOne()
    ForgetTrial()
    Dim lic As New License
    lic.SetupTrial()
    ' Only the file goes and the registry part stays, so the record still exists but the trial
    ' counts as ended.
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
