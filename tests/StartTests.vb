Imports DesktopDownloader

Public Class StartTests

    <Fact>
    Public Sub FirstRunSettingsKeepsAnInvalidProxyPortUnsavedAndClosingEndsTheProgram()
        FreshFolder()
        Assert.False([Global].Settings.Valid)
        Dim mf As New MainForm()
        Dim blWasDefault, blStaysOnProxy As Boolean
        WhenReady(Function() mf.sfSettings IsNot Nothing AndAlso mf.sfSettings.Visible,
                  Sub()
                      Dim sf As SettingsForm = mf.sfSettings
                      blWasDefault = sf.ucProxy.Visible AndAlso Not sf.ucProxy.cbProxy.Checked AndAlso
                          sf.ucLogin.txtName.Text = "Publisher Name" AndAlso Not sf.btnCancel.Enabled
                      sf.ucProxy.cbProxy.Checked = True
                      sf.ucProxy.txtPort.Text = "abc"
                      sf.btnSave.PerformClick()
                      blStaysOnProxy = sf.Visible AndAlso sf.ucProxy.Visible AndAlso sf.lbSettings.SelectedIndex = 0
                      sf.Close()
                  End Sub)
        ' Under Mono, Show throws once Application.Exit has closed the form inside its Load.
        Record.Exception(AddressOf mf.Show)
        Rethrow()
        Assert.True(blWasDefault)
        Assert.True(blStaysOnProxy)
        Assert.False(File.Exists("Config.xml"))
        Assert.True(mf.IsDisposed)
    End Sub

End Class
