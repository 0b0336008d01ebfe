' A modal dialog that lists the playlists in the running iTunes library and lets the user pick one
' playlist and which of rating, play count and last-played date to write back. On load it connects
' to iTunes over COM and fills the combo box; if that fails it shows a notice and closes. OK
' returns DialogResult.OK only when a playlist is selected, at least one box is checked and the
' user confirms; Cancel returns Cancel. The caller reads the four read-only properties after
' ShowDialog returns and before disposing the form, since they read the live controls.
Option Explicit On

Imports System.Resources

Public Class Parameters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Supplies every message box text in this form; GetString returns Nothing for a key that is
    ''' not in the resource set.
    ''' </summary>
    Private textRes As New ResourceManager("Galsato.Mark.Springfield.Plugins.iTunesInfoUpdatePlugin.AppText", System.Reflection.Assembly.GetExecutingAssembly())

    Private Sub Parameters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load the playlists available in the current iTunes instance
        Try
            ' Any COM failure here or while walking the playlists, such as iTunes being
            ' unavailable, falls into the Catch below.
            Dim itunesConnection As New iTunesLib.iTunesAppClass
            ' Names are added in library order, and two playlists with the same name become two
            ' entries; UpdateiTunes later uses the first playlist whose name matches.
            For Each playlistTemp As iTunesLib.IITPlaylist In itunesConnection.LibrarySource.Playlists
                cboPlaylist.Items.Add(playlistTemp.Name)
            Next
        Catch
            System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_NO_ITUNES"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            ' Closing a modal form leaves DialogResult as Cancel, so the caller skips the update.
            Me.Close()
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel makes the caller's check for DialogResult.OK fail, so nothing is written.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property UpdateRating() As Boolean
        Get
            Return Me.chkRating.Checked
        End Get
    End Property

    Public ReadOnly Property UpdatePlaycount() As Boolean
        Get
            Return Me.chkPlaycount.Checked
        End Get
    End Property

    Public ReadOnly Property UpdateLastPlayed() As Boolean
        Get
            Return Me.chkLastPlayed.Checked
        End Get
    End Property

    ''' <summary>
    ''' Empty when nothing is selected; btnOK_Click refuses to return OK without a selection, so
    ''' after OK this holds a listed playlist's name.
    ''' </summary>
    Public ReadOnly Property UpdatePlaylist() As String
        Get
            If Me.cboPlaylist.SelectedIndex <> -1 Then
                Return Me.cboPlaylist.Text
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Checks run in order (playlist chosen, at least one field checked, then Yes/No confirmation);
    ''' any failed step leaves the dialog open with DialogResult unset.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.cboPlaylist.SelectedIndex <> -1 Then
            Dim ratingChecked As Boolean = Me.chkRating.Checked, playcountChecked As Boolean = Me.chkPlaycount.Checked, lastPlayedChecked As Boolean = Me.chkLastPlayed.Checked
            If ratingChecked = True OrElse playcountChecked = True OrElse lastPlayedChecked = True Then
                ' Button2 makes No the default, so pressing Enter does not start the update.
                If System.Windows.Forms.MessageBox.Show(textRes.GetString("MSG_VERIFY_UPDATE"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                System.Windows.Forms.MessageBox.Show(textRes.GetString("NO_VALUES_CHECKED"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If
        Else
            System.Windows.Forms.MessageBox.Show(textRes.GetString("NO_PLAYLIST_SELECTED"), System.Windows.Forms.Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End If
    End Sub

End Class
