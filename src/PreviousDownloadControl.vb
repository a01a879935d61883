' Lists the artwork files downloaded in the last given number of hours, fetched asynchronously
' from the MelvaTec web service, and lets the user queue selected files again for download.
' SetDetails must be called first to supply the hour window and the group box caption. Load marks
' the list as needing a search, so the first time the control becomes visible it runs RefreshData.
' RefreshData locks the controls and starts the request, and RequestDone fills the list and
' unlocks them. A hashtable ties each list row to its service record so the Download button can
' hand the record to the main form's queue.
Imports System.Web.Services.Protocols
Imports DesktopDownloader.MelvaTec.WS


Public Class PreviousDownloadControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Hour window sent to the service; it stays zero until SetDetails is called.
    ''' </summary>
    Private iHourCount As Integer
    Private sContainerLabel As String
    ''' <summary>
    ''' Cleared in RequestDone even when the request fails, so later refreshes only come from the
    ''' Refresh button.
    ''' </summary>
    Private blNeedsSearch As Boolean
    ''' <summary>
    ''' Keyed by ListViewItem reference; each row is a new item, so Add never meets a duplicate key.
    ''' </summary>
    Private htListItemArtwork As Hashtable

    ''' <summary>
    ''' One compare function per list column, in column order: the fourth column (PageBlock) is
    ''' compared as an integer and the last two as dates. ColumnClick indexes this array by column
    ''' number, so it must keep one entry for every column.
    ''' </summary>
    Private alSortFuncs() As ListViewSorter.CompareFunc = _
                        New ListViewSorter.CompareFunc() { _
                        AddressOf ListViewSorter.StrCompare, _
                        AddressOf ListViewSorter.StrCompare, _
                        AddressOf ListViewSorter.StrCompare, _
                        AddressOf ListViewSorter.IntCompare, _
                        AddressOf ListViewSorter.StrCompare, _
                        AddressOf ListViewSorter.DateCompare, _
                        AddressOf ListViewSorter.DateCompare}
    ''' <summary>
    ''' -1 matches no column, so the first click on any column sorts ascending.
    ''' </summary>
    Private iPrevSortColIndex As Integer = -1
    Private blPrevSortDesc As Boolean = False


    Private Sub PreviousDownloadControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.blNeedsSearch = True
        Me.htListItemArtwork = New Hashtable
    End Sub

    Public Sub SetDetails(ByVal iHour As Integer, ByVal sLabel As String)
        Me.iHourCount = iHour
        Me.sContainerLabel = sLabel
        Me.gbContainer.Text = sLabel
    End Sub

    ''' <summary>
    ''' The controls disabled here stay disabled until RequestDone runs; the Download button then
    ''' waits for a selection.
    ''' </summary>
    Private Sub RefreshData()
        Me.Cursor = Cursors.WaitCursor
        Me.htListItemArtwork.Clear()
        Me.lvOldArtwork.Items.Clear()
        Me.btnRefresh.Enabled = False
        Me.btnDownload.Enabled = False
        Me.gbContainer.Enabled = False
        Dim iReturnValue As Integer = -1
        Dim wsPreviousArtwork As New MelvaTec.WS.MelvaTec
        wsPreviousArtwork.Url = Constants.MelvaTecURL
        wsPreviousArtwork.Proxy = [Global].Proxy(Nothing)
        wsPreviousArtwork.Credentials = [Global].Credentials(Nothing)
        ' The proxy object itself is passed as the async state so that RequestDone can call
        ' EndPreviousArtwork on the same instance.
        wsPreviousArtwork.BeginPreviousArtwork([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, Me.iHourCount, iReturnValue, AddressOf RequestDone, wsPreviousArtwork)
    End Sub

    Private Sub PreviousDownloadControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible AndAlso Me.blNeedsSearch Then
            RefreshData()
        End If
    End Sub

    Private Sub RequestDone(ByVal result As System.IAsyncResult)
        ' The answer comes on a pool thread; the list is filled on the control's own thread, and
        ' dropped once the window is closed.
        If Me.InvokeRequired Then
            If Me.IsHandleCreated Then Me.Invoke(New AsyncCallback(AddressOf RequestDone), result)
            Return
        End If
        Dim iReturnValue As Integer = -1
        Dim wsPreviousArtwork As MelvaTec.WS.MelvaTec = CType(result.AsyncState, MelvaTec.WS.MelvaTec)
        ' A failed request lists nothing and leaves Refresh usable again.
        Dim adfArtwork() As MelvaTec.WS.MelvaTecFile = {}
        Try
            adfArtwork = wsPreviousArtwork.EndPreviousArtwork(result, iReturnValue)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        For iPos As Integer = 0 To adfArtwork.Length - 1
            With adfArtwork(iPos)
                ' An artwork that was never retrieved gets an empty download-date cell.
                Dim asParts() As String = {.Source, .ArtworkId, .ProductType, .PageBlock, .LocalFileName, _
                                    .BuildDate.ToString("yyyy-MM-dd"), CStr(IIf(.Retrieved, .DownloadDate.ToString("yyyy-MM-dd HH:mm"), ""))}
                Dim liItem As New ListViewItem(asParts)
                Me.htListItemArtwork.Add(liItem, adfArtwork(iPos))
                Me.lvOldArtwork.Items.Add(liItem)
            End With
        Next

        Me.gbContainer.Enabled = True
        Me.btnRefresh.Enabled = True
        Me.Cursor = Cursors.Default
        Me.blNeedsSearch = False
    End Sub

    Private Sub lvOldArtwork_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOldArtwork.SelectedIndexChanged
        ' If there is a selected item then enable the Redownload button
        Me.btnDownload.Enabled = lvOldArtwork.SelectedItems.Count > 0
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        ' Queue the selected objects
        Dim lvListToQueue As ListView.SelectedListViewItemCollection = Me.lvOldArtwork.SelectedItems
        ' The queue is reached through the parent, so the control must sit directly on a MainForm,
        ' or the cast throws.
        Dim dqQueue As DownloadQueueControl = CType(Me.Parent, MainForm).ucDownloadQueue
        For iPos As Integer = 0 To lvListToQueue.Count - 1
            Dim lvItem As ListViewItem = lvListToQueue.Item(iPos)
            If Me.htListItemArtwork.Contains(lvItem) Then
                dqQueue.AddItem(Me.htListItemArtwork.Item(lvItem))
            End If
        Next
    End Sub


    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub


    Private Sub lvOldArtwork_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvOldArtwork.ColumnClick
        Dim blDescending As Boolean = False

        ' The sort toggles only when the same column is clicked again: clicking column 2 gives
        ' ascending, then descending, then ascending again. Clicking any other column starts at
        ' ascending.
        If Me.iPrevSortColIndex = e.Column AndAlso Not Me.blPrevSortDesc Then
            blDescending = True
        End If

        Dim lvsSorter As New ListViewSorter(e.Column, blDescending, alSortFuncs(e.Column), Me)

        ' Sort the list
        Me.lvOldArtwork.ListViewItemSorter = lvsSorter

        Me.iPrevSortColIndex = e.Column
        Me.blPrevSortDesc = blDescending
    End Sub
End Class
