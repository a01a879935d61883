Option Strict On
Option Explicit On 

Public Class ArtworkDetails

    Private Artwork As MelvaTec.WS.MelvaTecFile
    Private ucAvailableArtwork As AvailableArtworkControl

    Sub New(ByRef Artwork As MelvaTec.WS.MelvaTecFile, ByRef available As AvailableArtworkControl)
        MyBase.New()
        InitializeComponent()
        Me.Artwork = Artwork
        Me.ucAvailableArtwork = available
    End Sub

    ' The requests start once the window is shown: Mono records the window's thread only after Load,
    ' and an answer that came before that would not be handed to it.
    Private Sub ArtworkDetails_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Text = Artwork.Source & " (" & Artwork.ProductType & ")"

        'Request to the web service the artwork's details.
        Dim iReturnFlags As Integer = -1
        Dim webArtwork As New MelvaTec.WS.MelvaTec()
        webArtwork.Url = Constants.MelvaTecURL
        webArtwork.Proxy = [Global].Proxy(Nothing)
        webArtwork.Credentials = [Global].Credentials(Nothing)
        ' The proxy is passed as the async state so HandleDetails can end the call on the same
        ' instance.
        webArtwork.BeginArtworkDetails([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, Artwork.ArtworkId, iReturnFlags, AddressOf HandleDetails, webArtwork)

        'Loading the preview to have standard loading management in case of crash and overwriting issues
        DownloadQueue.Instance.Download(Artwork.PreviewURL, Me, Nothing, AddressOf HandlePreviewStart, AddressOf HandlePreviewProgress, AddressOf HandlePreviewError, AddressOf HandlePreviewDone, AddressOf HandlePreviewCleanup)
    End Sub

    Private Sub ArtworkDetails_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' This only fires for keys pressed in child controls because the form has KeyPreview set.
        If e.KeyCode = Keys.Escape Then
            'Closing form when pressing ESC key
            Me.Close()
        End If
    End Sub

    Private Sub HandleDetails(ByVal state As System.IAsyncResult)
        ' The answer comes on a pool thread; the list is filled on the window's own thread, and
        ' dropped once the window is closed.
        If Me.InvokeRequired Then
            If Me.IsHandleCreated Then Me.Invoke(New AsyncCallback(AddressOf HandleDetails), state)
            Return
        End If
        'Unpacking artwork information
        Dim iReturnFlags As Integer = -1
        Dim webArtwork As MelvaTec.WS.MelvaTec = CType(state.AsyncState, MelvaTec.WS.MelvaTec)
        Dim artworkDetails As MelvaTec.WS.ArtworkDetail() = {}
        Try
            artworkDetails = webArtwork.EndArtworkDetails(state, iReturnFlags)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        'Adding information into listview
        For i As Integer = 0 To artworkDetails.Length - 1
            ' Two cells, in the same order as the Name and Value columns.
            Dim item(1) As String
            item(0) = artworkDetails(i).Description
            item(1) = artworkDetails(i).Value
            Me.lvDetails.Items.Add(New ListViewItem(item))
        Next

    End Sub

    'Manage artwork data download / Preview and Editor
#Region "MelvaTec Management"
    Private PreviewBuffer As Byte()
    ''' <summary>
    ''' ReDim takes an upper bound, so the buffer holds iContentLength + 1 bytes.
    ''' </summary>
    Private Function HandlePreviewStart(ByRef oData As Object, ByVal sContentType As String, ByVal iContentLength As Integer) As Boolean

        'Storing length of download
        ReDim PreviewBuffer(iContentLength)

        'Showing progressbar
        Me.pbPreviewDownload.Visible = True

        'Giving OK to start download
        Return True
    End Function
    ''' <summary>
    ''' iBytesSoFar already counts this chunk, so a 1024-byte chunk that brings the total to 3072 is
    ''' copied at offset 2048.
    ''' </summary>
    Private Function HandlePreviewProgress(ByRef oData As Object, ByVal iBytesSoFar As Integer, ByVal bData() As Byte, ByVal iDataLength As Integer, ByVal iTotalLength As Integer) As Boolean

        'Copy the data in the right place
        Array.Copy(bData, 0, PreviewBuffer, iBytesSoFar - iDataLength, iDataLength)

        'Update progress bar
        Me.pbPreviewDownload.Value = CInt(iBytesSoFar / iTotalLength * 100)

        Return True
    End Function
    Private Sub HandlePreviewError(ByRef oData As Object, ByRef e As System.Exception)
        Me.pbPreviewDownload.Visible = False
        MessageBox.Show(e.Message)
    End Sub
    Private Sub HandlePreviewDone(ByRef oData As Object)

        'Recreate image in right format
        Dim swImage As New System.IO.MemoryStream(PreviewBuffer)
        Dim bPreview As New Bitmap(swImage, False)

        'Resize image
        Dim pic As New Point()
        If bPreview.Height > bPreview.Width Then
            ' Point.X holds the height and Y the width, as the Bitmap call below shows. A 200x400
            ' portrait fills the 300 height: X = 300, Y = CInt(300 * 0.5) = 150.
            pic = New Point(Me.pbPreview.Height, CInt(Me.pbPreview.Height * (bPreview.Width / bPreview.Height)))
        Else
            ' A 400x200 landscape fills the 306 width: X = CInt(306 * 0.5) = 153, Y = 306.
            pic = New Point(CInt(Me.pbPreview.Width * (bPreview.Height / bPreview.Width)), Me.pbPreview.Width)
        End If

        'Hide progressbar
        Dim resized As New Bitmap(bPreview, pic.Y, pic.X)
        bPreview.Dispose()
        swImage.Dispose()
        ' The progress bar sits at the same spot as the preview box and would cover the image.
        Me.pbPreviewDownload.Visible = False

        'Displaying Image
        Me.pbPreview.Image = resized

    End Sub
    Private Sub HandlePreviewCleanup(ByRef oData As Object, ByVal blUserCancelled As Boolean)
        'Empty for future usage
    End Sub

#End Region
    'Manage the download action
    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Me.ucAvailableArtwork.DownloadItem(Me.Artwork)
    End Sub
End Class
