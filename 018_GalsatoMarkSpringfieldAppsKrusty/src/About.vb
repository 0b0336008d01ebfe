Option Explicit On

Imports System.Resources
Imports System.Reflection

''' <summary>
''' Summary description for About.
''' </summary>
Public Class About
   Private textRes As ResourceManager = New ResourceManager("Galsato.Mark.Springfield.Apps.Krusty.AppText", Assembly.GetExecutingAssembly())

	Public Sub New()
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
		' Runs after InitializeComponent because it overwrites and formats the texts the designer
		' has just set.
		AfterInitialize()
	End Sub

   Private Sub AfterInitialize()
      ' The designer text acts as a format template whose placeholder receives the product name.
      Me.lnkWeb.Text = String.Format(Me.lnkWeb.Text, Application.ProductName)
      Me.Text = textRes.GetString("TXT_ABOUT_TITLE") & " " & Application.ProductName
      Me.lblProductName.Text = Application.ProductName
      Me.lblVersion.Text = textRes.GetString("TXT_VERSION") & " " & Application.ProductVersion
      Dim copyrightAttr As AssemblyCopyrightAttribute = CType(Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
      Me.lblCopyright.Text = String.Format(textRes.GetString("TXT_COPYRIGHT"), copyrightAttr.Copyright.ToString())
      Dim descriptionAttr As AssemblyDescriptionAttribute = CType(Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute)
      Me.lblDescription.Text = descriptionAttr.Description.ToString()
      ' Order decides the status: registered wins over beta, and only a non-beta unregistered copy
      ' reports trial state, e.g. IsTrial False gives "Not Registered - Trial expired - please
      ' register".
      If (AppMain.IsRegistered) Then
         Me.lblRegistration.Text = "Registered"
      ElseIf (AppMain.IsBeta) Then
         Me.lblRegistration.Text = "Beta - expires on " & AppMain.BetaExpirationDate.ToLongDateString
      Else
         Me.lblRegistration.Text = "Not Registered"
         If (AppMain.IsTrial) Then
            Me.lblRegistration.Text &= " - Trial period"
         Else
            Me.lblRegistration.Text &= " - Trial expired - please register"
         End If
      End If
   End Sub

	Private Sub lnkWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWeb.LinkClicked
      ' A failure to open the site is reported in a message box instead of escaping the click
      ' handler.
      Try
         System.Diagnostics.Process.Start("http://www.podtools.example")
      Catch ex As Exception
         MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
   End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

End Class
