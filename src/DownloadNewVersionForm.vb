Imports System.IO
Public Class DownloadNewVersionForm

    Public Sub New(ByVal main As MainForm, ByVal version As DesktopDownloader.Version.WS.Version, ByVal required As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.mfrmMain = main
        Me.avVersion = version
        Me.blRequired = required
    End Sub

    Private mfrmMain As MainForm
    Private blRequired As Boolean
    Private avVersion As Version.WS.Version
    Private dtStart As Date
    Private blContinue As Boolean
    Private blComplete As Boolean
    ' True from the start of a transfer until DownloadCleanup, while it may still call back.
    Private blRunning As Boolean
    Private strmFile As FileStream
    Private sTargetFile As String
    Private dtLastUpdated As Date

    ' The download starts once the window is shown: Mono records the window's thread only after
    ' Load, and a transfer that began before that would not be handed to it.
    Private Sub DownloadNewVersionForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Call SetupForm()
        sTargetFile = [Global].Settings.Configuration.LocalPath + "\" + avVersion.LocalFilename
        strmFile = New FileStream(sTargetFile, FileMode.Create)
        blRunning = True
        With DownloadQueue.Instance
            Call .Download(avVersion.URL, Me, Nothing, _
            New DownloadQueue.DownloadStarted(AddressOf Me.DownloadStarted), _
            New DownloadQueue.DownloadProgress(AddressOf Me.DownloadProgress), _
            New DownloadQueue.DownloadError(AddressOf Me.DownloadError), _
            New DownloadQueue.DownloadFinished(AddressOf Me.DownloadFinished), _
            New DownloadQueue.DownloadCleanup(AddressOf Me.DownloadCleanup))
        End With
    End Sub

    Private Sub DownloadNewVersionForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        strmFile.Close()
        strmFile = Nothing
    End Sub

    Private Function DownloadStarted( _
              ByRef oData As Object, _
              ByVal sContentType As String, _
              ByVal iContentLength As Integer) As Boolean

        If iContentLength > -1 Then
            lblFileSize.Text = String.Format("{0:#.00}", iContentLength / 1024) + " Kbytes"
        Else
            lblFileSize.Text = "Unknown"
        End If
        lblStatus.Text = "Downloading"

        dtStart = Date.Now

        Return blContinue
    End Function

    Private Function DownloadProgress( _
                ByRef oData As Object, _
                ByVal iBytesSoFar As Integer, _
                ByVal bData() As Byte, _
                ByVal iDataLength As Integer, _
                ByVal iTotalLength As Integer) As Boolean


        If Date.Now.Subtract(dtLastUpdated).TotalMilliseconds > 200 Then

            Dim tspElapsed As TimeSpan = Date.Now.Subtract(dtStart)

            Dim dblSpeed As Double = iBytesSoFar / tspElapsed.TotalSeconds / 1024

            lblSpeed.Text = String.Format("{0:#.00} Kbyte/s", dblSpeed)
            ' A total of -1 means the server sent no length, so there is no percentage to show.
            If iTotalLength > -1 Then pbPercent.Value = CInt(iBytesSoFar / iTotalLength * 100)

            Dim iRemaining As Integer = CInt((iTotalLength - iBytesSoFar) / 1024)
            Dim iSeconds As Integer = CInt(iRemaining / dblSpeed)
            If iSeconds = 0 Then
                lblTimeRemaining.Text = "0 seconds"
            ElseIf iSeconds = 1 Then
                lblTimeRemaining.Text = "1 second"
            Else
                lblTimeRemaining.Text = String.Format("{0:#.} seconds", iSeconds)
            End If

            If Not blContinue Then
                lblStatus.Text = "Cancelled"
            End If

            dtLastUpdated = Now

        End If

        strmFile.Write(bData, 0, iDataLength)

        Return blContinue
    End Function

    Private Sub DownloadError( _
                ByRef oData As Object, _
                ByRef e As Exception)
        lblStatus.Text = "Error: " + e.Message
        strmFile.Close()
        btnRetry.Visible = True
    End Sub

    Private Sub DownloadFinished( _
                ByRef oData As Object)

        blComplete = True

        lblStatus.Text = "Complete"
        lblTimeRemaining.Text = "0 seconds"
        strmFile.Close()

        System.Diagnostics.Process.Start(sTargetFile)

        Application.Exit()

    End Sub

    Private Sub DownloadCleanup( _
                ByRef oData As Object, _
                ByVal blUserCancelled As Boolean)
        blRunning = False

    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        blContinue = False

        If blRequired Then
            If blComplete Or blContinue = False Then
                ' The required-upgrade window that opened this one ends the application once this
                ' window's own loop is over; an Exit from here would end only that loop under Mono.
                DialogResult = DialogResult.Abort
            End If
        End If

        If Not blComplete Then
            If blRequired Then
                btnClose.Text = "Close"
            End If
            btnRetry.Visible = True
        End If
    End Sub

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        ' A cancelled transfer is started again only once it has stopped.
        If blRunning Then Exit Sub
        Call SetupForm()

        ' An error or a finished download has closed the file and a cancelled one has not: either
        ' way it is closed and created empty again.
        strmFile.Close()
        strmFile = New FileStream(sTargetFile, FileMode.Create)
        blRunning = True
        With DownloadQueue.Instance
            Call .Download(avVersion.URL, Me, Nothing, _
            New DownloadQueue.DownloadStarted(AddressOf Me.DownloadStarted), _
            New DownloadQueue.DownloadProgress(AddressOf Me.DownloadProgress), _
            New DownloadQueue.DownloadError(AddressOf Me.DownloadError), _
            New DownloadQueue.DownloadFinished(AddressOf Me.DownloadFinished), _
            New DownloadQueue.DownloadCleanup(AddressOf Me.DownloadCleanup))
        End With
    End Sub

    Private Sub SetupForm()
        gbContainer.Text = "Downloading: " + avVersion.Name + " (" + avVersion.ReleaseDate.ToString("yyyy-MM-dd") + ")"
        pbPercent.Value = 0
        lblFileSize.Text = ""
        lblSpeed.Text = ""
        lblTimeRemaining.Text = ""
        blContinue = True
        blComplete = False
        btnRetry.Visible = False
    End Sub

End Class
