Imports System.IO
Imports System.Net
Imports System.Threading
Public Class DownloadQueue

    ''' <summary>
    ''' Holds everything one download needs and travels as the state object of the asynchronous
    ''' request, so the callback can recover the request, the caller's data and all five callbacks
    ''' from the result alone.
    ''' </summary>
    Private Class QueueInfo
        Public URL As String
        Public Request As WebRequest
        Public Result As IAsyncResult
        Public Data As Object
        Public Sync As System.ComponentModel.ISynchronizeInvoke
        Public Start As DownloadStarted
        Public Progress As DownloadProgress
        Public Err As DownloadError
        Public Finished As DownloadFinished
        Public Cleanup As DownloadCleanup

        Public Sub New( _
              ByVal sURL As String, _
              ByRef iSync As System.ComponentModel.ISynchronizeInvoke, _
              ByRef oData As Object, _
              ByVal cbStart As DownloadStarted, _
              ByVal cbProgress As DownloadProgress, _
              ByVal cbError As DownloadError, _
              ByVal cbFinished As DownloadFinished, _
              ByVal cbCleanup As DownloadCleanup)

            Me.URL = sURL
            Me.Request = Nothing
            Me.Result = Nothing
            Me.Data = oData
            Me.Sync = iSync
            Me.Start = cbStart
            Me.Progress = cbProgress
            Me.Err = cbError
            Me.Finished = cbFinished
            Me.Cleanup = cbCleanup
        End Sub
    End Class


    ''' <summary>
    ''' Runs once, before any body bytes are read; returning False stops the download, and Cleanup
    ''' then gets True.
    ''' </summary>
    Public Delegate Function DownloadStarted( _
              ByRef oData As Object, _
              ByVal sContentType As String, _
              ByVal iContentLength As Integer) As Boolean

    ''' <summary>
    ''' bData is the same buffer on every call and is cleared afterwards, so only its first
    ''' iDataLength bytes are valid and must be copied during the call; returning False cancels, as
    ''' with DownloadStarted.
    ''' </summary>
    Public Delegate Function DownloadProgress( _
              ByRef oData As Object, _
              ByVal iBytesSoFar As Integer, _
              ByVal bData() As Byte, _
              ByVal iDataLength As Integer, _
              ByVal iTotalLength As Integer) As Boolean

    Public Delegate Sub DownloadError( _
              ByRef oData As Object, _
              ByRef e As Exception)

    Public Delegate Sub DownloadFinished( _
              ByRef oData As Object)

    Public Delegate Sub DownloadCleanup( _
              ByRef oData As Object, _
              ByVal blUserCancelled As Boolean)


    Private alQueuedItems As ArrayList = New ArrayList()
    Private alCurrentItems As ArrayList = New ArrayList()
    Private MainForm As MainForm
    Private Const kiMaxItems As Integer = 5 'maximum number of items in the current queue


#Region " Singleton Code "

    ' Singleton
    Public Sub New()
    End Sub

    Private Shared Lock As New Object()
    ' Private member variable to hold the single instance of this class
    Private Shared fInstance As DownloadQueue = Nothing

    Public Shared ReadOnly Property Instance() As DownloadQueue
        Get
            ' The lock keeps two threads that ask at the same moment from each creating an
            ' instance.
            SyncLock (Lock) 'block any other thread until this thread is done
                If IsNothing(fInstance) Then
                    fInstance = New DownloadQueue()
                End If
            End SyncLock
            Return fInstance
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Returns as soon as the request is started; every callback later runs through Sync.Invoke, on
    ''' the thread that owns Sync, in the order Start, Progress for each block, then Finished or
    ''' Err, and Cleanup last.
    ''' </summary>
    Public Sub Download( _
          ByVal sURL As String, _
          ByRef Sync As System.ComponentModel.ISynchronizeInvoke, _
          ByRef Data As Object, _
          ByVal start As DownloadStarted, _
          ByVal progress As DownloadProgress, _
          ByVal err As DownloadError, _
          ByVal finished As DownloadFinished, _
          ByVal cleanup As DownloadCleanup)

        Dim qi As QueueInfo = New QueueInfo(sURL, Sync, Data, start, progress, err, finished, cleanup)

        qi.Request = WebRequest.Create(sURL)

        qi.Request.Proxy = [Global].Proxy(Nothing)
        qi.Request.Credentials = [Global].Credentials(Nothing)
        ' A URL whose request is not an HttpWebRequest makes this cast throw here, in the caller,
        ' before any callback is queued.
        CType(qi.Request, HttpWebRequest).KeepAlive = [Global].Settings.Configuration.EnableKeepAlive

        ' qi goes in as the state and comes back out through result.AsyncState in WriteCallback.
        qi.Result = qi.Request.BeginGetResponse(AddressOf WriteCallback, qi)

    End Sub

    Private Sub WriteCallback( _
                ByVal result As IAsyncResult)

        ' An answer that is there at once calls back on the caller's thread; the transfer is moved to
        ' the pool so that it never runs on, and blocks, the window's thread.
        If Not Thread.CurrentThread.IsThreadPoolThread Then
            ThreadPool.QueueUserWorkItem(Sub() WriteCallback(result))
            Return
        End If
        Dim qi As QueueInfo = Nothing
        Dim wresp As WebResponse = Nothing
        Dim strmResponse As Stream = Nothing
        Try

            qi = CType(result.AsyncState, QueueInfo)

            While Not result.IsCompleted
                Thread.Sleep(500)
            End While

            ' A failed connection or an error status from the server throws here and goes to the
            ' Catch, so Err and Cleanup run instead of Start.
            wresp = qi.Request.EndGetResponse(result)
            strmResponse = wresp.GetResponseStream()

            ' ContentLength is -1 when the server sends no length, and that -1 is what Start and
            ' Progress receive as the total; a length above Integer.MaxValue makes CInt throw,
            ' which reports it through Err.
            Dim iDataLength As Integer = CInt(wresp.ContentLength)


            Dim iReadBuffer As Integer = 1024 * 10
            ' VB gives the upper bound, not the size, so this buffer holds 10241 bytes.
            Dim bBuffer As Byte() = New Byte(iReadBuffer) {}
            Dim iBytesRead As Integer = 0
            Dim iTotalBytesRead As Integer = 0

            'let the caller know we possible have new data coming in, and give
            'them a shot at canceling
            Dim blContinue As Boolean
            ' Invoke blocks this pool thread until the delegate has run on the owner's thread, so
            ' its Boolean answer is known before any reading starts.
            blContinue = CBool(qi.Sync.Invoke(qi.Start, New Object() {qi.Data, wresp.ContentType, iDataLength}))
            If Not blContinue Then
                'they stopped us before we started
                strmResponse.Close()
                wresp.Close()
                qi.Sync.Invoke(qi.Cleanup, New Object() {qi.Data, True})
                Exit Sub
            End If

            ' Read returns 0 only at the end of the body, which ends the loop.
            iBytesRead = strmResponse.Read(bBuffer, 0, bBuffer.Length)
            While iBytesRead > 0
                ' If the reads return 10241, 10241 and 4518 bytes, Progress sees running totals of
                ' 10241, 20482 and 25000.
                iTotalBytesRead += iBytesRead

                'let 'em know something came in
                If qi.Sync.Invoke(qi.Progress, _
                                New Object() {qi.Data, _
                                iTotalBytesRead, _
                                bBuffer, _
                                iBytesRead, _
                                iDataLength}) = False Then
                    'eek, they canceled us
                    strmResponse.Close()
                    wresp.Close()
                    qi.Sync.Invoke(qi.Cleanup, New Object() {qi.Data, True})
                    Exit Sub
                End If

                'erase out our buffer
                Array.Clear(bBuffer, 0, iBytesRead)

                'and get some more data. we 'll loop through until we get error, no data, or are canceled
                iBytesRead = strmResponse.Read(bBuffer, 0, bBuffer.Length)

            End While

            strmResponse.Close()
            wresp.Close()

            ' Finished comes before Cleanup, and Cleanup gets False here because the user did not
            ' cancel.
            qi.Sync.Invoke(qi.Finished, New Object() {qi.Data})
            qi.Sync.Invoke(qi.Cleanup, New Object() {qi.Data, False})


        Catch e As Exception

            ' qi is still empty only if the state object could not be cast, and then no callback
            ' can be reached.
            If Not IsNothing(qi) Then
                ' A window closed before its download ended has no handle and can no longer be
                ' called.
                If CType(qi.Sync, Control).IsHandleCreated Then qi.Sync.Invoke(qi.Err, New Object() {qi.Data, e})
                If Not IsNothing(strmResponse) Then
                    strmResponse.Close()
                End If
                If Not IsNothing(wresp) Then
                    wresp.Close()
                End If
                ' Cleanup comes after the streams are closed and gets False, because an error is
                ' not a user cancel; it is skipped for a window with no handle, as the Err call
                ' is.
                If CType(qi.Sync, Control).IsHandleCreated Then qi.Sync.Invoke(qi.Cleanup, New Object() {qi.Data, False})
            End If

        End Try
    End Sub

End Class
