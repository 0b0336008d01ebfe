Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Public Class Settings
    Inherits PluginSettingsControl

#Region "Constructor & Other"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        AfterInitialize()


    End Sub

#End Region

#Region "Helper methods"
    Private Sub AfterInitialize()
        'Load settings
        Dim settingsDb As New Libraries.PluginLibrary.SettingsDB
        ' Boolean.Parse accepts only True or False, in any case, so any other stored text throws
        ' in the constructor. A missing key reads as false.
        Me.chkRemoveMissing.Checked = Boolean.Parse(settingsDb.GetSetting("FolderFile", "RemoveMissingFiles", "false"))
    End Sub

    Public Overrides Sub Save()
        'save settings
        Dim settingsDb As New Libraries.PluginLibrary.SettingsDB
        ' ToString writes True or False, which the Parse on load reads back.
        settingsDb.SetSetting("FolderFile", "RemoveMissingFiles", Me.chkRemoveMissing.Checked.ToString)
    End Sub

#End Region

End Class
