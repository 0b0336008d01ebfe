Imports Galsato.Mark.Springfield.Libraries.DataLibrary

''' <summary>
''' Class to provide basic Internet functions for downloading files from the Internet.
''' </summary>
''' <remarks>
''' </remarks>
Public Class Internet

#Region " Events "

  ''' <summary>
  ''' Event that is fired once a download starts
  ''' </summary>
  ''' <param name="FileSize">Size of the file to download (in bytes)</param>
  ''' <remarks>
  ''' </remarks>
  Public Event DownloadStarted(ByVal FileSize As Integer)

  ''' <summary>
  ''' Event that is fired whenever a download has been updated (i.e. some number of bytes has been downloaded and now we can show what
  ''' percentage has been downloaded so far)
  ''' </summary>
  ''' <param name="Progress">Current number of bytes that have been downloaded so far</param>
  ''' <remarks>
  ''' </remarks>
  Public Event DownloadProceeding(ByVal Progress As Integer)

#End Region

#Region " Private Variables "

  Private _ProgressCancelled As Boolean = False

  ''' <summary>
  ''' Written by the callback thread and polled by WebDownloadToStringAsync. There is one pair per
  ''' instance, so only one async download can run per instance at a time.
  ''' </summary>
  Private downloadComplete As Boolean
  Private downloadData As String

#End Region

#Region " Properties "

  ''' <summary>
  ''' Flag indicating if the user has cancelled any operation this class is processing.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Property ProgressCancelled() As Boolean
    Get
      Return _ProgressCancelled
    End Get
    Set(ByVal Value As Boolean)
      ' Nothing in this class clears the flag once it is set. A cancelled instance makes no
      ' request in any later WebDownloadToFile until the flag is set back to False.
      _ProgressCancelled = Value
    End Set
  End Property

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' Sets up the Proxy (if any) according to the application settings.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Public Shared Sub SetupProxy()
    Dim objSettings As SettingsDB

    ' Settings are read fresh on each call, and every download method calls this first, so a
    ' changed proxy setting takes effect on the next download.
    objSettings = New SettingsDB

    ' Boolean.Parse accepts only "True" or "False", in any case. Any other stored value throws
    ' here, outside the Try, and the exception reaches the caller of the download method.
    If Boolean.Parse(objSettings.GetSetting("Proxy", "ProxyUsed", "false")) = True Then
      Try
        Dim PCredentials As System.Net.NetworkCredential
        Dim PProxy As System.Net.WebProxy
        Dim pass As String
        Dim addr As String
        Dim user As String
        Dim port As Integer

        addr = objSettings.GetSetting("Proxy", "ProxyAddress", "")
        ' A non-numeric port throws, is shown in the message box below, and leaves the global
        ' proxy as it was.
        port = Integer.Parse(objSettings.GetSetting("Proxy", "ProxyPort", "0"))
        user = objSettings.GetSetting("Proxy", "ProxyUserName", "")
        pass = objSettings.GetSetting("Proxy", "ProxyPassword", "")

        PCredentials = New System.Net.NetworkCredential(user, pass)
        PProxy = New System.Net.WebProxy(addr, port)
        PProxy.Credentials = PCredentials

        ' This sets the process-wide default proxy, so it applies to every later WebRequest in
        ' the application that sets no proxy of its own, not just to this class. It stays in
        ' effect for the rest of the process.
        System.Net.GlobalProxySelection.Select = PProxy
      Catch ex As Exception
        System.Windows.Forms.MessageBox.Show(ex.Message, System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Accepts a web URL, downloads it to a local file, then returns "OK" if successful. If unsuccessful, returns a NULL value.
  ''' </summary>
  ''' <param name="WebURL">URL to download</param>
  ''' <param name="LocalFile">Name of the local file to write</param>
  ''' <returns>"OK" if the file was written completely</returns>
  ''' <remarks>
  ''' </remarks>
  Public Function WebDownloadToFile(ByVal WebURL As String, ByVal LocalFile As String) As String
    Dim BytesRead As Integer
    Dim Buffer As Byte()
    Dim DirectoryName As String
    Dim LastSlashPos As Integer
    Dim LocalStream As IO.Stream
    Dim FileSize As Integer
    Dim RemoteStream As IO.Stream
    Dim WebRequest As System.Net.WebRequest
    Dim WebResponse As System.Net.WebResponse
    Dim ReturnValue As String = Nothing

    'Setting up some starting variables
    Buffer = New Byte(1023) {}
    DirectoryName = ""

    Try
      'Set up the proxy stuff if we are using a proxy to download the file
      SetupProxy()

      ' An instance that is already cancelled returns Nothing without making a request.
      If _ProgressCancelled = False Then
        'Set up the web request and response objects, and put the response into a data stream
        WebRequest = System.Net.WebRequest.Create(WebURL)
        WebResponse = WebRequest.GetResponse
        RemoteStream = WebResponse.GetResponseStream

        'Once we have the stream, get the file size of what we are downloading
        FileSize = CType(WebResponse.ContentLength, Integer)

        'Find the last backslash so we can get the directory structure
        LastSlashPos = LocalFile.LastIndexOf("\")

        'If we have a slash, we'll create the directory structure (if it's not already there)
        If LastSlashPos > -1 Then
          ' For "C:\Music\a.mp3" this gives "C:\Music". A path with no backslash is written
          ' relative to the current directory.
          DirectoryName = LocalFile.Substring(0, LastSlashPos)

          'Check to see if the directory structure we want exists
          If Not IO.Directory.Exists(DirectoryName) Then
            'Doesn't exist - create it
            IO.Directory.CreateDirectory(DirectoryName)
          End If
        End If

        'Here's where we'll actually get the file from the remote stream and write it out to a local stream
        'Fire off an event to let the consumer of this class know how big the file is
        RaiseEvent DownloadStarted(FileSize)

        'Create our local file (this will overwrite anything, if necessary)
        Dim TotalBytesRead As Integer = 0
        ' The file is created only after the response has arrived, so a request that fails
        ' leaves any existing file untouched.
        LocalStream = IO.File.Create(LocalFile)

        ' Cancellation is checked only between 1 KB reads. A cancelled download leaves the
        ' partial file on disk and returns Nothing.
        While Not _ProgressCancelled
          'Read in 1KB
          BytesRead = RemoteStream.Read(Buffer, 0, 1024)

          ' Read returns 0 only at the end of the response stream. A short positive count is
          ' normal and is written as it is.
          If BytesRead <= 0 Then
            Exit While
          End If

          LocalStream.Write(Buffer, 0, BytesRead)

          'Fire off an event to let the consumer of this class know how many bytes we have so far
          TotalBytesRead += BytesRead
          ' No event is raised once the running count reaches FileSize. None is raised at all
          ' when the server sends no Content-Length, because ContentLength is then -1.
          If TotalBytesRead < FileSize Then
            RaiseEvent DownloadProceeding(TotalBytesRead)
          End If
        End While

        'Success!
        If _ProgressCancelled = False Then
          ReturnValue = "OK"
        End If
      End If
    Catch ex As Exception
      ' Any failure, whether in the request, the directory or the write, ends here. The method
      ' then returns Nothing and the caller sees no exception.
      LogFile.WriteLog("PluginLibrary.Internet.WebDownloadToFile", ex.Message, True, True)
    Finally
      If Not LocalStream Is Nothing Then LocalStream.Close()
      If Not RemoteStream Is Nothing Then RemoteStream.Close()
      If Not WebResponse Is Nothing Then WebResponse.Close()
    End Try

    ' Returns "OK" only when the read loop ended without cancellation, and Nothing otherwise.
    Return ReturnValue
  End Function

  ''' <summary>
  ''' Gets the HTML (or XML, or whatever) that is returned by the web URL passed in.
  ''' </summary>
  ''' <param name="WebURL">Location on the web site to get the file from</param>
  ''' <returns>The string of data that was downloaded</returns>
  ''' <remarks>This method does NOT deal with asynchronous requests and flag downloadResponse. Thus, the
  ''' web call is made synchronously (i.e. the calling code will block until it gets the file back of the
  ''' web site completely times out). Note that if this method is used, the calling code should also handle
  ''' web exceptions. This can be eliminated by using the VB friendly function WebDownloadToStringAsync
  ''' below (which, behind the scenes, adds error handling to this call which shows generic error messages.</remarks>
  Public Function WebDownloadToString(ByVal WebURL As String) As String
    ' There is no Try in this method, so web and I/O exceptions reach the caller.
    SetupProxy()

    Dim webRequest As System.Net.HttpWebRequest
    Dim webResponse As System.Net.HttpWebResponse
    Dim webStream As IO.Stream
    Dim streamReader As IO.StreamReader
    Dim webData As String

    ' Create returns the request type for the URL's scheme. Assigning it to HttpWebRequest fails
    ' with InvalidCastException for non-HTTP URLs such as file:.
    webRequest = System.Net.HttpWebRequest.Create(WebURL)
    webResponse = webRequest.GetResponse
    webStream = webResponse.GetResponseStream
    ' The text is decoded as UTF-8, with byte-order-mark detection, not by the charset the
    ' server declares.
    streamReader = New IO.StreamReader(webStream)
    webData = streamReader.ReadToEnd

    streamReader.Close()
    webStream.Close()

    Return webData
  End Function

  ''' <summary>
  ''' Gets the HTML (or XML, or whatever) that is returned by the web URL passed in.
  ''' </summary>
  ''' <param name="WebURL">Location on the web site to get the file from</param>
  ''' <returns>The string of data that was downloaded</returns>
  ''' <remarks>This method deals with asynchronous requests and flag downloadResponse. Thus, the
  ''' web call is processed asynchronously (i.e. the calling code will be updated as soon as the web
  ''' request is complete). Note this is the only class method that directly manipulates the current
  ''' form values, and as such this method should be called from the main UI thread. If this method is
  ''' not called from the main UI thread, errors will occur.</remarks>
  Public Function WebDownloadToStringAsync(ByVal WebURL As String) As String
    ' These are reset before each call. If a second call starts on this instance while one is
    ' waiting, it resets them under the first wait.
    downloadComplete = False
    downloadData = ""

    'Create a delegate that will be our call back
    Dim aresult As IAsyncResult
    Dim callBack As New AsyncCallback(AddressOf DownloadResponse)
    Dim request As System.Net.HttpWebRequest

    SetupProxy()

    'Create the http request object
    request = System.Net.WebRequest.Create(WebURL)

    'Get the request object to prepare to give us a response and once one comes back, call back the delegate we assigned previously
    aresult = request.BeginGetResponse(callBack, request)

    'Loop until the download completes
    Do
      ' Pumps window messages so the UI stays responsive. This also lets UI handlers run during
      ' the wait, including handlers that call this method again.
      Application.DoEvents()
      ' The result is picked up up to 150 ms after the callback finishes. There is no timeout,
      ' so the wait ends only when DownloadResponse sets downloadComplete.
      Threading.Thread.Sleep(150)
    Loop While Not downloadComplete

    'Return what we got from the web site
    Return downloadData
  End Function

  ''' <summary>
  ''' Creates a WebResponse delegate in response to an asynchronous web request - monitors the web request, and
  ''' once complete, pulls out the web data.
  ''' </summary>
  ''' <param name="ar">WebRequest object</param>
  ''' <remarks>To allow the malleable WebDownloadToStringAsync (which strives to deal easily with any asynchronous
  ''' web-related messages), errors are trapped right within this method. If we can find a way to allow external
  ''' libraries more control over how the responses to web requests are handled, we can remove this try/catch clause
  ''' to let the consumer of this code define their own error catching behavior. Originally, no error catchers were
  ''' put in. Later, they were added because calls to sites that didn't respond before time ran out were causing
  ''' general protection faults. If you're using this routine, make sure you call in from only one thread at a time;
  ''' if more than one web call is made simultaneously to this function, I can't guarantee proper operation.</remarks>
  Private Sub DownloadResponse(ByVal ar As IAsyncResult)
    Dim reader As System.IO.StreamReader = Nothing
    Dim response As System.Net.WebResponse = Nothing
    Dim stream As IO.Stream = Nothing
    Try
      Dim webData As String
      Dim request As System.Net.WebRequest

      'When we get the main thread back, get the request object
      request = CType(ar.AsyncState, System.Net.WebRequest)

      'We used the request object to create a response object
      response = request.EndGetResponse(ar)

      'Now, create a stream out of the response object
      stream = response.GetResponseStream

      'Then create a stream reader to read the data in
      reader = New System.IO.StreamReader(stream)

      'Finally, read in the data and exit
      webData = reader.ReadToEnd()
      ' Closing frees the connection; unclosed responses use up the two a host allows.
      response.Close()
      ' Stored before the Finally sets downloadComplete, so the waiting loop never returns
      ' before the data is in place.
      downloadData = webData
    Catch ex As Exception
      MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    Finally
      ' Set in Finally so the waiting loop also ends on failure. The caller then gets the empty
      ' string that was set at the start.
      downloadComplete = True
      If Not reader Is Nothing Then reader.Close()
      If Not stream Is Nothing Then stream.Close()
      If Not response Is Nothing Then response.Close()
    End Try

  End Sub

#End Region

End Class
