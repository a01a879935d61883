' Runs a settings dialog with three pages: proxy, login and download. The pages start from the
' stored configuration, or from defaults when a save is required. Leaving a page stores its values
' in a scratch settings object. Save validates the pages in order, stores each one that passes,
' then writes a new configuration, updates the parent and closes. While a save is required, Cancel
' is disabled and closing yields DialogResult.Abort.
Imports System.ComponentModel

Public Class SettingsForm
    Private scCurrentView As SettingsControl
    Private scSettings() As SettingsControl
    ''' <summary>
    ''' True means the pages start from defaults and Cancel stays disabled; only a successful save
    ''' clears it.
    ''' </summary>
    Private blRequireSave As Boolean
    Private sfTempSettings As SettingsFile

    Public mfParent As MainForm

    Public Sub New(ByVal _Parent As MainForm, ByVal blRequireSave As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mfParent = _Parent
        Me.blRequireSave = blRequireSave
    End Sub

    Private Sub SettingsLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This gives three slots, indices 0 to 2, and each index is also used as
        ' lbSettings.SelectedIndex, so the list entries must follow this order.
        ReDim scSettings(2)

        scSettings(0) = ucProxy
        scSettings(1) = ucLogin
        scSettings(2) = ucDownload

        For i As Integer = 0 To scSettings.Length - 1
            scSettings(i).Visible = False
            If Not blRequireSave Then
                scSettings(i).LoadSettings([Global].Settings.Configuration)
            Else
                scSettings(i).DefaultSettings()
            End If
        Next

        ' An object of its own, so that the pages stored while editing reach the configuration only
        ' through Save.
        sfTempSettings = New SettingsFile
        scCurrentView = scSettings(0)
        scCurrentView.Visible = True
        btnCancel.Enabled = Not blRequireSave
    End Sub

    Private Sub lbSettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSettings.SelectedIndexChanged
        ' Reselecting the page already shown, as btnSave_Click does for a failed page, stores nothing.
        If scCurrentView Is scSettings(lbSettings.SelectedIndex) Then Exit Sub
        scCurrentView.Visible = False
        ' Storing the page being left keeps its edits in sfTempSettings for the next validation.
        scCurrentView.SaveSettings(sfTempSettings)
        scCurrentView = scSettings(lbSettings.SelectedIndex)
        scCurrentView.Visible = True
    End Sub

    Private Sub SettingsForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Every close, saved or not, clears the parent's reference to this form.
        mfParent.sfSettings = Nothing
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim blValidSettings As Boolean = True

        For i As Integer = 0 To scSettings.Length - 1
            If Not scSettings(i).ValidSettings(sfTempSettings) Then
                ' Setting the index raises SelectedIndexChanged, which stores the page on screen
                ' and shows the failing one.
                lbSettings.SelectedIndex = i

                scSettings(i).HighlightInvalidSettings()
                blValidSettings = False
                ' Only the first invalid page is reported; later pages stay unchecked and
                ' unstored.
                Exit For
            End If
            ' A page that passes is stored, so later pages check against what is on screen: the
            ' login is looked up through the proxy page's values.
            scSettings(i).SaveSettings(sfTempSettings)
        Next

        If blValidSettings Then
            ' A fresh object holds only what the three pages write now, not what is left in
            ' sfTempSettings.
            Dim currentsettings As New SettingsFile()
            ucProxy.SaveSettings(currentsettings)
            ucLogin.SaveSettings(currentsettings)
            ucDownload.SaveSettings(currentsettings)
            [Global].Settings.Save(currentsettings)

            [Global].Proxy(Nothing)

            mfParent.Text = "Desktop Downloader V2.03 (" & [Global].Settings.Configuration.PublisherName & ")"
            ' This is cleared before Close so OnClosing does not set Abort after a good save.
            blRequireSave = False
            btnCancel.Enabled = True
            mfParent.sfSettings = Nothing

            Close()
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If blRequireSave Then
            DialogResult = DialogResult.Abort
        End If
    End Sub

    ''' <summary>
    ''' Resets only the page controls; nothing is stored until Save succeeds.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        For i As Integer = 0 To scSettings.Length - 1
            scSettings(i).DefaultSettings()
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SettingsForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' With a save still required, Escape sets Abort instead of calling Close.
            If blRequireSave Then
                DialogResult = DialogResult.Abort
                e.Handled = True
            Else
                Close()
            End If
        End If
    End Sub

End Class
