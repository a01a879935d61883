''' <summary>
''' Settings page for the publisher name, publisher id and password, which are copied to and from a
''' SettingsFile and checked against the MelvaTec web service. blVerified links the Verify button,
''' the text boxes and ValidSettings. A successful check sets it, editing the id or password clears
''' it, and ValidSettings calls the service again only while it is False. The name is stored but
''' never checked.
''' </summary>
Public Class LoginControl
    Inherits DesktopDownloader.SettingsControl

    Private blVerified As Boolean
    Private Sub LoginControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blVerified = False
    End Sub

    Private Sub lblName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblName.Click
        txtName.Focus()
    End Sub

    Private Sub lblPublisherId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPublisherId.Click
        txtPublisherId.Focus()
    End Sub

    Private Sub lblPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPassword.Click
        txtPassword.Focus()
    End Sub

    ''' <summary>
    ''' Uses the loaded configuration's proxy. Any exception, such as a network failure, is reported
    ''' as unable to verify and leaves the flag False.
    ''' </summary>
    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Dim melvaTec As New DesktopDownloader.MelvaTec.WS.MelvaTec
        Dim intId As Integer = -1
        melvaTec.Url = Constants.MelvaTecURL
        Try
            melvaTec.Proxy = [Global].Proxy()
            melvaTec.Credentials = [Global].Credentials()
            If melvaTec.CheckUsername(txtPublisherId.Text, txtPassword.Text, intId) Then
                lblVerify.Text = "Verified"
                blVerified = True
            Else
                lblVerify.Text = "Publisher Id / Password is not valid"
                blVerified = False
            End If
        Catch ex As Exception
            lblVerify.Text = " Unable to verify username / password"
            blVerified = False
        End Try
    End Sub

    ''' <summary>
    ''' The id is stored as Username and the password as Password; LoadSettings maps them back the
    ''' same way.
    ''' </summary>
    Public Overrides Sub SaveSettings(ByRef sfSettings As DesktopDownloader.SettingsFile)
        sfSettings.Username = txtPublisherId.Text
        sfSettings.Password = txtPassword.Text
        sfSettings.PublisherName = txtName.Text
    End Sub
    Public Overrides Sub LoadSettings(ByRef sfSettings As DesktopDownloader.SettingsFile)
        txtPublisherId.Text = sfSettings.Username
        txtPassword.Text = sfSettings.Password
        txtName.Text = sfSettings.PublisherName
    End Sub

    Public Overrides Sub DefaultSettings()
        txtName.Text = "Publisher Name"
        txtPublisherId.Text = ""
        txtPassword.Text = ""
    End Sub

    ''' <summary>
    ''' A previous success returns True with no request. Otherwise the proxy and credentials come
    ''' from sfSettings, so the proxy values in the settings being validated apply rather than the
    ''' loaded configuration's.
    ''' </summary>
    Public Overrides Function ValidSettings(ByRef sfSettings As DesktopDownloader.SettingsFile) As Boolean
        If blVerified = False Then
            Dim intId As Integer = -1
            Dim melvatec As New DesktopDownloader.MelvaTec.WS.MelvaTec
            melvatec.Url = Constants.MelvaTecURL
            melvatec.Proxy = [Global].Proxy(sfSettings)
            melvatec.Credentials = [Global].Credentials(sfSettings)
            Try
                blVerified = melvatec.CheckUsername(txtPublisherId.Text, txtPassword.Text, intId)
                If Not blVerified Then
                    lblVerify.Text = "Publisher Id / Password is not valid"
                End If
            Catch ex As Exception
                lblVerify.Text = "Could not look up Publisher Id / Password"
                blVerified = False
            End Try
        End If

        Return blVerified
    End Function

    Public Overrides Sub HighlightInvalidSettings()
    End Sub

    ''' <summary>
    ''' Any edit invalidates an earlier check, so ValidSettings will query the service again.
    ''' </summary>
    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        blVerified = False
    End Sub

    Private Sub txtPublisherId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPublisherId.TextChanged
        blVerified = False
    End Sub
End Class
