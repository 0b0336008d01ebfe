' Starts the application in a fixed order: it sets the thread culture from a saved setting, allows
' one running instance through a named mutex, decides beta, registration and trial state, moves
' user data left by older versions, and then runs the main form. The shared flags it sets are read
' later by other forms such as the about box. An expired beta ends without showing the main form.
Option Explicit On

Imports System.Globalization
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Imports LicenseLibrary

Public Class AppMain

   Private Shared textRes As ResourceManager = New ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", Assembly.GetExecutingAssembly())
   Public Shared AppHelp As HelpProvider = New HelpProvider
   ''' <summary>
   ''' IsBeta starts True, but Main overwrites it from the assembly revision before any form is
   ''' shown.
   ''' </summary>
   Public Shared IsRegistered As Boolean = False
   Public Shared IsTrial As Boolean = False
   Public Shared IsBeta As Boolean = True
   Public Shared TrialDays As Integer = 15
   Public Shared BetaDays As Integer = 60
   Public Shared BetaExpirationDate As DateTime = DateTime.MinValue

   <STAThread()> _
   Public Shared Sub Main()
      Dim settings As New SettingsDB
      Dim culture As CultureInfo
      Dim language As String = settings.GetSetting(Application.ProductName, "Culture", Thread.CurrentThread.CurrentCulture.Name)

      ' Only English cultures are kept: a saved or system value such as "fr-FR" becomes "en-US",
      ' while "en-GB" stays.
      If Not language.StartsWith("en-") Then
         language = "en-US"
      End If

      ' Create a new CultureInfo object to control aspects of the current culture.
      culture = New CultureInfo(language)

      ' Assign the new CultureInfo object to the CurrentCulture property of the 
      ' current thread.
      Thread.CurrentThread.CurrentCulture = culture
      ' Setting the UI culture before any resource lookup makes every later textRes.GetString call
      ' use this culture.
      Thread.CurrentThread.CurrentUICulture = culture

      ' If this instance is already running do not launch another
      Dim isAppRunning As Boolean
      ' The third argument comes back True only when this call created the named mutex, so False
      ' means another instance already holds it.
      Dim mtx As New System.Threading.Mutex(True, Application.ProductName, isAppRunning)
      If Not isAppRunning Then
         MessageBox.Show(String.Format(textRes.GetString("MSG_APP_ALREADY_RUNNING"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
         Application.ExitThread()
      Else
         AppHelp.HelpNamespace = Application.StartupPath & "\" & Application.ProductName & ".chm"

         ' Check if should start minimized
         Dim minimized As Boolean = False

         If (minimized = False) Then
            minimized = Convert.ToBoolean(settings.GetSetting(Application.ProductName, "MinOnLaunch", "False"))
         End If

         Dim frm As Object = Nothing

         ' A nonzero revision number marks a beta build, and revision 0 marks a release.
         Dim version As Integer = Assembly.GetExecutingAssembly().GetName().Version.Revision
         IsBeta = (version <> 0)
         Dim betaExpired As Boolean = False

         If IsBeta Then
            ' check if beta has expired... 
            Dim appEXE As String = Application.ExecutablePath()
            Dim buildDate As DateTime = System.IO.File.GetLastWriteTime(appEXE)
            ' Expiry counts from the executable's last write time, so a file written 61 days ago
            ' has passed its 60-day limit and the app stops after this message.
            BetaExpirationDate = buildDate.AddDays(BetaDays)
            If DateTime.Compare(BetaExpirationDate, DateTime.Now) < 0 Then
               betaExpired = True
               MessageBox.Show(String.Format(textRes.GetString("MSG_BETA_EXPIRED"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
         End If

         ' Runs for a release, or for a beta still inside its window, and licensing is checked
         ' only for releases.
         If IsBeta = False OrElse betaExpired = False Then
            If (IsBeta = False) Then

               ' Check if yet registered or into trial period...
               Dim lic As New License()

               IsRegistered = lic.IsRegistered()

               If Not (IsRegistered) Then
                  ' Trial data is set up only when none exists yet, before the trial window is
                  ' tested against TrialDays.
                  If (lic.NoTrialInfo()) Then
                     lic.SetupTrial()
                  End If
                  IsTrial = lic.IsTrialPeriod(TrialDays)
               End If

               If Not (IsRegistered) AndAlso Not (IsTrial) Then
                  ' An expired trial is only announced, and the main form still opens below.
                  MessageBox.Show(String.Format(textRes.GetString("MSG_TRIAL_EXPIRED"), Application.ProductName), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
               End If
            End If

            CheckForUpgrade()

            'check for iTunes sync disabling
            If Convert.ToBoolean(settings.GetSetting(Application.ProductName, "DisplayiTunesSyncMsg", "true")) Then
               Dim disableiTunes As DisableiTunesSync = New DisableiTunesSync()
               disableiTunes.ShowDialog()
            End If

            frm = New MainForm()
            If (minimized) Then
               frm.WindowState = FormWindowState.Minimized
            End If
            Application.Run(frm)
         End If
      End If

      ' Keeps the mutex reachable until Main returns, so the garbage collector cannot release the
      ' single-instance name while Application.Run is still running.
      GC.KeepAlive(mtx)
	End Sub

   ''' <summary>
   ''' Only the first prior folder found is migrated, and it is deleted once every entry is
   ''' carried over. The list runs newest first, so the latest older data is the one kept.
   ''' </summary>
   Private Shared Sub CheckForUpgrade()
      ' Any error outside the per-entry handling is swallowed, so migration problems never stop
      ' startup.
      Try
         Dim knownVersions As String() = {"1.1.0.10", "1.1.0.9", "1.1.0.8", "1.1.0.7", "1.1.0.6", "1.1.0.5", "1.1.0.4", "1.1.0.3", "1.1.0.2", "1.1.0.1", "1.1.0.0", _
                                          "1.0.6.4", "1.0.6.3", "1.0.6.2", "1.0.6.1", "1.0.6.0", "1.0.5.0", "1.0.4.0", "1.0.3.0", "1.0.2.1", "1.0.2.0", "1.0.1.0", _
                                          "1.0.0.0"}

         ' Move data left in the user data folder of a prior version into the folder of the current version
         Dim newMyDocPodPlus As String = Application.UserAppDataPath
         Dim verpos As Integer = newMyDocPodPlus.IndexOf(Application.ProductVersion)
         If (verpos > 0) Then
            For Each version As String In knownVersions
               Dim prevMyDocPodPlus As String = newMyDocPodPlus.Substring(0, verpos) & version
               If System.IO.Directory.Exists(prevMyDocPodPlus) Then
                  Dim entries As String() = System.IO.Directory.GetFileSystemEntries(prevMyDocPodPlus)
                  Dim allCarried As Boolean = True
                  For Each entry As String In entries
                     Try
                        ' Entries whose path contains WinPP.sys are not carried over, yet they do
                        ' not clear allCarried, so they are removed with the old folder.
                        If entry.IndexOf("WinPP.sys") = -1 Then
                           Dim pos As Integer = entry.LastIndexOf(IO.Path.DirectorySeparatorChar)
                           Dim newEntry As String = newMyDocPodPlus & "\" & entry.Substring(pos + 1)
                           ' Subfolders are moved whole, while files are copied and never
                           ' overwrite a same-named file already in the new folder.
                           If System.IO.Directory.Exists(entry) Then
                              System.IO.Directory.Move(entry, newEntry)
                           ElseIf Not System.IO.File.Exists(newEntry) Then
                              System.IO.File.Copy(entry, newEntry, False)
                           End If
                        End If
                     Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                        ' Any failed entry keeps the old folder on disk, so the delete below
                        ' cannot lose it.
                        allCarried = False
                     End Try
                  Next
                  If allCarried Then
                     System.IO.Directory.Delete(prevMyDocPodPlus, True)
                  End If
                  Exit For
               End If
            Next
         End If

      Catch
      End Try
   End Sub

End Class
