Imports System.ComponentModel

Public Class NewVersionsForm

    Private aVersions() As Version.WS.Version
    Private blRequireUpgrade As Boolean
    Private mfParent As MainForm
    Private frmDownload As DownloadNewVersionForm

    Sub New(ByRef mfParent As MainForm, ByVal blRequireUpgrade As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.blRequireUpgrade = blRequireUpgrade
        Me.mfParent = mfParent

    End Sub

    Private Sub NewVersionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Disable the download button
        btnDownload.Enabled = False

        ' Create a new web service object
        Dim wsVersion As New Version.WS.ApplicationVersion()
        wsVersion.Url = Constants.AppVersionURL
        wsVersion.Proxy = [Global].Proxy(Nothing)
        wsVersion.Credentials = [Global].Credentials(Nothing)

        ' Get a list of all available versions
        Dim intResult As Integer = wsVersion.NewVersions("DesktopDownloader", 4, aVersions)
        ' Rows are added in the same order as aVersions, one per version. The selection handlers
        ' treat a row's Index as its array index, so the list must not be sorted or filtered.
        For Each oVersion As Version.WS.Version In aVersions
            ' A ValidUntil left at the default Date shows as an empty cell.
            Dim asSubItems As String() = {oVersion.Name, oVersion.ReleaseDate.ToString("yyyy-MM-dd"), CStr(IIf(oVersion.ValidUntil = Nothing, "", oVersion.ValidUntil.ToString("yyyy-MM-dd")))}
            Dim lviItem As New ListViewItem(asSubItems)
            lvVersions.Items.Add(lviItem)
        Next

        ' Select the first item in the list
        If lvVersions.Items.Count > 0 Then
            ' Selecting here raises SelectedIndexChanged, which fills the release notes and
            ' enables the download button.
            lvVersions.Items(0).Selected = True
        End If

    End Sub

    Private Sub lvVersions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvVersions.SelectedIndexChanged

        If (lvVersions.SelectedItems.Count > 0) Then
            ' A version is selected, show the Release notes and enable the download button
            Dim oVersion As Version.WS.Version = aVersions(lvVersions.SelectedItems(0).Index)
            lblReleaseNotes.Text = oVersion.ReleaseNote
            btnDownload.Enabled = True
        Else
            ' No version is selected, clear the Release notes and disable the download button
            lblReleaseNotes.Text = ""
            btnDownload.Enabled = False
        End If

    End Sub

    Private Sub NewVersionsForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        If (blRequireUpgrade = True) Then
            ' The user is trying to close the form, so quit the application
            MessageBox.Show("Your current version of DesktopDownloader has expired. You must upgrade to a new version to continue using it")
            ' Closing is not cancelled. When an upgrade is required, any close, including Escape,
            ' ends the application. Application.Exit closes this form again, so the flag is
            ' cleared first and the message shows once.
            blRequireUpgrade = False
            Application.Exit()
        End If

    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        ' The button is enabled only while a row is selected, so SelectedItems(0) exists here.
        Dim oVersion As Version.WS.Version = aVersions(lvVersions.SelectedItems(0).Index)
        frmDownload = New DownloadNewVersionForm(mfParent, oVersion, blRequireUpgrade)
        ' Cancel in the download of a required upgrade answers Abort: closing here ends the
        ' application.
        If frmDownload.ShowDialog(Me) = DialogResult.Abort Then Me.Close()
        frmDownload.Dispose()

    End Sub

    Private Sub NewVersionsForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview lets the form see Escape before the focused control does.
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If

    End Sub

End Class
