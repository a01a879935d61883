Imports DesktopDownloader

''' <summary>
''' Checks the settings window's pages, its saving and cancelling, the Config.xml it writes, and the
''' proxy built from a SettingsFile, using the service stub's accounts.
''' </summary>
Public Class SettingsTests
    Inherits WindowTest

    ''' <summary>
    ''' Opens Settings from the menu, waits until MainForm has made sfSettings and shown it, and
    ''' returns the form from that field.
    ''' </summary>
    Private Function OpenSettings(ByVal mf As MainForm) As SettingsForm
        mf.miSettings.PerformClick()
        Assert.True(Pump(Function() mf.sfSettings IsNot Nothing AndAlso mf.sfSettings.Visible))
        Return mf.sfSettings
    End Function

    <Fact>
    Public Sub FirstRunSaveWithAStubAccountWritesAConfigThatLoadsAsValid()
        Dim sDir As String = FreshFolder()
        ' The stub answers IsValidVersion with VersionAnswer, so 1 here stops the version check
        ' from reporting this build as expired; the Shared field stays set for later tests in the
        ' same process.
        ServiceStub.ServiceStub.VersionAnswer = 1
        ' This is set up before the main window is shown because, on a first run in a fresh
        ' folder, the Settings window opens during start-up; the callback fills in a stub account
        ' and saves.
        WhenReady(Function() OpenForm(Of SettingsForm)() IsNot Nothing,
                  Sub()
                      Dim sf As SettingsForm = OpenForm(Of SettingsForm)()
                      sf.ucLogin.txtName.Text = "Valley Times"
                      sf.ucLogin.txtPublisherId.Text = "pub2"
                      sf.ucLogin.txtPassword.Text = "secret2"
                      sf.ucDownload.txtLocalPath.Text = sDir
                      sf.btnSave.PerformClick()
                  End Sub)
        Dim mf As New MainForm()
        mf.Show()
        Rethrow()
        ' The publisher name typed on the login page appears in brackets after the program's
        ' title.
        Assert.Equal("Desktop Downloader V2.03 (Valley Times)", mf.Text)
        ' A new Settings reads Config.xml back, showing what Save wrote.
        Dim sReadBack As New Settings("Config.xml")
        Assert.True(sReadBack.Valid)
        Assert.Equal("pub2", sReadBack.Configuration.Username)
        Assert.Equal(sDir, sReadBack.Configuration.LocalPath)
    End Sub

    <Fact>
    Public Sub AnUnreadableConfigLoadsAsInvalidAndIsWrittenAgainOnSave()
        ' The config is cut off inside Username, so it cannot parse as XML and the loaded settings
        ' are marked invalid.
        FreshFolder("<SettingsFile><Username>pub1")
        Assert.False([Global].Settings.Valid)
        ' Save writes the whole file, so a default SettingsFile replaces the broken one and reads
        ' back as valid.
        [Global].Settings.Save(New SettingsFile())
        Assert.True(New Settings("Config.xml").Valid)
    End Sub

    <Fact>
    Public Sub VerifyTellsAStubAccountFromAWrongPassword()
        Dim sf As SettingsForm = OpenSettings(OpenMain(1))
        Assert.Equal("pub1", sf.ucLogin.txtPublisherId.Text)
        ' Index 1 is the login page; the save test below shows that index 0 is the proxy page and
        ' index 2 the download page.
        sf.lbSettings.SelectedIndex = 1
        sf.ucLogin.btnVerify.PerformClick()
        ' The stub accepts the id and password only if a single Publisher in its data has both,
        ' answering Result 0, and -1 otherwise.
        Assert.Equal("Verified", sf.ucLogin.lblVerify.Text)
        sf.ucLogin.txtPassword.Text = "wrong"
        sf.ucLogin.btnVerify.PerformClick()
        Assert.Equal("Publisher Id / Password is not valid", sf.ucLogin.lblVerify.Text)
    End Sub

    <Fact>
    Public Sub VerifyWithoutTheServiceSaysItCannotVerify()
        Dim sf As SettingsForm = OpenSettings(OpenMain(1))
        sf.lbSettings.SelectedIndex = 1
        WithoutService(AddressOf sf.ucLogin.btnVerify.PerformClick)
        ' The expected text begins with a space, so the label must match it exactly.
        Assert.Equal(" Unable to verify username / password", sf.ucLogin.lblVerify.Text)
    End Sub

    <Fact>
    Public Sub ProxyOnGivesItsAddressAndLoginToTheClientsAndOffGivesNone()
        Dim sfFile As New SettingsFile()
        sfFile.UseProxy = True
        sfFile.ProxyAddress = "proxy.invalid"
        sfFile.ProxyPort = 8080
        sfFile.ProxyUsername = "proxyuser"
        sfFile.ProxyPassword = "proxypass"
        Dim wp As Net.WebProxy = CType([Global].Proxy(sfFile), Net.WebProxy)
        ' The proxy's address is an http URI made from ProxyAddress and ProxyPort.
        Assert.Equal(New Uri("http://proxy.invalid:8080/"), wp.Address)
        Assert.Equal("proxyuser", CType(wp.Credentials, Net.NetworkCredential).UserName)
        ' Credentials gives the same login that the proxy carries.
        Assert.Equal("proxypass", [Global].Credentials(sfFile).Password)
        sfFile.UseProxy = False
        Assert.IsNotType(Of Net.WebProxy)([Global].Proxy(sfFile))
    End Sub

    <Fact>
    Public Sub SaveSelectsTheFirstFailingPageAndWritesNothing()
        Dim mf As MainForm = OpenMain(1)
        Dim sBefore As String = File.ReadAllText("Config.xml")
        Dim sf As SettingsForm = OpenSettings(mf)
        ' A wrong password fails the login page, so Save selects that page and shows it.
        sf.ucLogin.txtPassword.Text = "wrong"
        sf.btnSave.PerformClick()
        Assert.Equal(1, sf.lbSettings.SelectedIndex)
        Assert.True(sf.ucLogin.Visible)
        sf.ucLogin.txtPassword.Text = "secret1"
        ' The password is put right but the local path is emptied, so the download page fails
        ' next.
        sf.ucDownload.txtLocalPath.Text = ""
        sf.btnSave.PerformClick()
        Assert.Equal(2, sf.lbSettings.SelectedIndex)
        Assert.True(sf.ucDownload.lblInvalid.Visible)
        ' A port beyond any port number fails the proxy page instead of throwing.
        sf.ucProxy.cbProxy.Checked = True
        ' 99999999999 is above Int32's maximum of 2147483647, let alone the port limit of 65535;
        ' with the local path still empty, both the proxy page and the download page fail, and
        ' Save picks index 0, the earliest failing page.
        sf.ucProxy.txtPort.Text = "99999999999"
        sf.btnSave.PerformClick()
        Assert.Equal(0, sf.lbSettings.SelectedIndex)
        Assert.True(sf.Visible)
        ' None of the three failed saves changed Config.xml.
        Assert.Equal(sBefore, File.ReadAllText("Config.xml"))
    End Sub

    <Fact>
    Public Sub SaveWritesEveryPageBlanksAnUnusedProxyAndRetitles()
        Dim mf As MainForm = OpenMain(1, Sub(sfFile)
                                             ' The proxy address and port are set while UseProxy
                                             ' stays off, so Save is expected to blank them.
                                             sfFile.ProxyAddress = "10.0.0.5"
                                             sfFile.ProxyPort = 3128
                                         End Sub)
        Dim sf As SettingsForm = OpenSettings(mf)
        Assert.Equal("10.0.0.5", sf.ucProxy.txtServer.Text)
        sf.ucLogin.txtName.Text = "Coastal Courier Weekend"
        sf.ucDownload.cbArtworkXML.Checked = True
        sf.btnSave.PerformClick()
        ' A save that passes every page closes and disposes the window.
        Assert.True(sf.IsDisposed)
        Assert.Equal("Desktop Downloader V2.03 (Coastal Courier Weekend)", mf.Text)
        Dim sReadBack As New Settings("Config.xml")
        Assert.Equal("Coastal Courier Weekend", sReadBack.Configuration.PublisherName)
        Assert.True(sReadBack.Configuration.DownloadXML)
        Assert.Equal("", sReadBack.Configuration.ProxyAddress)
        Assert.Equal(0, sReadBack.Configuration.ProxyPort)
    End Sub

    <Fact>
    Public Sub CancelAndEscapeCloseWithoutSavingAndDefaultsResetThePages()
        Dim mf As MainForm = OpenMain(1)
        Dim sBefore As String = File.ReadAllText("Config.xml")
        Dim sf As SettingsForm = OpenSettings(mf)
        ' Defaults puts back the placeholder name, an empty id, and the program's start-up folder
        ' as the local path.
        sf.btnDefault.PerformClick()
        Assert.Equal("Publisher Name", sf.ucLogin.txtName.Text)
        Assert.Equal("", sf.ucLogin.txtPublisherId.Text)
        Assert.Equal(Application.StartupPath, sf.ucDownload.txtLocalPath.Text)
        ' Pages left for another are stored for Save alone.
        sf.lbSettings.SelectedIndex = 1
        sf.lbSettings.SelectedIndex = 2
        ' Cancel drops every change: the window is disposed, MainForm clears sfSettings, and the
        ' loaded Username is still pub1.
        sf.btnCancel.PerformClick()
        Assert.True(sf.IsDisposed)
        Assert.Null(mf.sfSettings)
        Assert.Equal("pub1", [Global].Settings.Configuration.Username)
        sf = OpenSettings(mf)
        ' Escape is sent by calling the private KeyDown handler through reflection, which needs
        ' the NonPublic and Instance flags; it must close the window without saving, so the text
        ' of Config.xml is unchanged.
        GetType(SettingsForm).GetMethod("SettingsForm_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(sf, New Object() {sf, New KeyEventArgs(Keys.Escape)})
        Assert.True(sf.IsDisposed)
        Assert.Equal(sBefore, File.ReadAllText("Config.xml"))
    End Sub

End Class
