' Shows a checklist of suggested feeds read from an XML resource embedded in the assembly, and
' returns the rows the user ticked. The load handler fills a DataSet and adds a "selected" column,
' then mirrors each row as a list item. ItemCheck keeps that column in step with the checkboxes by
' matching on url. GetNewFeedTable reads ds, so it relies on the load handler having run.
Imports System.IO
Imports System.Reflection
Imports Galsato.Mark.Springfield.Libraries.PluginLibrary
Public Class SuggestedFeeds

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private ds As DataSet

    Private Sub SuggestedFeeds_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Nothing is returned when no resource has this exact name, and the list then stays empty.
        Dim filestream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("Galsato.Mark.Springfield.Plugins.RSSNewsPlugin.Suggestions.xml")
        If Not filestream Is Nothing Then
            Try
                Dim bln As Boolean = False
                ds = New DataSet
                ds.ReadXml(filestream)
                ' Holds each row's check state, since the XML carries no such field.
                ds.Tables(0).Columns.Add("selected", Type.GetType("System.Boolean"))

                Dim lvwItem As ListViewItem
                Dim row As DataRow
                For Each row In ds.Tables(0).Rows
                    row("selected") = False
                    lvwItem = New ListViewItem("")
                    lvwItem.SubItems.Add(row("url").ToString)
                    lvwItem.SubItems.Add(row("category").ToString)
                    lvwItem.SubItems.Add(row("title").ToString)
                    ' bln flips after every row, so rows alternate between tinted and white.
                    If bln Then
                        lvwItem.BackColor = Color.FromArgb(237, 243, 254)
                    Else
                        lvwItem.BackColor = Color.White
                    End If
                    bln = Not (bln)
                    lvwItems.Items.Add(lvwItem)
                Next row
            Catch ex As Exception
                LogFile.WriteLog("RSSNewsPlugin.SuggestedFeeds.Init", ex.Message, True, True)
            End Try
        End If
    End Sub

    Private Sub lvwItems_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.Resize

        Utilities.ResizeLastListViewColumn(Me.lvwItems)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Public Function GetNewFeedTable() As DataTable

        ' Clone copies only the schema, so dt starts empty with the same columns, "selected"
        ' included.
        Dim dt As DataTable = ds.Tables(0).Clone

        Dim row As DataRow
        For Each row In ds.Tables(0).Rows
            If Convert.ToBoolean(row("selected")) Then
                dt.Rows.Add(row.ItemArray)
            End If
        Next row

        Return dt

    End Function

    Private Sub lvwItems_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwItems.ItemCheck

        Dim url As String = lvwItems.Items(e.Index).SubItems(1).Text
        ' Doubling single quotes keeps a url containing an apostrophe from breaking the filter
        ' string, e.g. O'Brien becomes O''Brien.
        Dim rows() As DataRow = ds.Tables(0).Select("url = '" & url.ToString.Replace("'", "''") & "'")
        If rows.Length > 0 Then
            ' ItemCheck is raised before the check changes, so NewValue gives the state being set.
            ' That CheckState is stored into the Boolean column.
            rows(0)("selected") = e.NewValue
        End If

    End Sub
End Class
