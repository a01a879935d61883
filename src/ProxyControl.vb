' Binds the proxy page of the settings dialog to a SettingsFile: LoadSettings fills the controls
' from it, SaveSettings writes them back, and DefaultSettings fills them from the system proxy
' instead. ValidSettings must return True before SaveSettings runs, because saving converts the
' port text with CInt. The proxy check box decides whether the server and credential groups are
' enabled, both here and in its CheckedChanged handler.
Imports System.Net

Public Class ProxyControl
    Inherits SettingsControl

#Region "Methods"

    Public Overrides Sub LoadSettings(ByRef sfSettings As SettingsFile)
        txtServer.Text = sfSettings.ProxyAddress
        txtPort.Text = CStr(sfSettings.ProxyPort)
        txtUsername.Text = sfSettings.ProxyUsername
        txtPassword.Text = sfSettings.ProxyPassword
        cbProxy.Checked = sfSettings.UseProxy
        ' Set explicitly because CheckedChanged does not fire when Checked already had this value.
        gbServer.Enabled = cbProxy.Checked
        gbCredentials.Enabled = cbProxy.Checked
        cbEnableKeepAlive.Checked = sfSettings.EnableKeepAlive
    End Sub

    Public Overrides Sub SaveSettings(ByRef sfSettings As SettingsFile)
        sfSettings.UseProxy = cbProxy.Checked
        If sfSettings.UseProxy Then
            sfSettings.ProxyAddress = txtServer.Text
            ' A decimal that passed validation is rounded here, so "8080.7" is stored as 8081.
            sfSettings.ProxyPort = CInt(txtPort.Text)
            sfSettings.ProxyUsername = txtUsername.Text
            sfSettings.ProxyPassword = txtPassword.Text
        Else
            sfSettings.ProxyAddress = ""
            sfSettings.ProxyPort = 0
            sfSettings.ProxyUsername = ""
            sfSettings.ProxyPassword = ""
        End If
        sfSettings.EnableKeepAlive = cbEnableKeepAlive.Checked
    End Sub
    Public Overrides Sub DefaultSettings()
        Dim wp As WebProxy = WebProxy.GetDefaultProxy
        Dim nc As NetworkCredential = CType(System.Net.CredentialCache.DefaultCredentials, NetworkCredential)
        ' With no system proxy the text boxes keep whatever they held and are only disabled.
        If wp.Address Is Nothing Then
            cbProxy.Checked = False
            gbServer.Enabled = False
            gbCredentials.Enabled = False
        Else
            cbProxy.Checked = True
            txtServer.Text = wp.Address.Host
            txtPort.Text = wp.Address.Port.ToString
            gbServer.Enabled = True
            gbCredentials.Enabled = True
            ' Credentials are copied only when a proxy was found and the cast gave an object.
            If nc IsNot Nothing Then
                txtUsername.Text = nc.UserName
                txtPassword.Text = nc.Password
            End If
        End If
        ' Keep-alive is reset to off whatever the system proxy is.
        cbEnableKeepAlive.Checked = False
    End Sub
    Public Overrides Function ValidSettings(ByRef sfSettings As SettingsFile) As Boolean
        ' The port is checked only while the proxy is on. "8080" passes; "", "abc" and a number
        ' outside 0 to 65535 fail.
        Dim validPort = ((Not cbProxy.Checked) OrElse (cbProxy.Checked AndAlso IsNumeric(txtPort.Text) _
            AndAlso CDbl(txtPort.Text) >= IPEndPoint.MinPort AndAlso CDbl(txtPort.Text) <= IPEndPoint.MaxPort))
        ' Server name and credentials are not checked, so an empty server still passes.
        Return validPort
    End Function

    Public Overrides Sub HighlightInvalidSettings()
    End Sub

#End Region

#Region "Events"

    Private Sub cbProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProxy.CheckedChanged
        ' Mirrors the check box onto both groups when the user toggles it.
        gbServer.Enabled = cbProxy.Checked
        gbCredentials.Enabled = cbProxy.Checked
    End Sub
    ''' <summary>
    ''' Each label click moves focus to its own text box.
    ''' </summary>
    Private Sub lblServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblServer.Click
        txtServer.Focus()

    End Sub

    Private Sub lblPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPort.Click
        txtPort.Focus()
    End Sub

    Private Sub lblUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUsername.Click
        txtUsername.Focus()
    End Sub

    Private Sub lblPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPassword.Click
        txtPassword.Focus()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ttHelp.SetToolTip(cbEnableKeepAlive, "Enabling this option can help with some Proxy Authentication errors")
    End Sub

#End Region

End Class
