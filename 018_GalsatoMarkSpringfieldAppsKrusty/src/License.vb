' Manages the application's licensing from a Windows Forms dialog: a trial stamp, registration of
' a user name and code, and the dialog's view of both. SetupTrial writes one scrambled timestamp
' and its MD5 hash to a hidden file under the user's app data folder and to a registry key.
' GetTrialStartDate accepts the stamp only when the file and registry agree and the hash still
' matches. Register and IsRegistered store and recheck a name and code under a separate registry
' subkey. RefreshInfo reads the AppMain flags to choose between the registered, trial and expired
' layouts.
Option Strict On

Imports Microsoft
Imports System.Reflection
Imports System.Resources
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Galsato.Mark.Springfield.Libraries.LicenseLibrary
Imports Galsato.Mark.Springfield.Libraries.EncryptionLibrary

Public Class License
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Looks up the AppText resource strings that RefreshInfo formats into the dialog's labels and
	''' buttons.
	''' </summary>
	Private textRes As ResourceManager
	''' <summary>
	''' XORed into the file-time stamp when it is written and again when it is read. XOR is its own
	''' inverse, so the second application restores the original tick count.
	''' </summary>
	Const TRIAL_TIME_XOR_VALUE As Long = 2937809236702878
	Const REGISTRY_KEY_NAME As String = "SIASD"
	Const REGISTRY_TIME_VALUE_NAME As String = "MRTID"
	Const REGISTRY_HASH_VALUE_NAME As String = "MRHID"
	Const REGISTRY_REG_KEY_NAME As String = "Reg"
	Const REGISTRY_REGCODE_VALUE_NAME As String = "RegCode"
	Const REGISTRY_REGUSER_VALUE_NAME As String = "RegUser"
	Const TRIAL_FILE_NAME As String = "WinPP.sys"
	''' <summary>
	''' Folder that holds the trial file. It is set once in the constructor and shared by every
	''' trial method.
	''' </summary>
	Dim dataPath As String

	Public Sub New()
		MyBase.New()
		textRes = New ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", System.Reflection.Assembly.GetExecutingAssembly())

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		dataPath = Application.UserAppDataPath
	End Sub

	''' <summary>
	''' Returns the MD5 of the ASCII bytes of Key as 32 uppercase hex digits. The dashes that
	''' BitConverter puts between bytes are removed, so the result compares directly with the stored
	''' hash strings.
	''' </summary>
	Private Function CreateHash(ByVal Key As String) As String
		Dim str As String
		Dim bytMD5HashArray As Byte()
		Dim csp As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
		bytMD5HashArray = csp.ComputeHash(Encoding.ASCII.GetBytes(Key))
		str = BitConverter.ToString(bytMD5HashArray).Replace("-", "")
		Return str

	End Function
	''' <summary>
	''' A trial counts as valid only when GetTrialStartDate finds a consistent stamp, because it
	''' signals every failure with DateTime.MinValue.
	''' </summary>
	Public Function IsValidTrial() As Boolean
		Dim dtmTrialBegin As DateTime
		dtmTrialBegin = GetTrialStartDate()
		Return (dtmTrialBegin <> DateTime.MinValue)

	End Function
	''' <summary>
	''' The flag starts True and is cleared on each path that finishes normally. It stays True only
	''' when an exception interrupts the registry walk. For example, a missing company, product or
	''' version key makes OpenSubKey return Nothing, and the next call on it throws.
	''' </summary>
	Public Function NoTrialInfo() As Boolean
		Dim bolNoInfo As Boolean = True
		Dim strFile As String
		Dim rkRegKey As RegistryKey
		Try
			If (Not (IsValidTrial)) Then
				strFile = String.Concat(dataPath, "\", TRIAL_FILE_NAME)
				If (Not (File.Exists(strFile))) Then
					rkRegKey = Registry.CurrentUser
					rkRegKey = rkRegKey.OpenSubKey("Software")
					rkRegKey = rkRegKey.OpenSubKey(Application.CompanyName)
					rkRegKey = rkRegKey.OpenSubKey(Application.ProductName)
					rkRegKey = rkRegKey.OpenSubKey(Application.ProductVersion)
					rkRegKey = rkRegKey.OpenSubKey(REGISTRY_KEY_NAME)
					bolNoInfo = False
				Else
					bolNoInfo = False
				End If
			Else
				bolNoInfo = False
			End If
		Catch
		End Try
		Return bolNoInfo
	End Function

	''' <summary>
	''' Reads the stamp from two places and trusts it only if both agree. Any missing file, key or
	''' value, parse error or other exception yields DateTime.MinValue.
	''' </summary>
	Public Function GetTrialStartDate() As DateTime
		Dim lngTimeStamp As Long
		Dim strHashCode As String
		Dim strRegHashCode As String
		Dim dtm As DateTime
		Dim rkRegKey As RegistryKey
		Dim srdStreamReader As StreamReader
		Dim strFile As String
		Dim str0, str1 As String
		strFile = String.Concat(dataPath, "\", TRIAL_FILE_NAME)
		If (File.Exists(strFile)) Then
			Try
				srdStreamReader = File.OpenText(strFile)
				' The file holds two lines: the scrambled timestamp first, then its hash, matching
				' the order SetupTrial writes them.
				str0 = srdStreamReader.ReadLine
				strHashCode = srdStreamReader.ReadLine
				srdStreamReader.Close()

				rkRegKey = Registry.CurrentUser
				rkRegKey = rkRegKey.OpenSubKey("Software")
				rkRegKey = rkRegKey.OpenSubKey(Application.CompanyName)
				rkRegKey = rkRegKey.OpenSubKey(Application.ProductName)
				rkRegKey = rkRegKey.OpenSubKey(Application.ProductVersion)
				rkRegKey = rkRegKey.OpenSubKey(REGISTRY_KEY_NAME)
				str1 = Convert.ToString(rkRegKey.GetValue(REGISTRY_TIME_VALUE_NAME))
				strRegHashCode = Convert.ToString(rkRegKey.GetValue(REGISTRY_HASH_VALUE_NAME))

				' The file and registry copies must match each other. The hash must also match a
				' fresh MD5 of the timestamp text, so editing either copy alone, or only one of
				' the two values, invalidates the trial.
				If ((str1 = str0) AndAlso (strRegHashCode = strHashCode)) Then
					If (CreateHash(str1) = strRegHashCode) Then
						lngTimeStamp = Long.Parse(str1)
						lngTimeStamp = (lngTimeStamp Xor TRIAL_TIME_XOR_VALUE)
						dtm = DateTime.FromFileTime(lngTimeStamp)
						Return dtm
					End If
					Return DateTime.MinValue
				End If
				Return DateTime.MinValue

			Catch
				Return DateTime.MinValue
			End Try
		Else
			Return DateTime.MinValue
		End If

	End Function
	''' <summary>
	''' Stamps the current moment as the trial start and overwrites any earlier stamp in both the
	''' file and the registry. Nothing here is wrapped in Try, so an IO or registry error reaches
	''' the caller.
	''' </summary>
	Public Sub SetupTrial()
		Dim strFile As String
		Dim dtmAccessDates As DateTime
		Dim strHashCode As String
		Dim rkRegKey As RegistryKey
		Dim lngTimeStamp As Long
		Dim srwStreamWriter As StreamWriter
		lngTimeStamp = DateTime.Now.ToFileTimeUtc
		lngTimeStamp = (lngTimeStamp Xor TRIAL_TIME_XOR_VALUE)
		' The hash covers the decimal text of the already-scrambled value, the same string
		' GetTrialStartDate later hashes.
		strHashCode = CreateHash(lngTimeStamp.ToString)

		strFile = String.Concat(dataPath, "\", TRIAL_FILE_NAME)
		' Any earlier file is removed first so that CreateText starts from an empty file.
		If (File.Exists(strFile)) Then
			File.Delete(strFile)

		End If
		srwStreamWriter = File.CreateText(strFile)
		srwStreamWriter.WriteLine(lngTimeStamp.ToString)
		srwStreamWriter.WriteLine(strHashCode)

		srwStreamWriter.Close()
		File.SetAttributes(strFile, FileAttributes.Hidden Or FileAttributes.System)

		' Moves the file's creation, write and access times back from today by four years and ten
		' months, less 19 days.
		dtmAccessDates = DateTime.Today.AddYears(-4).AddMonths(-10).AddDays(19)
		File.SetCreationTime(strFile, dtmAccessDates)
		File.SetLastWriteTime(strFile, dtmAccessDates)
		File.SetLastAccessTime(strFile, dtmAccessDates)

		rkRegKey = Registry.CurrentUser
		' Software is opened writable because CreateSubKey needs write access on the parent.
		' CreateSubKey opens each level if it exists or creates it if not.
		rkRegKey = rkRegKey.OpenSubKey("Software", True)
		rkRegKey = rkRegKey.CreateSubKey(Application.CompanyName)
		rkRegKey = rkRegKey.CreateSubKey(Application.ProductName)
		rkRegKey = rkRegKey.CreateSubKey(Application.ProductVersion)
		rkRegKey = rkRegKey.CreateSubKey(REGISTRY_KEY_NAME)
		rkRegKey.SetValue(REGISTRY_TIME_VALUE_NAME, lngTimeStamp.ToString)
		rkRegKey.SetValue(REGISTRY_HASH_VALUE_NAME, strHashCode)

	End Sub

	''' <summary>
	''' The pair is stored only when the library accepts it. A rejected pair deletes any previously
	''' stored Reg subkey, with False suppressing the error if none exists. The result is True only
	''' when validation and both registry writes succeed.
	''' </summary>
	Public Function Register(ByVal UserName As String, ByVal Code As String) As Boolean
		Dim rv As Boolean = False
		If (SerialNumber.IsValidSerialNumber("PGSPODPLUS", UserName, Code)) Then
			Try

				Dim rk As RegistryKey
				rk = Registry.CurrentUser
				rk = rk.OpenSubKey("Software", True)
				rk = rk.CreateSubKey(Application.CompanyName)
				rk = rk.CreateSubKey(Application.ProductName)
				rk = rk.CreateSubKey(Application.ProductVersion)
				rk = rk.CreateSubKey(REGISTRY_REG_KEY_NAME)
				rk.SetValue(REGISTRY_REGCODE_VALUE_NAME, Code)
				rk.SetValue(REGISTRY_REGUSER_VALUE_NAME, UserName)
				rv = True

			Catch
			End Try


		Else
			Try
				Dim rk As RegistryKey
				rk = Registry.CurrentUser
				rk = rk.OpenSubKey("Software", True)
				rk = rk.CreateSubKey(Application.CompanyName)
				rk = rk.CreateSubKey(Application.ProductName)
				rk = rk.CreateSubKey(Application.ProductVersion)
				rk.DeleteSubKey(REGISTRY_REG_KEY_NAME, False)

			Catch
			End Try
		End If
		Return rv
	End Function

	''' <summary>
	''' Re-validates the stored name and code on every call instead of trusting a saved flag. A
	''' missing key throws inside the Try and leaves the result False.
	''' </summary>
	Public Function IsRegistered() As Boolean
		Dim rv As Boolean = False
		Try
			Dim strKey, strUser As String
			Dim rkRegKey As RegistryKey

			rkRegKey = Registry.CurrentUser
			rkRegKey = rkRegKey.OpenSubKey("Software")
			rkRegKey = rkRegKey.OpenSubKey(Application.CompanyName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductVersion)
			rkRegKey = rkRegKey.OpenSubKey(REGISTRY_REG_KEY_NAME)
			strKey = Convert.ToString(rkRegKey.GetValue(REGISTRY_REGCODE_VALUE_NAME))
			strUser = Convert.ToString(rkRegKey.GetValue(REGISTRY_REGUSER_VALUE_NAME))
			rv = Galsato.Mark.Springfield.Libraries.LicenseLibrary.SerialNumber.IsValidSerialNumber("PGSPODPLUS", strUser, strKey)
		Catch
		End Try
		Return rv
	End Function

	''' <summary>
	''' True while the start date plus the allowed days is not yet past. For a 30-day trial stamped
	''' at noon, it stays True until noon thirty days later. With no stamp the MinValue start leaves
	''' the sum far in the past, giving False.
	''' </summary>
	Public Function IsTrialPeriod(ByVal DaysAllowedForTrial As Integer) As Boolean
		Dim bolValidTrial As Boolean = False
		Try
			bolValidTrial = (GetTrialStartDate.AddDays(DaysAllowedForTrial) >= DateTime.Now)
		Catch

		End Try
		Return bolValidTrial
	End Function

	''' <summary>
	''' Returns an empty string when any key along the path is missing, because the resulting
	''' exception is swallowed.
	''' </summary>
	Public Function GetRegisteredUser() As String
		Dim strUser As String = ""
		Try
			Dim strKey As String
			Dim rkRegKey As RegistryKey

			rkRegKey = Registry.CurrentUser
			rkRegKey = rkRegKey.OpenSubKey("Software")
			rkRegKey = rkRegKey.OpenSubKey(Application.CompanyName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductVersion)
			rkRegKey = rkRegKey.OpenSubKey(REGISTRY_REG_KEY_NAME)
			strKey = Convert.ToString(rkRegKey.GetValue(REGISTRY_REGUSER_VALUE_NAME))
			strUser = strKey
		Catch

		End Try

		Return strUser
	End Function
	''' <summary>
	''' Same lookup as GetRegisteredUser, but for the stored code. It likewise falls back to an
	''' empty string.
	''' </summary>
	Public Function GetRegisteredCode() As String
		Dim strCode As String = ""
		Try
			Dim strKey As String
			Dim rkRegKey As RegistryKey

			rkRegKey = Registry.CurrentUser
			rkRegKey = rkRegKey.OpenSubKey("Software")
			rkRegKey = rkRegKey.OpenSubKey(Application.CompanyName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductName)
			rkRegKey = rkRegKey.OpenSubKey(Application.ProductVersion)
			rkRegKey = rkRegKey.OpenSubKey(REGISTRY_REG_KEY_NAME)
			strKey = Convert.ToString(rkRegKey.GetValue(REGISTRY_REGCODE_VALUE_NAME))
			strCode = strKey
		Catch

		End Try

		Return strCode
	End Function

	''' <summary>
	''' The layout depends on the AppMain flags, not on the registry, so callers must update those
	''' flags before calling this.
	''' </summary>
	Private Sub RefreshInfo()
		If AppMain.IsRegistered Then
			lblThankYou.Text = String.Format(textRes.GetString("REG_THANK_YOU"), Application.ProductName)
			lblMessage.Text = textRes.GetString("REG_MESSAGE")
			btnBuy.Visible = False
			btnRegister.Visible = False
			' Registered users see their stored name and code but cannot edit them, and the buy
			' and register buttons are hidden.
			txtName.ReadOnly = True
			txtCode.ReadOnly = True
			txtName.Text = GetRegisteredUser()
			txtCode.Text = GetRegisteredCode()
			btnClose.Text = textRes.GetString("BTN_OK")

		Else
			lblThankYou.Text = String.Format(textRes.GetString("TRY_THANK_YOU"), Application.ProductName)
			If AppMain.IsTrial Then
				Dim dtmStart As DateTime = GetTrialStartDate.AddDays(AppMain.TrialDays)
				' Time left in the trial, measured from the end of the trial period. For example,
				' 3 days and 5 hours remaining gives Days = 3 and Hours = 5.
				Dim tspDiff As TimeSpan = dtmStart.Subtract(DateTime.Now)

				' The arguments are passed in this order: a newline, the remaining days, the
				' remaining hours, then the product name.
				lblMessage.Text = String.Format(textRes.GetString("TRY_MESSAGE"), Environment.NewLine, tspDiff.Days.ToString, tspDiff.Hours.ToString, Application.ProductName)
				btnClose.Text = textRes.GetString("BTN_TRY")
			Else
				lblMessage.Text = String.Format(textRes.GetString("EXP_MESSAGE"), Environment.NewLine, Application.ProductName)
				btnClose.Text = textRes.GetString("BTN_OK")
			End If

		End If

	End Sub

	Private Sub License_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		RefreshInfo()
	End Sub

	Private Sub lnkWebsite_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
		Try
			Process.Start("http://www.vendor.example")
		Catch ex As Exception
			MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Try

	End Sub
	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
		Me.Close()


	End Sub

	Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
		If Register(txtName.Text, txtCode.Text) Then
			MessageBox.Show("Thank you for registering!", "Registration Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
			' The flag is set before RefreshInfo because RefreshInfo reads AppMain.IsRegistered to
			' pick the registered layout.
			AppMain.IsRegistered = True
			RefreshInfo()

		Else
			MessageBox.Show("The registration failed. Please be sure the name you entered is exactly the same as the name you registered with. Be sure to captilize all the same letters as well. Also, verify the registraion code you entered here matches the code that was sent to you. If you continue to have problems registering, please contact us.", "Registration Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)

		End If
	End Sub

	Private Sub btnBuy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuy.Click
		Try
			Process.Start("http://www.vendor.example/Products.aspx")

		Catch ex As Exception
			MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

		End Try
	End Sub

	''' <summary>
	''' Generates a fresh key pair and shows both keys as XML.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Dim strPrivateKeyXML As String
		Dim strPublicKeyXML As String

		If GenerateKeys(strPublicKeyXML, strPrivateKeyXML) Then
			MessageBox.Show("public key: " & strPublicKeyXML)
			MessageBox.Show("private key: " & strPrivateKeyXML)
		End If


	End Sub

	''' <summary>
	''' Round-trips the trimmed name text through Encrypt with a new public key and Decrypt with its
	''' private key. Both results are shown so they can be compared.
	''' </summary>
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Dim strPrivateKeyXML As String
		Dim strPublicKeyXML As String

		If GenerateKeys(strPublicKeyXML, strPrivateKeyXML) Then
			Dim strEncryptedData As String
			Dim strDecryptedData As String
			Dim strData As String = Me.txtName.Text.Trim
			strEncryptedData = Encrypt(strData, strPublicKeyXML)
			MessageBox.Show("Encrypted Data: " & strEncryptedData)
			strDecryptedData = Decrypt(strEncryptedData, strPrivateKeyXML)
			MessageBox.Show("Decrypted Data: " & strDecryptedData)


		End If


	End Sub
	''' <summary>
	''' Returns the ciphertext as hex text, the form that Decrypt expects as input.
	''' </summary>
	Private Function Encrypt(ByVal UnencryptedData As String, ByVal EncryptKeyXML As String) As String
		Dim crypto As Encryption.Asymmetric = New Encryption.Asymmetric(384)
		Dim edEncrypted As Encryption.Data
		edEncrypted = crypto.Encrypt(New Encryption.Data(UnencryptedData), EncryptKeyXML)

		Return edEncrypted.ToHex
	End Function

	''' <summary>
	''' Rebuilds the encrypted data from the hex produced by Encrypt and decrypts it with the
	''' private key XML.
	''' </summary>
	Public Function Decrypt(ByVal EncryptedData As String, ByVal DecryptKeyXML As String) As String

		Dim edEncrypted As New Encryption.Data
		edEncrypted.Hex = EncryptedData
		Dim crypto As Encryption.Asymmetric = New Encryption.Asymmetric(384)

		Return crypto.Decrypt(edEncrypted, DecryptKeyXML).ToString
	End Function
	''' <summary>
	''' Both outputs are blanked first, so a failure leaves them empty and returns False instead of
	''' throwing.
	''' </summary>
	Public Function GenerateKeys(ByRef OutPublicKeyXML As String, ByRef OutPrivateKeyXML As String) As Boolean
		Dim bolRetVal As Boolean = False
		OutPublicKeyXML = ""
		OutPrivateKeyXML = ""
		Try
			Dim crypto As Encryption.Asymmetric = New Encryption.Asymmetric
			Dim puXMLKey As Encryption.Asymmetric.PublicKey = New Encryption.Asymmetric.PublicKey
			Dim prXMLKey As Encryption.Asymmetric.PrivateKey = New Encryption.Asymmetric.PrivateKey

			crypto.GenerateNewKeyset(puXMLKey, prXMLKey)

			OutPublicKeyXML = puXMLKey.ToXml

			OutPrivateKeyXML = prXMLKey.ToXml

			bolRetVal = True
		Catch

			bolRetVal = False
		End Try

		Return bolRetVal
	End Function
End Class
