' Shows an OPML directory as a checkable tree and returns the links the user picks. On load the
' form downloads OPMLUrl and rewrites bare ampersands, apostrophes and a stylesheet instruction so
' the text parses. It then turns outline elements into TreeNodes, starting below StartPath when
' one is set. Outlines whose URL ends in .opml get a placeholder child and are loaded into that
' node by the same LoadOPML when first expanded. Checking a node expands and checks its whole
' subtree, and OK copies each checked non-OPML link into SelectedLinks before closing with OK, or
' with Cancel if none, while events report each download's start, end and failures.
Imports System.IO
Imports System.Xml
Imports Galsato.Mark.Springfield.Libraries.MainLibrary


Partial Public Class OPMLBrowser
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' AfterInitialize runs after InitializeComponent and builds the SelectedLinks table, so the
    ''' table and its columns exist as soon as the form is constructed, before any load or OK click
    ''' fills it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AfterInitialize()

    End Sub

#End Region

#Region " Class Declarations "

    ''' <summary>
    ''' Used here only to download each OPML document as a string in LoadOPML.
    ''' </summary>
    Private iLib As New Internet
    ''' <summary>
    ''' True while LoadOPML turns XML into nodes; tvwItems_BeforeExpand ignores expansions during
    ''' that time, so no nested download starts mid-parse. LoadOPML's Finally resets it even after
    ''' an error.
    ''' </summary>
    Private loading As Boolean = False

#End Region

#Region " Private Methods "

    Private Sub AfterInitialize()
        ' Each row holds one chosen link: its node text, its URL and its full tree path.
        _SelectedLinks = New DataTable("link")
        _SelectedLinks.Columns.Add("description", Type.GetType("System.String"))
        _SelectedLinks.Columns.Add("url", Type.GetType("System.String"))
        _SelectedLinks.Columns.Add("path", Type.GetType("System.String"))
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Address of the top-level OPML document; when Nothing or empty at load time nothing is
    ''' downloaded and the tree stays empty.
    ''' </summary>
    Private _OPMLUrl As String
    Public Property OPMLUrl() As String
        Get
            Return _OPMLUrl
        End Get
        Set(ByVal Value As String)
            _OPMLUrl = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the directory name in OPMLDownloadingDirectory for the top-level download only;
    ''' branch downloads pass the node text instead.
    ''' </summary>
    Private _Title As String = "OPML Directory"
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Backslash-separated chain of outline text values, e.g. "News\Tech"; LoadOPML then loads only
    ''' the children of the outline reached by following it, and an empty value loads the whole
    ''' document.
    ''' </summary>
    Private _StartPath As String = ""
    Public Property StartPath() As String
        Get
            Return _StartPath
        End Get
        Set(ByVal Value As String)
            _StartPath = Value
        End Set
    End Property

    ''' <summary>
    ''' A table assigned here must keep the description, url and path columns, because AddChildNodes
    ''' fills rows by those names; btnOK_Click clears it before refilling.
    ''' </summary>
    Private _SelectedLinks As DataTable
    Public Property SelectedLinks() As DataTable
        Get
            Return _SelectedLinks
        End Get
        Set(ByVal Value As DataTable)
            _SelectedLinks = Value
        End Set
    End Property

    Private _ProgressCancelled As Boolean = False
    Public Property ProgressCancelled() As Boolean
        Get
            Return _ProgressCancelled
        End Get
        Set(ByVal Value As Boolean)
            _ProgressCancelled = Value
        End Set
    End Property

#End Region

#Region " Event Argument Declarations "

    ''' <summary>
    ''' Raised when LoadOPML throws, for instance when the text still is not well-formed XML; the
    ''' two website errors are raised instead when the download result starts with ERROR.
    ''' </summary>
    Public Event OPMLBranchAccessError()
    Public Event OPMLWebsiteForbiddenError()
    Public Event OPMLWebsiteAccessError()
    ''' <summary>
    ''' Raised from LoadOPML's Finally after every call, whatever the outcome, so it pairs with each
    ''' earlier OPMLDownloadingDirectory.
    ''' </summary>
    Public Event OPMLDownloadingDirectoryComplete()
    Public Event OPMLDownloadingDirectory(ByVal OPMLName As String)

#End Region

#Region " Form Events "

    Private Sub OPMLBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If OPMLUrl IsNot Nothing AndAlso OPMLUrl.Length > 0 Then

            'check for proxy server
            Internet.SetupProxy()

            ' Loads into the tree root. When nothing ends up at the top level, whether from a
            ' failed download, unparsable XML, an unmatched StartPath or an empty document, the
            ' form closes itself at once.
            Me.LoadOPML(Nothing, OPMLUrl, Title, StartPath)
            If tvwItems.GetNodeCount(False) = 0 Then
                Me.Close()
            End If

        End If
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Adds the document's outline elements under NodeToLoad or, when NodeToLoad is Nothing, under
    ''' a detached placeholder whose children move into tvwItems at the end. Per-node errors are
    ''' shown in a message box and parsing goes on; an exception from the reader itself, such as an
    ''' XmlException from objX.Read, ends the call through the outer Catch.
    ''' </summary>
    Private Sub LoadOPML(ByVal NodeToLoad As TreeNode, ByVal OPMLUrl As String, ByVal OPMLName As String, ByVal StartPath As String)
        Try

            RaiseEvent OPMLDownloadingDirectory(OPMLName)
            Dim Response As String = iLib.WebDownloadToStringAsync(OPMLUrl)
            ' A download result starting with ERROR is treated as failure and handled in the Else
            ' branch.
            If Not Response.StartsWith("ERROR") Then
                Dim i As Integer

                'strip off false text at start of XML document
                If Not Response.StartsWith("<?") Then
                    ' For example "junk<?xml version..." is cut so the text starts at "<?xml";
                    ' with no "<?" anywhere the text is left unchanged.
                    i = Response.IndexOf("<?")
                    If i > -1 Then
                        Response = Response.Substring(i)
                    End If
                End If

                'solve known XML issue
                Response = Response.Replace("<?xml:stylesheet", "<?xml-stylesheet")

                'fix improper ampersends
                Dim indx As Integer = 0
                Dim indx2, indx3, indx4 As Integer
                Do
                    indx = Response.IndexOf("=""http://", indx + 1)
                    If indx > -1 Then
                        indx2 = Response.IndexOf("""", indx + 5)
                        If indx2 > -1 Then
                            indx3 = Response.IndexOf("&", indx)
                            Do While indx3 > -1 AndAlso indx3 < indx2
                                indx4 = Response.IndexOf(";", indx3)
                                If indx4 = -1 OrElse indx4 > indx2 Then
                                    'improper ampersend found within href bracket
                                    Response = Response.Substring(0, indx3) & "&amp;" & Response.Substring(indx3 + 1)
                                    ' The replacement is four characters longer, so the
                                    ' closing-quote index moves by 4 to keep bounding the same
                                    ' value.
                                    indx2 += 4
                                End If
                                ' Searching from indx3+1 steps over the "&" that now begins
                                ' "&amp;".
                                indx3 = Response.IndexOf("&", indx3 + 1)
                            Loop
                        End If
                    End If
                Loop While indx > -1
                indx = 0
                Do
                    ' Same escaping for text attribute values, with the closing quote searched
                    ' from indx+8.
                    indx = Response.IndexOf(" text=""", indx + 1)
                    If indx > -1 Then
                        indx2 = Response.IndexOf("""", indx + 8)
                        If indx2 > -1 Then
                            indx3 = Response.IndexOf("&", indx)
                            Do While indx3 > -1 AndAlso indx3 < indx2
                                indx4 = Response.IndexOf(";", indx3)
                                If indx4 = -1 OrElse indx4 > indx2 Then
                                    'improper ampersend found within text bracket
                                    Response = Response.Substring(0, indx3) & "&amp;" & Response.Substring(indx3 + 1)
                                    indx2 += 4
                                End If
                                indx3 = Response.IndexOf("&", indx3 + 1)
                            Loop
                        End If
                    End If
                Loop While indx > -1
                indx = 0
                ' Only the first apostrophe in each text value is replaced, e.g. text="Bob's"
                ' becomes text="Bob&apos;s".
                Do
                    indx = Response.IndexOf(" text=""", indx + 1)
                    If indx > -1 Then
                        indx2 = Response.IndexOf("""", indx + 8)
                        If indx2 > -1 Then
                            indx3 = Response.IndexOf("'", indx)
                            If indx3 > -1 AndAlso indx3 < indx2 Then
                                'improper apostrophe found within text bracket
                                Response = Response.Substring(0, indx3) & "&apos;" & Response.Substring(indx3 + 1)
                            End If
                        End If
                    End If
                Loop While indx > -1
                Response = Response.Replace("http://http://", "http://")

                If Response IsNot Nothing AndAlso Response.Length > 0 Then
                    Dim xmlSR As New StringReader(Response)
                    Dim objX As New XmlTextReader(xmlSR)
                    ' Clearing XmlResolver stops the reader from fetching external DTDs or
                    ' entities named in the downloaded document.
                    objX.XmlResolver = Nothing
                    If StartPath.Length > 0 Then
                        ' For each segment the reader moves forward: outline elements with other
                        ' text are passed with Skip, which jumps over their whole subtree, while
                        ' wrappers such as opml and body are read into. The reader stops on the
                        ' matching outline; if a segment never matches, Read runs to the end and
                        ' nothing is loaded.
                        For Each Path As String In StartPath.Split(New Char() {"\"c})
                            Dim skipped As Boolean = False
                            Do While skipped OrElse objX.Read
                                ' Skip already leaves the reader on the next node, so the skipped
                                ' flag lets the loop test that node without calling Read and
                                ' passing over it.
                                skipped = False
                                If objX.NodeType = XmlNodeType.Element Then
                                    If objX.Name = "outline" Then
                                        Dim ntext As String = objX.GetAttribute("text")
                                        If ntext = Path Then
                                            Exit Do
                                        End If
                                        objX.Skip()
                                        skipped = True
                                    End If
                                End If
                            Loop
                        Next
                    End If
                    ' ParentNode tracks the level being filled: it descends into each non-empty
                    ' outline and climbs back on each outline end tag.
                    Dim ParentNode As TreeNode
                    Dim CurrentNode As TreeNode
                    If NodeToLoad Is Nothing Then
                        ParentNode = New TreeNode
                    Else
                        ParentNode = NodeToLoad
                    End If
                    loading = True
                    Do While objX.Read
                        Try
                            If objX.NodeType = XmlNodeType.Element Then
                                If objX.Name = "outline" Then
                                    Try
                                        Dim ntext As String = objX.GetAttribute("text")
                                        Dim ntype As String = objX.GetAttribute("type")

                                        CurrentNode = New TreeNode
                                        CurrentNode.Text = ntext
                                        Dim [Next] As Boolean = True
                                        CurrentNode.Tag = ""
                                        ' Only outlines with no type or type link get a URL; any
                                        ' other type keeps the empty Tag and a folder image, so it
                                        ' is neither downloaded on expand nor collected on OK.
                                        If ntype Is Nothing OrElse ntype = "link" Then
                                            Try
                                                ' The URL comes from the first present attribute
                                                ' among url, xmlUrl, Url and URL. If none is
                                                ' present, url is Nothing, url.ToUpper throws and
                                                ' the empty Catch leaves Next True, so the node
                                                ' shows a folder image with no placeholder child.
                                                Dim url As String = objX.GetAttribute("url")
                                                If url Is Nothing Then
                                                    url = objX.GetAttribute("xmlUrl")
                                                End If
                                                If url Is Nothing Then
                                                    url = objX.GetAttribute("Url")
                                                End If
                                                If url Is Nothing Then
                                                    url = objX.GetAttribute("URL")
                                                End If
                                                CurrentNode.Tag = url
                                                ' A URL ending in .opml in any letter case marks
                                                ' another directory; its DummyNode child makes the
                                                ' tree show an expand sign so tvwItems_BeforeExpand
                                                ' can download it on first expansion.
                                                [Next] = (url.ToUpper.EndsWith(".OPML"))
                                                If [Next] Then
                                                    CurrentNode.Nodes.Add("DummyNode")
                                                End If
                                            Catch
                                            End Try
                                        End If
                                        ' Indexes 0 and 1 are used for directory nodes and 2 and 3
                                        ' for plain links, the second of each pair while selected.
                                        If [Next] Then
                                            CurrentNode.ImageIndex = 0
                                            CurrentNode.SelectedImageIndex = 1
                                        Else
                                            CurrentNode.ImageIndex = 2
                                            CurrentNode.SelectedImageIndex = 3
                                        End If
                                        Try
                                            ParentNode.Nodes.Add(CurrentNode)
                                            ' An empty element such as <outline .../> produces no
                                            ' end tag, so only elements with content become the
                                            ' new parent; otherwise the next end tag would climb
                                            ' one level too far.
                                            If Not objX.IsEmptyElement Then
                                                ParentNode = CurrentNode
                                            End If
                                        Catch ex As Exception
                                            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End Try
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End Try
                                End If
                            End If

                            If objX.NodeType = XmlNodeType.EndElement Then
                                If objX.Name = "outline" Then
                                    Try
                                        ' With StartPath set, reading begins inside the matched
                                        ' outline, so its closing tag arrives while ParentNode is
                                        ' the parentless placeholder; loading stops there instead
                                        ' of reading later siblings.
                                        If ParentNode.Parent IsNot Nothing Then
                                            ParentNode = ParentNode.Parent
                                        Else
                                            Exit Do
                                        End If
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End Try
                                End If
                            End If
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Try
                    Loop
                    ' For the top-level load the placeholder's children move into the TreeView;
                    ' branch loads already added their nodes under NodeToLoad.
                    If NodeToLoad Is Nothing Then
                        For Each Node As TreeNode In ParentNode.Nodes
                            tvwItems.Nodes.Add(Node)
                        Next
                    End If
                End If
            Else
                ' A failure message containing Forbidden raises the forbidden event; every other
                ' failure raises the general access error.
                If Response.IndexOf("Forbidden") > -1 Then
                    RaiseEvent OPMLWebsiteForbiddenError()
                Else
                    RaiseEvent OPMLWebsiteAccessError()
                End If
            End If

        Catch ex As Exception
            RaiseEvent OPMLBranchAccessError()
        Finally
            RaiseEvent OPMLDownloadingDirectoryComplete()
            loading = False
        End Try
    End Sub

    Private Sub tvwItems_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwItems.BeforeExpand
        If Not loading Then
            If e.Node.Tag IsNot Nothing Then
                ' Parse accepts an empty tag, but the length check below rules it out, so only
                ' .opml URLs are loaded.
                Dim Parse As Boolean = (e.Node.Tag.ToString = "" OrElse e.Node.Tag.ToString.ToUpper.EndsWith(".OPML"))
                Dim OPMLUrl As String = e.Node.Tag.ToString
                ' Loading happens only while the node holds just its DummyNode; removing it first
                ' means later expansions find real children, or none after a failure, and do not
                ' download again.
                If Parse AndAlso OPMLUrl.Length > 0 AndAlso e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = "DummyNode" Then
                    e.Node.Nodes(0).Remove()
                    LoadOPML(e.Node, OPMLUrl, e.Node.Text, "")
                End If
            End If
        End If
    End Sub

    Private Sub tvwItems_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwItems.AfterCheck
        ' ExpandAll raises BeforeExpand for collapsed descendants, so nested OPML directories
        ' below are downloaded before the check spreads. Setting Checked in CheckAllChildren
        ' raises AfterCheck again for each child, repeating this for every subtree.
        e.Node.ExpandAll()
        Me.CheckAllChildren(e.Node, e.Node.Checked)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Rows are rebuilt from the tree on every click, and an empty result closes the form with
        ' Cancel, the same as btnCancel.
        SelectedLinks.Rows.Clear()
        Me.AddChildNodes(Nothing)
        If SelectedLinks.Rows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first, from the top-level nodes when ParentNode is Nothing, adding a
    ''' row for each checked node whose tag is a non-.opml URL. Children are visited whether or not
    ''' their parent is checked, so a checked link under an unchecked folder is still returned; path
    ''' is FullPath, e.g. News\Tech\Feed with the default separator.
    ''' </summary>
    Private Sub AddChildNodes(ByVal ParentNode As TreeNode)
        Dim ChildNodes As TreeNodeCollection
        If ParentNode Is Nothing Then
            ChildNodes = tvwItems.Nodes
        Else
            ChildNodes = ParentNode.Nodes
        End If
        For Each ChildNode As TreeNode In ChildNodes
            If ChildNode.Checked Then
                If Not ChildNode.Tag Is Nothing AndAlso ChildNode.Tag.ToString.Length > 0 Then
                    If Not ChildNode.Tag.ToString.ToUpper.EndsWith(".OPML") Then
                        Dim newRow As DataRow = SelectedLinks.NewRow
                        newRow("description") = ChildNode.Text
                        newRow("url") = ChildNode.Tag.ToString
                        newRow("path") = ChildNode.FullPath
                        SelectedLinks.Rows.Add(newRow)
                    End If
                End If
            End If
            AddChildNodes(ChildNode)
        Next
    End Sub

    ''' <summary>
    ''' Sets the same Checked value on every descendant, depth-first.
    ''' </summary>
    Private Sub CheckAllChildren(ByVal ParentNode As TreeNode, ByVal Checked As Boolean)
        For Each ChildNode As TreeNode In ParentNode.Nodes
            ChildNode.Checked = Checked
            CheckAllChildren(ChildNode, Checked)
        Next
    End Sub

#End Region
End Class
