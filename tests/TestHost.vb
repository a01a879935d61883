Imports System.Threading

''' <summary>
''' Shared set-up for the tests: the service stub in this process on the port that App.config
''' names, a fresh working folder per test, and a message pump that waits for a condition.
''' </summary>
Public Module TestHost

    Private stub As ServiceStub.ServiceStub
    Private exInTimer As Exception

    ''' <summary>
    ''' Starts the stub once, gives the test an empty working folder and reloads the settings from
    ''' it. sConfig, when given, is written there as Config.xml first.
    ''' </summary>
    Public Function FreshFolder(Optional ByVal sConfig As String = Nothing) As String
        If stub Is Nothing Then stub = New ServiceStub.ServiceStub(8732, AppDomain.CurrentDomain.BaseDirectory)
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
    ''' Runs action once inside whatever modal loop is running, as soon as fnReady is True. A
    ''' failure closes every open window so that the loop ends, and Rethrow raises it in the test.
    ''' </summary>
    Public Sub WhenReady(ByVal fnReady As Func(Of Boolean), ByVal action As Action)
        Dim tmr As New System.Windows.Forms.Timer()
        tmr.Interval = 100
        AddHandler tmr.Tick, Sub()
                                 If Not fnReady() Then Return
                                 tmr.Stop()
                                 Try
                                     action()
                                 Catch ex As Exception
                                     exInTimer = ex
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                         frm.Close()
                                     Next
                                 End Try
                             End Sub
        tmr.Start()
    End Sub

    Public Sub Rethrow()
        Dim ex As Exception = exInTimer
        exInTimer = Nothing
        If ex IsNot Nothing Then Throw New Exception("Failed inside a window's loop", ex)
    End Sub

End Module
