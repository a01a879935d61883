Imports System.Threading

''' <summary>
''' Base of the test classes: xunit disposes it after each test.
''' </summary>
Public MustInherit Class WindowTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanUp()
    End Sub
End Class

''' <summary>
''' Shared set-up for the tests: the service stub in this process on the port that App.config
''' names, a fresh working folder per test, and a message pump that waits for a condition.
''' </summary>
Public Module TestHost

    Private stub As ServiceStub.ServiceStub
    Private exInTimer As Exception
    Private lstTimers As New List(Of System.Windows.Forms.Timer)

    ''' <summary>
    ''' Starts the stub once, gives the test an empty working folder and reloads the settings from
    ''' it. sConfig, when given, is written there as Config.xml first.
    ''' </summary>
    Public Function FreshFolder(Optional ByVal sConfig As String = Nothing) As String
        If stub Is Nothing Then stub = New ServiceStub.ServiceStub(8732, AppDomain.CurrentDomain.BaseDirectory)
        ' As under a debugger on Windows: a control touched from another thread throws.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "ddtest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Environment.CurrentDirectory = sDir
        If sConfig IsNot Nothing Then File.WriteAllText("Config.xml", sConfig)
        DesktopDownloader.Global.Settings.Load()
        Return sDir
    End Function

    ''' <summary>
    ''' Processes window messages until fnDone is True or iSeconds pass; returns fnDone's last value.
    ''' </summary>
    Public Function Pump(ByVal fnDone As Func(Of Boolean), Optional ByVal iSeconds As Integer = 10) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(iSeconds)
        While Not fnDone() AndAlso Now < dtEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return fnDone()
    End Function

    ''' <summary>
    ''' Runs action and tells whether ctl was disabled meanwhile; an answer that comes before action
    ''' returns has enabled it again.
    ''' </summary>
    Public Function DisabledBy(ByVal ctl As Control, ByVal action As Action) As Boolean
        Dim blDisabled As Boolean = False
        Dim ehEnabled As EventHandler = Sub() blDisabled = blDisabled OrElse Not ctl.Enabled
        AddHandler ctl.EnabledChanged, ehEnabled
        action()
        RemoveHandler ctl.EnabledChanged, ehEnabled
        Return blDisabled
    End Function

    ''' <summary>
    ''' Runs action once inside whatever modal loop is running, as soon as fnReady is True. A
    ''' failure closes every open window so that the loop ends, and Rethrow raises it in the test.
    ''' </summary>
    Public Sub WhenReady(ByVal fnReady As Func(Of Boolean), ByVal action As Action)
        Dim tmr As New System.Windows.Forms.Timer()
        Dim ctlPoster As New Control()
        ctlPoster.CreateControl()
        tmr.Interval = 100
        lstTimers.Add(tmr)
        AddHandler tmr.Tick, Sub()
                                 If Not fnReady() Then Return
                                 tmr.Stop()
                                 ' Posted, so that a window the action opens runs its loop outside this tick.
                                 ctlPoster.BeginInvoke(New Action(
                                     Sub()
                                         Try
                                             action()
                                         Catch ex As Exception
                                             exInTimer = ex
                                             For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                 frm.Close()
                                             Next
                                         End Try
                                     End Sub))
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Ends what a test leaves behind: waiting actions and open windows.
    ''' </summary>
    Public Sub CleanUp()
        For Each tmr As System.Windows.Forms.Timer In lstTimers
            tmr.Dispose()
        Next
        lstTimers.Clear()
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            frm.Dispose()
        Next
        exInTimer = Nothing
        mreHeld.Set()
        ' Application.Exit leaves a quit request that would end the next test's first window loop
        ' at once; a short loop of its own takes it.
        Dim frmDrain As New Form()
        Dim tmrClose As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler tmrClose.Tick, Sub() frmDrain.Close()
        tmrClose.Start()
        frmDrain.ShowDialog()
        tmrClose.Dispose()
        frmDrain.Dispose()
    End Sub

    ''' <summary>
    ''' Runs action with the artwork service's address pointed at a closed port.
    ''' </summary>
    Public Sub WithoutService(ByVal action As Action)
        Dim fiUrl As Reflection.FieldInfo = GetType(DesktopDownloader.Constants).GetField("MelvaTecURL")
        Dim oUrl As Object = fiUrl.GetValue(Nothing)
        fiUrl.SetValue(Nothing, "http://127.0.0.1:9/AsMelvaTec/MelvaTec.asmx")
        Try
            action()
        Finally
            fiUrl.SetValue(Nothing, oUrl)
        End Try
    End Sub

    ''' <summary>
    ''' Runs action with the service unreachable and returns the text of the message box that the
    ''' failed call shows, answered with OK, or Nothing when none comes.
    ''' </summary>
    Public Function FailureMessage(ByVal action As Action) As String
        Dim asText As String() = WhenMessageBox("OK")
        WithoutService(action)
        Pump(Function() asText(0) IsNot Nothing)
        Return asText(0)
    End Function

    ''' <summary>
    ''' The bytes that HeldFile serves: the first kHeldPart at once, the rest after ReleaseHeldFile.
    ''' </summary>
    Public ReadOnly abHeld As Byte() = Enumerable.Range(0, 40000).Select(Function(i) CByte(i Mod 251)).ToArray()
    Public Const kHeldPart As Integer = 4096
    Private mreHeld As New ManualResetEvent(True)
    Private hlHeld As Net.HttpListener

    ''' <summary>
    ''' The address of a file whose transfer stops after its first part until ReleaseHeldFile, so a
    ''' test can act while it runs. blNoLength leaves out the length, as some servers do.
    ''' </summary>
    Public Function HeldFile(Optional ByVal blNoLength As Boolean = False) As String
        mreHeld.Reset()
        If hlHeld Is Nothing Then
            hlHeld = New Net.HttpListener()
            hlHeld.Prefixes.Add("http://127.0.0.1:8733/")
            hlHeld.Start()
            Dim thrAccept As New Thread(Sub()
                                            While True
                                                Dim ctx As Net.HttpListenerContext = hlHeld.GetContext()
                                                ThreadPool.QueueUserWorkItem(AddressOf ServeHeld, ctx)
                                            End While
                                        End Sub)
            thrAccept.IsBackground = True
            thrAccept.Start()
        End If
        Return "http://127.0.0.1:8733/held" & If(blNoLength, "?nolength", "")
    End Function

    Public Sub ReleaseHeldFile()
        mreHeld.Set()
    End Sub

    Private Sub ServeHeld(ByVal oContext As Object)
        Dim ctx As Net.HttpListenerContext = CType(oContext, Net.HttpListenerContext)
        If ctx.Request.Url.Query = "?nolength" Then
            ctx.Response.SendChunked = True
        Else
            ctx.Response.ContentLength64 = abHeld.Length
        End If
        ' A transfer that the program stops closes the connection; the rest is then not sent.
        Try
            ctx.Response.OutputStream.Write(abHeld, 0, kHeldPart)
            ctx.Response.OutputStream.Flush()
            mreHeld.WaitOne()
            ctx.Response.OutputStream.Write(abHeld, kHeldPart, abHeld.Length - kHeldPart)
            ctx.Response.Close()
        Catch ex As Exception
            ctx.Response.Abort()
        End Try
    End Sub

    Public Sub Rethrow()
        Dim ex As Exception = exInTimer
        exInTimer = Nothing
        If ex IsNot Nothing Then Throw New Exception("Failed inside a window's loop", ex)
    End Sub

    ''' <summary>
    ''' Opens the main window, as the program does at start, with a Config.xml for the stub's
    ''' account pub1 and the working folder as download folder, and with iAnswer as the version
    ''' service's answer. fnEdit may change the settings first.
    ''' </summary>
    Public Function OpenMain(ByVal iAnswer As Integer, Optional ByVal fnEdit As Action(Of DesktopDownloader.SettingsFile) = Nothing) As DesktopDownloader.MainForm
        Dim sf As New DesktopDownloader.SettingsFile()
        sf.Username = "pub1"
        sf.Password = "secret1"
        sf.PublisherName = "Coastal Courier"
        sf.LocalPath = FreshFolder()
        If fnEdit IsNot Nothing Then fnEdit(sf)
        DesktopDownloader.Global.Settings.Save(sf)
        ServiceStub.ServiceStub.VersionAnswer = iAnswer
        Dim mf As New DesktopDownloader.MainForm()
        mf.Show()
        Application.DoEvents()
        Return mf
    End Function

    ''' <summary>
    ''' The open window of type T, or Nothing.
    ''' </summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(frm) frm.Visible)
    End Function

    ''' <summary>
    ''' The open message box, or Nothing; Mono shows it as a form of its own.
    ''' </summary>
    Public Function OpenMessageBox() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(frm) frm.Visible AndAlso frm.GetType().Name.Contains("MessageBox"))
    End Function

    ''' <summary>
    ''' Presses the message box's button that reads sButton ("Yes", "No", "OK").
    ''' </summary>
    Public Sub Answer(ByVal frmBox As Form, ByVal sButton As String)
        frmBox.Controls.OfType(Of Button)().First(Function(btn) btn.Text = sButton).PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the next message box with sButton; the returned array receives its text.
    ''' </summary>
    Public Function WhenMessageBox(ByVal sButton As String) As String()
        Dim asText(0) As String
        WhenReady(Function() OpenMessageBox() IsNot Nothing,
                  Sub()
                      asText(0) = MessageText(OpenMessageBox())
                      Answer(OpenMessageBox(), sButton)
                  End Sub)
        Return asText
    End Function

    Public Function MessageText(ByVal frmBox As Form) As String
        Return CStr(frmBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmBox))
    End Function

    ''' <summary>
    ''' Calls a window's own event handler by name, for events that only the mouse or the
    ''' keyboard raise.
    ''' </summary>
    Public Sub Raise(ByVal oTarget As Object, ByVal sHandler As String, ByVal e As EventArgs)
        oTarget.GetType().GetMethod(sHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oTarget, New Object() {oTarget, e})
    End Sub

    ''' <summary>
    ''' The texts of one column of a list, top to bottom.
    ''' </summary>
    Public Function Column(ByVal lv As ListView, ByVal iColumn As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(lvi) lvi.SubItems(iColumn).Text).ToArray()
    End Function

End Module
