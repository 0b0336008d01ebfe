Imports Galsato.Mark.Springfield.Libraries.DataLibrary

''' <summary>
''' Base class for iPod plugins - for the most part, consumers of this class just need to inherit from it and override the
''' appropriate methods.
''' </summary>
''' <remarks>
''' </remarks>
Public Class BasePlugin

#Region " Events "

  ''' <summary>
  ''' Tells the app or the form that we want to initiate a progress bar because something is taking a while (some kind of lengthy
  ''' calculation or something)
  ''' </summary>
  ''' <param name="Title">Form title to use</param>
  ''' <param name="Message">Message to display when the progress bar pops up</param>
  ''' <param name="MinimumValue">Minimum value to set for the progress bar that shows up</param>
  ''' <param name="MaximumValue">Maximum value to set for the progress bar</param>
  ''' <param name="CurrentValue">Starting value to set the progress bar to</param>
  ''' <param name="DisplayCancelButton">True to show a cancel button on the progress bar</param>
  ''' <remarks>
  ''' </remarks>
  Public Event ProgressStart(ByVal Title As String, ByVal Message As String, ByVal MinimumValue As Integer, ByVal MaximumValue As Integer, ByVal CurrentValue As Integer, ByVal DisplayCancelButton As Boolean)

  ''' <summary>
  ''' Tells the app or the form to update the progress bar 
  ''' </summary>
  ''' <param name="Message">Message to display on the progress bar</param>
  ''' <param name="CurrentValue">Current value of the process that is updating the progress bar - the progress bar tracks this value</param>
  ''' <remarks>
  ''' </remarks>
  Public Event ProgressUpdate(ByVal Message As String, ByVal CurrentValue As Integer)

  ''' <summary>
  ''' Tells the app or the form to hide the progress bar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Event ProgressStop()

  ''' <summary>
  ''' Tells the app or form that we want to show a message box
  ''' </summary>
  ''' <param name="Title">Message box title</param>
  ''' <param name="Message">Message to display</param>
  ''' <param name="DisplayCancelButton">True to display a cancel button on the message box, false to only show 'OK'</param>
  ''' <remarks>
  ''' </remarks>
  Public Event MessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)

  ''' <summary>
  ''' Tells the app or form to update the message box
  ''' </summary>
  ''' <param name="Message">Message text to display in the text area of the message box</param>
  ''' <remarks>
  ''' </remarks>
  Public Event MessageUpdate(ByVal Message As String)

  ''' <summary>
  ''' Tells the app or form to close the message box
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Event MessageStop()

  ''' <summary>
  ''' Tells the app or form that we're going to start downloading a file
  ''' </summary>
  ''' <param name="FileSize">Total number of bytes in the file</param>
  ''' <remarks>
  ''' </remarks>
  Public Event DownloadStart(ByVal FileSize As Integer)

  ''' <summary>
  ''' Tells hte app or form the current number of bytes downloaded so far of the file
  ''' </summary>
  ''' <param name="Progress">Current number of bytes downloaded from the file</param>
  ''' <remarks>
  ''' </remarks>
  Public Event DownloadUpdate(ByVal Progress As Integer)

#End Region

#Region " Protected Method Event Fires "

  ''' <summary>
  ''' Starts a progress bar on the main app
  ''' </summary>
  ''' <param name="Title">Title for the progress bar window</param>
  ''' <param name="Message">Message to display in the progress bar window</param>
  ''' <param name="MinimumValue">Minimum value to start the progress bar at</param>
  ''' <param name="MaximumValue">Maximum value to show on the progress bar</param>
  ''' <param name="CurrentValue">Current value to set the progress bar to</param>
  ''' <param name="DisplayCancelButton">True to display a cancel button on the progress bar window, false otherwise</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnProgressStart(ByVal Title As String, ByVal Message As String, ByVal MinimumValue As Integer, ByVal MaximumValue As Integer, ByVal CurrentValue As Integer, ByVal DisplayCancelButton As Boolean)
    ' VB lets only the declaring class raise an event, so derived plugins raise these events
    ' through the Protected On... methods.
    RaiseEvent ProgressStart(Title, Message, MinimumValue, MaximumValue, CurrentValue, DisplayCancelButton)
  End Sub

  ''' <summary>
  ''' Sends an update message to the main app to let it know what's going on during a lengthy process
  ''' </summary>
  ''' <param name="Message">Message to display on the progress bar window</param>
  ''' <param name="CurrentValue">Current value that we want to update the progress bar with</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnProgressUpdate(ByVal Message As String, ByVal CurrentValue As Integer)
    ' RaiseEvent runs the host's handlers synchronously on the calling thread, so this returns
    ' only after they finish.
    RaiseEvent ProgressUpdate(Message, CurrentValue)
  End Sub

  ''' <summary>
  ''' Tells the main app to shut down the progress bar window
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnProgressStop()
    RaiseEvent ProgressStop()
  End Sub

  ''' <summary>
  ''' Tells the main app to start a message box
  ''' </summary>
  ''' <param name="Title">Title to use for the message box app</param>
  ''' <param name="Message">Message to display in the message box</param>
  ''' <param name="DisplayCancelButton">Should we show a cancel button on the message box?</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnMessageStart(ByVal Title As String, ByVal Message As String, ByVal DisplayCancelButton As Boolean)
    RaiseEvent MessageStart(Title, Message, DisplayCancelButton)
  End Sub

  ''' <summary>
  ''' Tells the main app to update the text in the message box
  ''' </summary>
  ''' <param name="Message">Updated message text</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnMessageUpdate(ByVal Message As String)
    RaiseEvent MessageUpdate(Message)
  End Sub

  ''' <summary>
  ''' Tells the main app to close the message box
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnMessageStop()
    RaiseEvent MessageStop()
  End Sub

  ''' <summary>
  ''' Tells the main app to start a file download
  ''' </summary>
  ''' <param name="FileSize">Total number of bytes in the file</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnDownloadStart(ByVal FileSize As Integer)
    ' Internet raises its own DownloadStarted and DownloadProceeding events. Nothing here links
    ' them to these, so a plugin forwards them through OnDownloadStart and OnDownloadUpdate.
    RaiseEvent DownloadStart(FileSize)
  End Sub

  ''' <summary>
  ''' Tells the main app to update the current number of bytes downloaded for the file
  ''' </summary>
  ''' <param name="Progress">Current number of bytes downloaded so far</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub OnDownloadUpdate(ByVal Progress As Integer)
    RaiseEvent DownloadUpdate(Progress)
  End Sub

#End Region

#Region " Constructor "

  ''' <summary>
  ''' Every derived plugin's constructor runs this first, so the designer defaults apply unless a
  ''' subclass changes them. Those defaults are the system window background color and the Name
  ''' "BasePlugin".
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

#End Region

#Region " Member Variables "

  ''' <summary>
  ''' The Icon to display on the plugin when in the list of plugins on the toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _PluginIcon As System.Drawing.Icon

  ''' <summary>
  ''' The caption to display on the plugin when in the list of plugins on the toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _Caption As String = "Plugin"

  ''' <summary>
  ''' The short description of the plugin that we should display next cto the plugin icon and caption
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _ShortDescription As String

  ''' <summary>
  ''' True to indicate that an iPod must be connected for this plugin to function, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _RequiresiPod As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin requires an iPod that has notes/contacts options (i.e. not a 1G, 2G, or shuffle)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _RequiresiPodWithNotes As Boolean = False

  ''' <summary>
  ''' The drive with the iPod, in the format of X:\ where X is the drive letter (we assume drive letters are in upper case)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _iPodDrive As String

  ''' <summary>
  ''' The name of the iPod, as set up in the iPod itself (under Settings)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _iPodName As String

  ''' <summary>
  ''' True to indicate that this plugin should automatically be added into the list of user settings if the user hasn't chosen any
  ''' plugins yet
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _LoadByDefault As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin has a Sync method that can be called with the Outlook method
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _CanSync As Boolean

  ''' <summary>
  ''' True to indicate that this plugin can run ok with an iPod shuffle, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _WorksWithShuffle As Boolean = False

  ''' <summary>
  ''' The minimum version of the main application that is required to apply this plugin
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _ApplicationVersionRequired As String

  ''' <summary>
  ''' Information about this plugin's operation to display to the user. Note that ths may be different from the short description,
  ''' and may include how to use this plugin.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _Information As String

  ''' <summary>
  ''' Type of iPod that is currently connected (valid only if an iPod is connected)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _iPodType As iPod.iPodTypes

  ''' <summary>
  ''' Flag to indicate if the iPod is currently mounted.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _iPodMounted As Boolean

  ''' <summary>
  ''' Pointer to the window that shows this plugin's contents
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _MainForm As System.Windows.Forms.Form

  ''' <summary>
  ''' True to indicate that the user has cancelled an operation. Set via a call to ProgressCancelled.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _ProgressCancelled As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin has a Settings control available, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _HasSettingsControl As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin requires an Add button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _RequiresAddButton As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin requires a Edit button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _RequiresEditButton As Boolean = False

  ''' <summary>
  ''' True to indicate that this plugin requires a Remove button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private _RequiresRemoveButton As Boolean = False

  ''' <summary>
  ''' The 'noun' to use for the various actions that this plugin can do. For instance, if this plugin deals with folders,
  ''' set this value to the 'Folder' string; the main application will then automatically configure the Add button as 'Add Folder',
  ''' the Remove button as 'Remove Folder', and the Edit button as 'Edit Folder'.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _ActionNoun As String

  ''' <summary>
  ''' True to indicate that this plugin requires a custom button #1 to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _RequiresCustomButton1 As Boolean = False

  ''' <summary>
  ''' Icon to use on the custom button #1 (if needed).
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _CustomButton1Icon As System.Drawing.Icon

  ''' <summary>
  ''' Text to place on the custom button #1 (if needed).
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _CustomButton1Text As String

  ''' <summary>
  ''' The category this plugin belongs in. This determines what button on the Outlook Bar will be used to access this plugin.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _Category As String

  ''' <summary>
  ''' Flag to indicate that we should show the preview tab on this plugin
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected _ShowPreview As Boolean = True

#End Region

#Region " Public Properties "

  ''' <summary>
  ''' The Icon to display on the plugin when in the list of plugins on the toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("An icon used when showing this plugin in various lists - must include at least a 16x16, a 24x24, and a 32x32 version.")> _
  Public Property PluginIcon() As System.Drawing.Icon
    Get
      Return _PluginIcon
    End Get
    Set(ByVal Value As System.Drawing.Icon)
      _PluginIcon = Value
    End Set
  End Property

  ''' <summary>
  ''' The caption to display on the plugin when in the list of plugins on the toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Text to display when listing this plugin on various lists")> _
  Public Property Caption() As String
    Get
      Return _Caption
    End Get
    Set(ByVal Value As String)
      _Caption = Value
    End Set
  End Property

  ''' <summary>
  ''' The short description of the plugin that we should display next cto the plugin icon and caption
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("A one-line description of what this plugin does - displayed in various lists to let the user know what it does")> _
  Public Property ShortDescription() As String
    Get
      Return _ShortDescription
    End Get
    Set(ByVal Value As String)
      _ShortDescription = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that an iPod must be connected for this plugin to function, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set to true if this plugin requires an iPod to be connected for it to be able to work")> _
  Public Property RequiresiPod() As Boolean
    Get
      Return _RequiresiPod
    End Get
    Set(ByVal Value As Boolean)
      _RequiresiPod = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin requires an iPod that has notes/contacts options (i.e. not a 1G, 2G, or shuffle)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Flag indicating if this plugin requires an iPod that has notes ability (i.e. not 1G, 2G or shuffle)")> _
  Public Property RequiresiPodWithNotes() As Boolean
    Get
      Return _RequiresiPodWithNotes
    End Get
    Set(ByVal Value As Boolean)
      _RequiresiPodWithNotes = Value
    End Set
  End Property

  ''' <summary>
  ''' The drive with the iPod, in the format of X:\ where X is the drive letter (we assume drive letters are in upper case)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property iPodDrive() As String
    Get
      Return Me._iPodDrive
    End Get
    Set(ByVal Value As String)
      ' Stored as given. Nothing here checks the "X:\" format or the upper-case letter.
      Me._iPodDrive = Value
    End Set
  End Property

  ''' <summary>
  ''' The name of the iPod, as set up in the iPod itself (under Settings)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property iPodName() As String
    Get
      Return _iPodName
    End Get
    Set(ByVal Value As String)
      _iPodName = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin should automatically be added into the list of user settings if the user hasn't chosen any
  ''' plugins yet
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set to true if this plugin should automatically be loaded if the user hasn't selected any plugins yet.")> _
  Public Property LoadByDefault() As Boolean
    Get
      Return _LoadByDefault
    End Get
    Set(ByVal Value As Boolean)
      _LoadByDefault = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin has a Sync method that can be called with the Outlook method
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set this to true if this plugin has a synchronize method that can be called")> _
  Public Property CanSync() As Boolean
    Get
      Return _CanSync
    End Get
    Set(ByVal Value As Boolean)
      _CanSync = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin can run ok with an iPod shuffle, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set this to true if this plugin can work ok with an iPod shuffle")> _
  Public Property WorksWithShuffle() As Boolean
    Get
      Return _WorksWithShuffle
    End Get
    Set(ByVal Value As Boolean)
      _WorksWithShuffle = Value
    End Set
  End Property

  ''' <summary>
  ''' The minimum version of the main application that is required to apply this plugin
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("The minimum version number of the main application that is required to use this plugin.")> _
  Public Property ApplicationVersionRequired() As String
    Get
      Return _ApplicationVersionRequired
    End Get
    Set(ByVal Value As String)
      _ApplicationVersionRequired = Value
    End Set
  End Property

  ''' <summary>
  ''' Information about this plugin's operation to display to the user. Note that ths may be different from the short description,
  ''' and may include how to use this plugin.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Information about this plugin that will display below the toolbar to give the user an idea of what the plugin does and how to use it.")> _
  Public Property Information() As String
    Get
      Return _Information
    End Get
    Set(ByVal Value As String)
      _Information = Value
    End Set
  End Property

  ''' <summary>
  ''' Type of iPod that is currently connected (valid only if an iPod is connected)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property iPodType() As iPod.iPodTypes
    Get
      Return _iPodType
    End Get
    Set(ByVal Value As iPod.iPodTypes)
      ' Only meaningful while an iPod is connected. Nothing here clears it when the iPod goes
      ' away.
      _iPodType = Value
    End Set
  End Property

  ''' <summary>
  ''' Flag to indicate if the iPod is currently mounted.
  ''' </summary>
  ''' <remarks>The main processing loop is responsible for detecting when an iPod mounts and sending a signal to each
  ''' plugin through the iPodChanged method. If this property is set to false when this method is called, then the plugin
  ''' was notified that the iPod was unmounted. Plugins should probably disable any UI elements designed to interact with
  ''' the iPod until this property becomes true.</remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property iPodMounted() As Boolean
    Get
      Return _iPodMounted
    End Get
    Set(ByVal Value As Boolean)
      ' Setting this does not call iPodChanged; that call is made separately.
      _iPodMounted = Value
    End Set
  End Property

  ''' <summary>
  ''' Contains the path where plugins can store data to their heart's content.
  ''' </summary>
  ''' <remarks>This value is equal to whatever Application.UserAppDataPath is in the current context.</remarks>
  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property DataPath() As String
    Get
      ' Application.UserAppDataPath is built from the company, product name and product version,
      ' and is created if missing. Every plugin in the host gets the same folder, so file names
      ' must not collide. A new application version gets a new, empty folder.
      Return System.Windows.Forms.Application.UserAppDataPath
    End Get
  End Property

  ''' <summary>
  ''' Pointer to the window that shows this plugin's contents
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property MainForm() As System.Windows.Forms.Form
    Get
      Return _MainForm
    End Get
    Set(ByVal Value As System.Windows.Forms.Form)
      ' Held only as a reference. Setting it does not reparent or show this control.
      _MainForm = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that the user has cancelled an operation. Set via a call to ProgressCancelled.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property ProgressCancelled()
    Get
      ' The property has no declared type, so it returns Object and callers compare it
      ' late-bound.
      Return _ProgressCancelled
    End Get
    Set(ByVal Value)
      ' CType converts by VB rules, so a string such as "True" works. A value that cannot become
      ' Boolean throws InvalidCastException.
      _ProgressCancelled = CType(Value, Boolean)
      ' Runs after the field is updated, on every assignment, even when the value does not
      ' change. This flag is separate from Internet.ProgressCancelled, so setting it does not
      ' stop a download.
      CancelChanged()
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin has a Settings control available, false otherwise
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Does this plugin have a Settings control?")> _
  Public Property HasSettingsControl() As Boolean
    Get
      Return _HasSettingsControl
    End Get
    Set(ByVal Value As Boolean)
      _HasSettingsControl = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin requires an Add button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set this to True if this plugin needs an Add button to be available.")> _
  Public Property RequiresAddButton() As Boolean
    Get
      Return _RequiresAddButton
    End Get
    Set(ByVal Value As Boolean)
      _RequiresAddButton = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin requires a Edit button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set this to True if this plugin needs a Edit button to be available.")> _
  Public Property RequiresEditButton() As Boolean
    Get
      Return _RequiresEditButton
    End Get
    Set(ByVal Value As Boolean)
      _RequiresEditButton = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin requires a Remove button to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Set this to True if this plugin needs a Remove button to be available.")> _
  Public Property RequiresRemoveButton() As Boolean
    Get
      Return _RequiresRemoveButton
    End Get
    Set(ByVal Value As Boolean)
      _RequiresRemoveButton = Value
    End Set
  End Property

  ''' <summary>
  ''' The 'noun' to use for the various actions that this plugin can do. For instance, if this plugin deals with folders,
  ''' set this value to the 'Folder' string; the main application will then automatically configure the Add button as 'Add Folder',
  ''' the Remove button as 'Remove Folder', and the Edit button as 'Edit Folder'.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("The 'noun' to use in the text for the various actions that can be performed on this plugin (add, remove, and/or edit). This noun will be included in the text after the action verb. For instance, if the noun is 'Folder', the Add button would read 'Add Folder'.")> _
  Public Property ActionNoun() As String
    Get
      Return _ActionNoun
    End Get
    Set(ByVal Value As String)
      _ActionNoun = Value
    End Set
  End Property

  ''' <summary>
  ''' True to indicate that this plugin requires a custom button #1 to be shown in the main application toolbar
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("Flag to indicate if this plugin requires a custom button in the main application toolbar in addition to the normal add/remove/edit buttons.")> _
  Public Property RequiresCustomButton1() As Boolean
    Get
      Return _RequiresCustomButton1
    End Get
    Set(ByVal Value As Boolean)
      _RequiresCustomButton1 = Value
    End Set
  End Property

  ''' <summary>
  ''' Icon to use on the custom button #1 (if needed).
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("An icon used to display on custom button #1 - must include at least a 16x16 and a 24x24 version.")> _
  Public Property CustomButton1Icon() As System.Drawing.Icon
    Get
      Return _CustomButton1Icon
    End Get
    Set(ByVal Value As System.Drawing.Icon)
      _CustomButton1Icon = Value
    End Set
  End Property

  ''' <summary>
  ''' Text to place on the custom button #1 (if needed).
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("The text to display on custom button #1.")> _
  Public Property CustomButton1Text() As String
    Get
      Return _CustomButton1Text
    End Get
    Set(ByVal Value As String)
      _CustomButton1Text = Value
    End Set
  End Property

  ''' <summary>
  ''' The category this plugin belongs in. This determines what button on the Outlook Bar will be used to access this plugin.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(True), System.ComponentModel.Category("Plugin"), System.ComponentModel.Description("The category this plugin belongs to. This determines the Outlook Bar buttons that will be created.")> _
  Public Property Category() As String
    Get
      Return _Category
    End Get
    Set(ByVal Value As String)
      _Category = Value
    End Set
  End Property

  ''' <summary>
  ''' Flag to indicate that we should show the preview tab on this plugin
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  <System.ComponentModel.Browsable(False)> _
  Public Property ShowPreview() As Boolean
    Get
      Return _ShowPreview
    End Get
    Set(ByVal Value As Boolean)
      ' Unlike ProgressCancelled, the hook runs only on an actual change.
      If _ShowPreview <> Value Then
        _ShowPreview = Value
        ' Runs after the field is updated, so an override that reads ShowPreview sees the new
        ' value.
        ShowPreviewChanged()
      End If
    End Set
  End Property

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' Gets whether this plugin is included in synchronization with Microsoft Outlook
  ''' </summary>
  ''' <returns>Current Outlook synchronization status for this plugin</returns>
  ''' <remarks>
  ''' More information on the Outlook synchronization status: basically, every time a user calls the Synchronize command from the
  ''' main menu bar or the plugin's right-click menu, a check is done to see if the plugin should be included in synchronization at all.
  ''' When a synchronize command is issued, the main application will go through the list of installed plugins, call the plugin's
  ''' GetSyncStatus to find out whether or not the plugin should be included in synchronization, then it will automatically call the
  ''' plugin's Synchronize method to sync the plugin if the plugin is to be included. In order for a plugin to be included in
  ''' synchronization, three things have to happen: (1) The plugin's CanSync property needs to be set to true (indicating that this
  ''' plugin should be synchronized); (2) the GetSyncStatus must return true for this particular plugin; and (3) the SetSyncStatus
  ''' must have been called with its parameter set to true for this plugin in order for this plugin to be included in synchronization.
  ''' </remarks>
  Public Function GetSyncStatus() As Boolean
    Dim cPlugin As Plugin

    ' A new Plugin is built and its table loaded on every call, so nothing is cached on this
    ' control.
    cPlugin = New Plugin
    cPlugin.GetPluginTable()
    ' The plugin is keyed by its control Name, which InitializeComponent sets to "BasePlugin".
    ' Two plugins that keep that name share one sync entry.
    Return cPlugin.GetPluginSyncStatus(Me.Name)
  End Function

  ''' <summary>
  ''' Updates the Outlook synchronization status of this plugin; if the flag is true, will ensure that the plugin is part of the
  ''' synchronization group
  ''' </summary>
  ''' <param name="IncludeInSync">True to enable this plugin for synchronization, false to turn off automatic synchronization of
  ''' this plugin</param>
  ''' <remarks>
  ''' </remarks>
  Public Sub SetSyncStatus(ByVal IncludeInSync As Boolean)
    Dim cPlugin As Plugin

    cPlugin = New Plugin
    cPlugin.GetPluginTable()
    ' Uses the same Name key as GetSyncStatus, so renaming the control afterwards detaches it
    ' from the status stored here.
    cPlugin.UpdatePluginSyncStatus(Me.Name, IncludeInSync)
  End Sub

  ''' <summary>
  ''' Logs an activity into our Log Viewer system (might also display a message box with any important errors)
  ''' </summary>
  ''' <param name="Location">Plugin name and class/module and method name that is calling this log entry</param>
  ''' <param name="LogText">Text that is going into the log file</param>
  ''' <param name="IsError">Indicate whether or not this log entry is an error (which will be displayed in red on the log viewer)</param>
  ''' <param name="DisplayMessageBox">Set to true to display a message box for this log text, false not to - only set to true if
  ''' this is an error you really want the user to know about</param>
  ''' <remarks>
  ''' </remarks>
  Protected Sub WriteLog(ByVal Location As String, ByVal LogText As String, ByVal IsError As Boolean, ByVal DisplayMessageBox As Boolean)
    ' Plugins log through the same LogFile that the library uses for its own errors, such as
    ' failed downloads in Internet.
    LogFile.WriteLog(Location, LogText, IsError, DisplayMessageBox)
  End Sub

  ''' <summary>
  ''' Adds any extra code to handle when the plugin gets cut off by the user
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected Overridable Sub CancelChanged()
  End Sub

  ''' <summary>
  ''' Adds any code required for controls on the preview pane to change after the ShowPreview flag changes
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Protected Overridable Sub ShowPreviewChanged()
  End Sub

  ''' <summary>
  ''' A Synchronize method that can be called from a control. When called, should update the current closed window with the current
  ''' iPod (or, if no iPod is connected, the last iPod connected) and going with the database (most of the time)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub Synchronize()
  End Sub

  ''' <summary>
  ''' Called by the main form when an iPod has mounted - should reset anything the plugin has in the window when the iPod changes.
  ''' It's possible that the window is hidden when this method is called - if that's the case, ignore this call since the window
  ''' we are manipulating here isn't up at the moment and we'll have to re-sync the iPod when the window is up for the first time.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub iPodChanged()
  End Sub

  ''' <summary>
  ''' Called by the main form when an iPod has mounted - should remove anything the iPod has put into the iPod's disk.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub RemoveDataFromiPod()
  End Sub

  ''' <summary>
  ''' Method that gets called when the settings control is needed. Should create a copy of the control to be returned.
  ''' </summary>
  ''' <returns>The settings control we set up and configured for the form</returns>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Function GetSettingsControl() As PluginSettingsControl
  End Function

  ''' <summary>
  ''' Called when the settings have changed. This part of the code, other than setting options, will need to do the various
  ''' actions that we need when the settings change.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub SettingsChanged()
  End Sub

  ''' <summary>
  ''' Called when the user clicks on the add button in the main Savant toolbar (if this plugin can handle it)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub AddButtonClicked()

  End Sub

  ''' <summary>
  ''' Called when the user clicks on the edit button in the main Savant toolbar (if this plugin can handle it)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub EditButtonClicked()

  End Sub

  ''' <summary>
  ''' Called when the user clicks on the remove button in the main Savant toolbar (if this plugin can handle it)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub RemoveButtonClicked()

  End Sub

  ''' <summary>
  ''' Called when the user clicks on the custom button 1 in the main Savant toolbar (if this plugin can do something with it)
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Overridable Sub CustomButton1Clicked()

  End Sub

#End Region

End Class
