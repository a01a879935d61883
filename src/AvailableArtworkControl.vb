Imports DesktopDownloader.MelvaTec.WS
Imports System.Web.Services.Protocols
Imports System.Threading

Public Class AvailableArtworkControl

    ''' <summary>
    ''' Maps each ListViewItem to its MelvaTecFile; an entry is removed when its item is
    ''' queued, and all entries are cleared on refresh.
    ''' </summary>
    Private htListItemArtwork As Hashtable
    Private lviSelected As ListViewItem
    Private tmrRefreshArtwork As Threading.Timer

    ' array of the compare functions for sorting the columns
    Private alSortFuncs() As ListViewSorter.CompareFunc = { _
        AddressOf ListViewSorter.StrCompare _
        , AddressOf ListViewSorter.StrCompare _
        , AddressOf ListViewSorter.StrCompare _
        , AddressOf ListViewSorter.IntCompare _
        , AddressOf ListViewSorter.StrCompare _
        , AddressOf ListViewSorter.DateCompare _
        , AddressOf ListViewSorter.DateCompare _
        }
    ''' <summary>
    ''' -1 means no column has been sorted yet; NameOverridden re-sorts only when this is 0 or more.
    ''' </summary>
    Private iPrevSortColIndex As Integer = -1
    Private blPrevSortDesc As Boolean = False

    ''' <summary>
    ''' Indices follow the designer column order: Source 0, Artwork ID 1, Product 2, Page 3, Local
    ''' Filename 4.
    ''' </summary>
    Const kColArtworkId As Integer = 1
    Const kColLocalFile As Integer = 4
    ''' <summary>
    ''' One-shot delay in milliseconds (300000 = 5 * 60 * 1000); the timer never repeats on its own
    ''' and is re-armed by RequestDone after each completed request.
    ''' </summary>
    Const kIntervalArtworkRefresh As Integer = 300000

    Private Sub AvailableArtworkControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnDownload.Enabled = False
        btnDetails.Enabled = False
        htListItemArtwork = New Hashtable
        lviSelected = Nothing
        txtEdit.Visible = False

        ' Timer set to go off every five minutes (5*60*1000 ms)
        tmrRefreshArtwork = New Threading.Timer(AddressOf RefreshArtwork, Nothing, kIntervalArtworkRefresh, Threading.Timeout.Infinite)
    End Sub

    Private Sub lblArtworkId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblArtworkId.Click
        txtArtworkId.Focus()
    End Sub

    Private Sub lblOptionalPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOptionalPassword.Click
        txtPassword.Focus()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        RefreshArtwork()
    End Sub

    Private Sub lvArtwork_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvArtwork.SelectedIndexChanged
        btnDownload.Enabled = (lvArtwork.SelectedItems.Count > 0)
        btnDetails.Enabled = btnDownload.Enabled
        ' A change of selection to another row cancels any edit in progress. Mono raises the
        ' change after MouseDown, passing through no selection, so neither cancels the clicked row.
        If lvArtwork.SelectedItems.Count > 0 AndAlso Not lvArtwork.SelectedItems.Contains(lviSelected) Then
            lviSelected = Nothing
            txtEdit.Visible = False
        End If
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim lvic As ListView.SelectedListViewItemCollection = lvArtwork.SelectedItems
        Dim ucDL As DownloadQueueControl = DirectCast(Parent, MainForm).ucDownloadQueue
        For iCounter As Integer = 0 To lvic.Count - 1
            ' Removing an item also drops it from SelectedItems, so index 0 is always the next
            ' selected item; the count is read once before any removal.
            Dim lvi As ListViewItem = lvic.Item(0)
            If htListItemArtwork.Contains(lvi) Then
                ucDL.AddItem(htListItemArtwork(lvi))
                htListItemArtwork.Remove(lvi)
            End If
            lvi.Remove()
        Next
    End Sub

    Public Sub DownloadItem(ByRef Artwork As MelvaTecFile)
        Dim ucDL As DownloadQueueControl = DirectCast(Parent, MainForm).ucDownloadQueue
        Dim lvi As ListViewItem = Nothing
        For iCounter As Integer = 0 To lvArtwork.Items.Count - 1
            lvi = lvArtwork.Items.Item(iCounter)
            If htListItemArtwork.Contains(lvi) Then
                Dim adf As MelvaTecFile = DirectCast(htListItemArtwork(lvi), MelvaTecFile)
                ' Only the first row with the same ArtworkId is queued; with no match nothing
                ' changes.
                If adf.ArtworkId = Artwork.ArtworkId Then
                    ucDL.AddItem(adf)
                    htListItemArtwork.Remove(lvi)
                    lvi.Remove()
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        Dim lvic As ListView.SelectedListViewItemCollection = lvArtwork.SelectedItems
        For iCounter As Integer = 0 To lvic.Count - 1
            Dim lvi As ListViewItem = lvic.Item(iCounter)
            If htListItemArtwork.Contains(lvi) Then
                Dim frmDetail As New ArtworkDetails(htListItemArtwork(lvi), Me)
                frmDetail.Show()
            End If
        Next
    End Sub

    Private Sub lvArtwork_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvArtwork.MouseDown
        ' see if this is an edit request
        lviSelected = lvArtwork.GetItemAt(e.X, e.Y)
        Dim chLocalFile As ColumnHeader = lvArtwork.Columns(kColLocalFile)
        Dim iLeftEdge As Integer = 0

        ' Summing the current widths of columns 0 to 3 gives the left edge of the Local Filename
        ' column, so resized columns are followed.
        For iCol As Integer = 0 To kColLocalFile - 1
            Dim ch As ColumnHeader = lvArtwork.Columns(iCol)
            iLeftEdge += ch.Width
        Next

        ' Strict comparisons mean a click exactly on a column border opens no editor; a click
        ' below the last row leaves lviSelected Nothing and also hides it.
        If (e.X > iLeftEdge) AndAlso (e.X < iLeftEdge + chLocalFile.Width) _
                AndAlso Not IsNothing(lviSelected) Then
            ' set up the edit box
            txtEdit.Top = lviSelected.Bounds.Top + lvArtwork.Top
            txtEdit.Left = iLeftEdge + 10 - 1
            txtEdit.Width = chLocalFile.Width
            txtEdit.Height = lviSelected.Bounds.Height

            txtEdit.Text = lviSelected.SubItems(kColLocalFile).Text

            txtEdit.Visible = True
            txtEdit.Focus()
        Else
            txtEdit.Visible = False
        End If
    End Sub

    Private Class NameOverrideData
        Public Request As MelvaTec.WS.MelvaTec
        Public Item As ListViewItem
        Public Artwork As MelvaTecFile
        Public NewName As String
        ''' <summary>
        ''' Holds the proxy so NameOverridden can call End on the same instance that began the call,
        ''' plus the row and file to update.
        ''' </summary>
        Public Sub New(ByRef theRequest As MelvaTec.WS.MelvaTec, ByRef theItem As ListViewItem, ByRef Artwork As MelvaTecFile, ByVal NewName As String)
            Me.Request = theRequest
            Me.Item = theItem
            Me.Artwork = Artwork
            Me.NewName = NewName
        End Sub
    End Class

    Private Sub txtEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
        ' handle the entry in the name edit box
        Dim chr As Integer = Asc(e.KeyChar)
        If chr = Keys.Enter Then
            ' if Enter is pressed, store the new name in this datum ...
            Dim lvi As ListViewItem = lvArtwork.GetItemAt(txtEdit.Left + 2, txtEdit.Top - lvArtwork.Top + 2)

            Dim adf As MelvaTecFile = CType(htListItemArtwork(lviSelected), MelvaTecFile)
            Dim wsSetNameOverride As New MelvaTec.WS.MelvaTec
            wsSetNameOverride.Url = Constants.MelvaTecURL
            wsSetNameOverride.Proxy = Proxy(Nothing)
            wsSetNameOverride.Credentials = Credentials(Nothing)

            ' remember what we need to know at the end of the call to the web service
            Dim nod As NameOverrideData = New NameOverrideData(wsSetNameOverride, lvi, adf, txtEdit.Text)

            wsSetNameOverride.BeginSetArtworkFilenameOverride([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, adf.ArtworkId, txtEdit.Text, New AsyncCallback(AddressOf NameOverridden), nod)

            ' The box closes at once; the row text changes only when the service call returns.
            txtEdit.Visible = False
        End If

        ' if Esc is pressed, dismiss the edit box
        If chr = Keys.Escape Then
            txtEdit.Visible = False
        End If
    End Sub

    Private Sub RefreshArtwork(Optional ByVal state As Object = Nothing)
        ' The five-minute timer calls from a pool thread; the list is cleared on the control's own
        ' thread.
        If Me.InvokeRequired Then
            Me.Invoke(New TimerCallback(AddressOf RefreshArtwork), state)
            Return
        End If
        ' Stop the timer first so no tick starts a second request while this one is outstanding;
        ' RequestDone re-arms it.
        tmrRefreshArtwork.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)

        ' clear all details
        lvArtwork.Items.Clear()
        htListItemArtwork.Clear()
        ' These stay disabled until the request finishes; RequestDone re-enables the search group
        ' and list, and the buttons come back only on a new selection.
        gbContainer.Enabled = False
        btnDownload.Enabled = False
        btnDetails.Enabled = False
        lvArtwork.Enabled = False
        txtEdit.Visible = False

        ' set cursor shape
        Me.Cursor = Cursors.WaitCursor

        Dim wsAvailableArtwork As New MelvaTec.WS.MelvaTec
        wsAvailableArtwork.Url = Constants.MelvaTecURL
        wsAvailableArtwork.Proxy = Proxy(Nothing)
        wsAvailableArtwork.Credentials = Credentials(Nothing)

        ' execute the web service method (asynchronously)
        Dim iMaxResults As Integer = -1
        wsAvailableArtwork.BeginAvailableArtwork([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, txtArtworkId.Text, txtPassword.Text, "", Not cbCollected.Checked, cbSameSource.Checked, iMaxResults, New AsyncCallback(AddressOf RequestDone), wsAvailableArtwork)
    End Sub

    Private Sub RequestDone(ByVal result As System.IAsyncResult)
        ' The answer comes on a pool thread; the list is filled on the control's own thread, and
        ' dropped once the window is closed.
        If Me.InvokeRequired Then
            If Me.IsHandleCreated Then Me.Invoke(New AsyncCallback(AddressOf RequestDone), result)
            Return
        End If
        Dim iMaxResults As Integer = -1
        Dim ws As MelvaTec.WS.MelvaTec = DirectCast(result.AsyncState, MelvaTec.WS.MelvaTec)
        ' A failed request lists nothing and leaves the search usable again.
        Dim files() As MelvaTecFile = {}
        Try
            files = ws.EndAvailableArtwork(result, iMaxResults)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim ucDL As DownloadQueueControl = DirectCast(Parent, MainForm).ucDownloadQueue
        ' walk through the files in the collection

        For iCounter As Integer = 0 To files.Length - 1
            Dim adf As MelvaTecFile = files(iCounter)

            ' Items marked for retrieval but not yet retrieved go straight to the download queue
            ' and are never listed.
            If adf.MarkedForRetrieval AndAlso (Not adf.Retrieved) Then
                ucDL.AddItem(adf)
            Else
                ' add the available artwork to the listview
                Dim asValues As String() = New String() {adf.Source, adf.ArtworkId, adf.ProductType, adf.PageBlock, adf.LocalFileName, adf.BuildDate.ToString("yyyy-MM-dd"), CStr(IIf(adf.Retrieved, adf.DownloadDate.ToString("yyyy-MM-dd HH:mm"), ""))}
                Dim lvi As ListViewItem = New ListViewItem(asValues)
                ' Each row is a new ListViewItem, so Add never meets a duplicate key here.
                htListItemArtwork.Add(lvi, adf)
                lvArtwork.Items.Add(lvi)
            End If
        Next iCounter

        ' we're done
        gbContainer.Enabled = True
        lvArtwork.Enabled = True
        Me.Cursor = Cursors.Default

        ' restart the five-minute timer
        tmrRefreshArtwork.Change(kIntervalArtworkRefresh, Threading.Timeout.Infinite)
    End Sub

    Private Sub lvArtwork_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvArtwork.ColumnClick
        ' determine the sort order for this column
        Dim blSortDesc As Boolean = False
        ' Clicking the sorted column again flips to descending; a third click sees blPrevSortDesc
        ' True and goes back to ascending.
        If (iPrevSortColIndex = e.Column) AndAlso (Not blPrevSortDesc) Then
            blSortDesc = True
        End If

        ' sort items in listview by the click column
        Dim lvsSorter As ListViewSorter = New ListViewSorter(e.Column, blSortDesc, alSortFuncs(e.Column), Me)
        ' Assigning a new sorter makes the list sort again at once.
        lvArtwork.ListViewItemSorter = lvsSorter

        ' save the column number and sort direction of this last sort
        iPrevSortColIndex = e.Column
        blPrevSortDesc = blSortDesc

        txtEdit.Visible = False
    End Sub

    Private Sub NameOverridden(ByVal result As System.IAsyncResult)
        ' The answer comes on a pool thread; the row is changed on the control's own thread, and
        ' the answer dropped once the window is closed.
        If Me.InvokeRequired Then
            If Me.IsHandleCreated Then Me.Invoke(New AsyncCallback(AddressOf NameOverridden), result)
            Return
        End If
        Dim nod As NameOverrideData = DirectCast(result.AsyncState, NameOverrideData)
        Dim iResult As Integer = -1
        Try
            iResult = nod.Request.EndSetArtworkFilenameOverride(result)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Only a result of 0 applies the new name; any other value, or a failed call, leaves the
        ' row and the file unchanged.
        If iResult = 0 Then
            nod.Item.SubItems(kColLocalFile).Text = nod.NewName
            nod.Artwork.LocalFileName = nod.NewName
            ' if the list is sorted ...
            If iPrevSortColIndex >= 0 Then
                ' re-sort the list
                lvArtwork.ListViewItemSorter = New ListViewSorter(iPrevSortColIndex, blPrevSortDesc, alSortFuncs(iPrevSortColIndex), Me)
            End If
        End If
    End Sub

End Class
