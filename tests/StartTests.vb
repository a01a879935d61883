Imports DesktopDownloader

''' <summary>
''' Each test starts the program in a new working folder through TestHost, and each works on the
''' program's windows from inside their own loops; WindowTest's Dispose runs CleanUp after every
''' test, so windows and waiting actions left open do not carry into the next test.
''' </summary>
Public Class StartTests
    Inherits WindowTest

    <Fact>
    Public Sub FirstRunSettingsKeepsAnInvalidProxyPortUnsavedAndClosingEndsTheProgram()
        ' FreshFolder without a config leaves the folder with no Config.xml, so the settings load
        ' as not valid and the main window starts with the first-run settings.
        FreshFolder()
        Assert.False([Global].Settings.Valid)
        Dim mf As New MainForm()
        Dim blWasDefault, blStaysOnProxy As Boolean
        ' Registered before mf.Show, because once the settings window is open only the timer from
        ' WhenReady can act inside its loop.
        WhenReady(Function() mf.sfSettings IsNot Nothing AndAlso mf.sfSettings.Visible,
                  Sub()
                      Dim sf As SettingsForm = mf.sfSettings
                      ' Checks the defaults: the proxy page shows first, the proxy is off, the
                      ' name field holds "Publisher Name", and Cancel is disabled on a first run.
                      blWasDefault = sf.ucProxy.Visible AndAlso Not sf.ucProxy.cbProxy.Checked AndAlso
                          sf.ucLogin.txtName.Text = "Publisher Name" AndAlso Not sf.btnCancel.Enabled
                      sf.ucProxy.cbProxy.Checked = True
                      ' "abc" is not a number, so Save must refuse it and keep the window on the
                      ' proxy page, index 0 of the settings list.
                      sf.ucProxy.txtPort.Text = "abc"
                      sf.btnSave.PerformClick()
                      blStaysOnProxy = sf.Visible AndAlso sf.ucProxy.Visible AndAlso sf.lbSettings.SelectedIndex = 0
                      ' Closing without a valid save must end the program; the asserts below check
                      ' that no Config.xml was written and that mf was disposed.
                      sf.Close()
                  End Sub)
        ' Under Mono, Show throws once Application.Exit has closed the form inside its Load.
        Record.Exception(AddressOf mf.Show)
        ' Raises any failure caught inside the timer action, which by then has only closed the
        ' windows.
        Rethrow()
        Assert.True(blWasDefault)
        Assert.True(blStaysOnProxy)
        Assert.False(File.Exists("Config.xml"))
        Assert.True(mf.IsDisposed)
    End Sub

    <Fact>
    Public Sub ValidVersionOpensTheMainWindowOnAvailableArtwork()
        ' With the stub answering 1 the version counts as valid, so no NewVersionsForm appears at
        ' start.
        Dim mf As MainForm = OpenMain(1)
        Assert.True(Pump(Function() mf.Visible))
        ' The title joins the program version with the publisher name that OpenMain saved.
        Assert.Equal("Desktop Downloader V2.03 (Coastal Courier)", mf.Text)
        Assert.True(mf.ucAvailableArtwork.Visible)
        Assert.False(mf.ucDownloadQueue.Visible)
        ' Node 2 is the parent of the previous-period views and starts expanded.
        Assert.True(mf.tvViews.Nodes(2).IsExpanded)
        Assert.Null(OpenForm(Of NewVersionsForm)())
        mf.Close()
    End Sub

    <Fact>
    Public Sub NewerVersionIsOfferedBesideTheMainWindow()
        ' Answer 2 offers a newer version without forcing it: closing the offer shows no message
        ' and leaves the main window alive.
        Dim mf As MainForm = OpenMain(2)
        Assert.True(Pump(Function() OpenForm(Of NewVersionsForm)() IsNot Nothing))
        Assert.True(mf.Visible)
        OpenForm(Of NewVersionsForm)().Close()
        Assert.Null(OpenMessageBox())
        Assert.False(mf.IsDisposed)
        mf.Close()
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ExpiredVersionRequiresTheUpgradeAndClosingItEndsTheProgram(ByVal blCancelDownload As Boolean)
        ' -1 marks that the action has not run yet; the Pump below waits for it to change.
        Dim iListed As Integer = -1
        Dim frmMain As Form = Nothing
        ' Registered first, so the expiry message is answered with OK whenever it appears, its
        ' text landing in asMessage(0).
        Dim asMessage As String() = WhenMessageBox("OK")
        WhenReady(Function() OpenForm(Of NewVersionsForm)() IsNot Nothing,
                  Sub()
                      Dim frm As NewVersionsForm = OpenForm(Of NewVersionsForm)()
                      iListed = frm.lvVersions.Items.Count
                      ' The owner is kept so the test can check later that the main window was
                      ' disposed as well.
                      frmMain = frm.Owner
                      If Not blCancelDownload Then
                          frm.Close()
                          Return
                      End If
                      ' Cancel once the download has ended, here in the hand-off error.
                      WhenReady(Function() OpenForm(Of DownloadNewVersionForm)() IsNot Nothing AndAlso OpenForm(Of DownloadNewVersionForm)().btnRetry.Visible,
                                Sub() OpenForm(Of DownloadNewVersionForm)().btnClose.PerformClick())
                      frm.btnDownload.PerformClick()
                  End Sub)
        ' OpenMain may throw when the program exits during Load, so that exception is recorded and
        ' ignored; failures from inside the loops come out at Rethrow.
        Record.Exception(Sub() OpenMain(0))
        Pump(Function() iListed >= 0)
        Rethrow()
        ' For an expired version the list shows two versions.
        Assert.Equal(2, iListed)
        Assert.StartsWith("Your current version of DesktopDownloader has expired", asMessage(0))
        ' A second message would stay open.
        Assert.True(Pump(Function() Application.OpenForms.Count = 0))
        Assert.True(frmMain.IsDisposed)
        ' Neither closing nor cancelling may leave a PDF in the working folder.
        Assert.Empty(Directory.GetFiles(".", "*.pdf"))
    End Sub

    <Fact>
    Public Sub UnverifiedVersionAsksForSettingsAndNoEndsTheProgram()
        Dim asMessage As String() = WhenMessageBox("No")
        Dim mf As MainForm = Nothing
        ' Answer -1 means the version could not be checked; answering No must end the program.
        Record.Exception(Sub() mf = OpenMain(-1))
        Rethrow()
        Assert.Equal(Constants.UnableToVerifyText, asMessage(0))
        Assert.True(Pump(Function() Application.OpenForms.Count = 0))
    End Sub

    <Fact>
    Public Sub UnverifiedVersionYesOpensTheFirstRunSettings()
        Dim blSettingsShown As Boolean
        WhenReady(Function() OpenMessageBox() IsNot Nothing,
                  Sub()
                      ' Registered before Yes is pressed, so it is waiting when the answer opens
                      ' the settings window.
                      WhenReady(Function() OpenForm(Of SettingsForm)() IsNot Nothing,
                                Sub()
                                    ' A disabled Cancel shows these are the first-run settings.
                                    blSettingsShown = Not OpenForm(Of SettingsForm)().btnCancel.Enabled
                                    OpenForm(Of SettingsForm)().Close()
                                End Sub)
                      Answer(OpenMessageBox(), "Yes")
                  End Sub)
        Record.Exception(Sub() OpenMain(-1))
        Rethrow()
        Assert.True(blSettingsShown)
        Assert.True(Pump(Function() Application.OpenForms.Count = 0))
    End Sub

    <Fact>
    Public Sub UnverifiedVersionYesAndSavedSettingsCheckAgainAndOpenTheViews()
        WhenReady(Function() OpenMessageBox() IsNot Nothing,
                  Sub()
                      WhenReady(Function() OpenForm(Of SettingsForm)() IsNot Nothing,
                                Sub()
                                    Dim sf As SettingsForm = OpenForm(Of SettingsForm)()
                                    sf.ucLogin.txtPublisherId.Text = "pub1"
                                    sf.ucLogin.txtPassword.Text = "secret1"
                                    ' Changed before Save, so the check made after saving finds a
                                    ' valid version and the main window opens.
                                    ServiceStub.ServiceStub.VersionAnswer = 1
                                    sf.btnSave.PerformClick()
                                End Sub)
                      Answer(OpenMessageBox(), "Yes")
                  End Sub)
        ' Here OpenMain returns normally, because the program carries on after the settings are
        ' saved.
        Dim mf As MainForm = OpenMain(-1)
        Rethrow()
        Assert.True(mf.ucAvailableArtwork.Visible)
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(1)
        Assert.True(mf.ucDownloadQueue.Visible)
        Assert.False(mf.ucAvailableArtwork.Visible)
        mf.Close()
    End Sub

    <Fact>
    Public Sub TreeNodesShowTheirViewsAndTheParentNodeMovesToOneHour()
        Dim mf As MainForm = OpenMain(1)
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(1)
        Assert.True(mf.ucDownloadQueue.Visible)
        Assert.False(mf.ucAvailableArtwork.Visible)
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(2)
        ' Selecting the parent moves the selection to its first child, the one-hour view.
        Assert.Same(mf.tvViews.Nodes(2).Nodes(0), mf.tvViews.SelectedNode)
        Assert.True(mf.ucPrevious1Hour.Visible)
        ' Child 3 is the seven-day view, and selecting it hides the one-hour view.
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(2).Nodes(3)
        Assert.True(mf.ucPrevious7Day.Visible)
        Assert.False(mf.ucPrevious1Hour.Visible)
        mf.Close()
    End Sub

    <Fact>
    Public Sub ClosingSavesTheWindowPlaceAndTheNextStartRestoresIt()
        Dim mf As MainForm = OpenMain(1)
        mf.Location = New Point(40, 30)
        mf.Size = New Size(900, 600)
        ' Exit through the menu must save the window bounds before the form is disposed.
        mf.miExit.PerformClick()
        Assert.True(mf.IsDisposed)
        ' Reloads from disk, so the assert reads what was written rather than what is held in
        ' memory.
        [Global].Settings.Load()
        Assert.Equal(New Rectangle(40, 30, 900, 600), [Global].Settings.Configuration.WinPosition)
        ' A new MainForm in the same folder must restore the saved bounds on Show.
        Dim mfNext As New MainForm()
        mfNext.Show()
        Assert.Equal(New Size(900, 600), mfNext.Size)
        Assert.Equal(New Point(40, 30), mfNext.Location)
        mfNext.Close()
    End Sub

    <Fact>
    Public Sub PeriodicCheckEnforcesAnExpiredVersion()
        Dim mf As MainForm = OpenMain(1)
        Dim asMessage As String() = WhenMessageBox("OK")
        ' Closes the version list if the expired check shows one, as at start.
        WhenReady(Function() OpenForm(Of NewVersionsForm)() IsNot Nothing, Sub() OpenForm(Of NewVersionsForm)().Close())
        ServiceStub.ServiceStub.VersionAnswer = 0
        ' Fired now instead of in six hours.
        Dim tmr As Threading.Timer = CType(GetType(MainForm).GetField("tmrNewVersion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mf), Threading.Timer)
        ' Due time 0 fires the timer at once; a period of -1 stops it from repeating.
        tmr.Change(0, -1)
        ' Pump keeps messages flowing so the expiry box can be answered and the window closed.
        Assert.True(Pump(Function() mf.IsDisposed))
        Rethrow()
        Assert.StartsWith("Your current version of DesktopDownloader has expired", asMessage(0))
    End Sub

End Class
