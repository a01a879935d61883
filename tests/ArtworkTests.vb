Imports DesktopDownloader

''' <summary>
''' Drives the main window's artwork, queue, details and update views through their controls, as a
''' user would, against the service stub, then checks what ends up in the lists and on disk; every
''' test starts from OpenMain(1), and some add settings through its second argument.
''' </summary>
Public Class ArtworkTests
    Inherits WindowTest

    ''' <summary>
    ''' Searches the Available Artwork view as a user does and waits for the answer; returns the
    ''' listed artwork ids.
    ''' </summary>
    Private Function Search(ByVal mf As MainForm, Optional ByVal sId As String = "", Optional ByVal sPassword As String = "",
                            Optional ByVal blCollected As Boolean = False, Optional ByVal blSameSource As Boolean = False) As String()
        ' Every field is set on each call, so an option left at its default is cleared instead of
        ' being carried over from the previous search.
        With mf.ucAvailableArtwork
            .txtArtworkId.Text = sId
            .txtPassword.Text = sPassword
            .cbCollected.Checked = blCollected
            .cbSameSource.Checked = blSameSource
            ' The list must go disabled on the click and be enabled again once the answer is
            ' shown, so its Enabled state marks the end of the search; a click that never disables
            ' the list fails here instead of reading stale rows.
            Assert.True(DisabledBy(.lvArtwork, AddressOf .btnSearch.PerformClick))
            Assert.True(Pump(Function() .lvArtwork.Enabled))
            ' Column 1 holds the artwork id, which the callers compare with the ids in the stub's
            ' data.
            Return Column(.lvArtwork, 1)
        End With
    End Function

    ''' <summary>
    ''' Waits until the Download Queue is empty and the last transfer has closed its file.
    ''' </summary>
    Private Sub WaitForQueue(ByVal mf As MainForm)
        Assert.True(Pump(Function() mf.ucDownloadQueue.lvDownloadQueue.Items.Count = 0))
        Pump(Function() False, 1)
    End Sub

    <Fact>
    Public Sub SearchHonoursItsOptionsAndQueuesArtworkMarkedForRetrieval()
        ' Without an id, the stub lists only artwork that has no password, and with
        ' UncollectedOnly set it drops artwork that carries a DownloadDate; that fits B2001, which
        ' has a password, and A0901, which is listed below once Collected is ticked, both being
        ' absent here.
        Dim mf As MainForm = OpenMain(1)
        Dim asFound As String() = Search(mf)
        Assert.Contains("A1001", asFound)
        Assert.Contains("B2003", asFound)
        Assert.DoesNotContain("A0901", asFound)
        Assert.DoesNotContain("B2001", asFound)
        ' B2002 is marked for retrieval: it is fetched, not listed.
        Assert.DoesNotContain("B2002", asFound)
        ' B2002 was queued by the search above, so the test waits for the queue before it looks
        ' for the file, which is named after the artwork id.
        WaitForQueue(mf)
        Assert.True(File.Exists("B2002.pdf"))
        Assert.Contains("A0901", Search(mf, blCollected:=True))
        ' Given an id, the stub lists that artwork only when the password sent equals its own, so
        ' open2001 lists B2001 alone and a wrong password lists nothing.
        Assert.Equal(New String() {"B2001"}, Search(mf, "B2001", "open2001"))
        Assert.Empty(Search(mf, "B2001", "guess"))
        ' Same source adds each artwork without a password whose Source equals A1001's, so A0801
        ' must share A1001's source and B1901 must not.
        Dim asSameSource As String() = Search(mf, "A1001", blCollected:=True, blSameSource:=True)
        Assert.Contains("A0801", asSameSource)
        Assert.DoesNotContain("B1901", asSameSource)
        With mf.ucAvailableArtwork
            ' The five-minute refresh, fired now, searches again with the fields as they stand.
            .txtArtworkId.Text = "B2001"
            .txtPassword.Text = "open2001"
            .cbSameSource.Checked = False
            ' The timer is a private field, so it is reached by reflection; Change(0, -1) makes
            ' the Threading.Timer fire once, immediately, and never again.
            CType(GetType(AvailableArtworkControl).GetField("tmrRefreshArtwork", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mf.ucAvailableArtwork), Threading.Timer).Change(0, -1)
            ' Both conditions are needed because the list is already enabled before the timer's
            ' search starts; only the id column reading B2001 alone shows that the refresh has
            ' finished.
            Assert.True(Pump(Function() .lvArtwork.Enabled AndAlso Column(.lvArtwork, 1).SequenceEqual({"B2001"})))
            ' A search that fails says so and leaves the search usable.
            Assert.NotNull(FailureMessage(AddressOf .btnSearch.PerformClick))
            Assert.True(Pump(Function() .lvArtwork.Enabled))
            ' The failed search empties the list instead of keeping the B2001 row from the
            ' refresh.
            Assert.Empty(.lvArtwork.Items)
        End With
    End Sub

    <Fact>
    Public Sub DownloadSavesThePdfBesideItsXmlAndDetailsAndKeepsTheOlderCopy()
        ' Turning on DownloadXML and DownloadProductDetails for this run is what makes the
        ' download also write the .xml and .txt files that are checked below.
        Dim mf As MainForm = OpenMain(1, Sub(sfFile)
                                             sfFile.DownloadXML = True
                                             sfFile.DownloadProductDetails = True
                                         End Sub)
        ' A file that already has the download's target name, so the test can see it kept under a
        ' backup name instead of being overwritten.
        File.WriteAllText("harbour_week50.pdf", "older copy")
        Search(mf, "A1002", blCollected:=True)
        mf.ucAvailableArtwork.lvArtwork.Items(0).Selected = True
        mf.ucAvailableArtwork.btnDownload.PerformClick()
        ' Queuing an artwork takes it off the Available Artwork list at once, and the queue then
        ' holds a single row.
        Assert.Empty(mf.ucAvailableArtwork.lvArtwork.Items)
        Assert.Equal(1, mf.ucDownloadQueue.lvDownloadQueue.Items.Count)
        WaitForQueue(mf)
        ' The stub serves GET /files/ requests from the files folder under the base directory, so
        ' the saved bytes must equal that folder's A1002.pdf.
        Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files", "A1002.pdf")), File.ReadAllBytes("harbour_week50.pdf"))
        ' Single fails unless exactly one backup matches, so the older copy is kept once, under a
        ' name that adds _old_ and a suffix before .pdf.
        Assert.Equal("older copy", File.ReadAllText(Directory.GetFiles(".", "harbour_week50_old_*.pdf").Single()))
        ' The import path in the XML is the configured LocalPath, a backslash, and the saved
        ' file's name.
        Assert.Contains("<ImportFile>" & [Global].Settings.Configuration.LocalPath & "\harbour_week50.pdf</ImportFile>", File.ReadAllText("harbour_week50.xml"))
        Assert.Equal("*** Run date: Friday" & vbCrLf, File.ReadAllText("harbour_week50.txt"))
        ' The service has recorded the retrieval.
        Search(mf, "A1002", blCollected:=True)
        Assert.NotEqual("", mf.ucAvailableArtwork.lvArtwork.Items(0).SubItems(6).Text)
    End Sub

    <Fact>
    Public Sub QueueCancelsRetriesAndClearsFailedDownloads()
        Dim mf As MainForm = OpenMain(1)
        ' Column 7 of the queue holds each row's status text, which the rest of this test reads.
        Dim lvQueue As ListView = mf.ucDownloadQueue.lvDownloadQueue
        ' Node 0 shows Available Artwork and node 1 the Download Queue; the test switches views
        ' before using each view's buttons.
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(0)
        Search(mf, "A0801", blCollected:=True)
        mf.ucAvailableArtwork.lvArtwork.Items(0).Selected = True
        mf.ucAvailableArtwork.btnDownload.PerformClick()
        ' Cancelled before the transfer's first callback comes through.
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(1)
        lvQueue.Items(0).Selected = True
        mf.ucDownloadQueue.btnCancel.PerformClick()
        Assert.Equal("Cancelled", lvQueue.Items(0).SubItems(7).Text)
        ' Pumping after the cancel lets any transfer event already under way arrive, and the
        ' status must still read Cancelled afterwards.
        Pump(Function() False, 2)
        Assert.Equal("Cancelled", lvQueue.Items(0).SubItems(7).Text)
        Assert.True(mf.ucDownloadQueue.btnRetry.Enabled)
        mf.ucDownloadQueue.btnRetry.PerformClick()
        WaitForQueue(mf)
        Assert.True(File.Exists("A0801.pdf"))

        mf.tvViews.SelectedNode = mf.tvViews.Nodes(0)
        Search(mf, "B2003", blCollected:=True)
        mf.ucAvailableArtwork.lvArtwork.Items(0).Selected = True
        mf.ucAvailableArtwork.btnDownload.PerformClick()
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(1)
        Assert.True(Pump(Function() lvQueue.Items(0).SubItems(7).Text.StartsWith("Error: ")))
        ' The earlier row has already left the queue, so clearing the failed rows must leave the
        ' queue empty.
        mf.ucDownloadQueue.btnClearFail.PerformClick()
        Assert.Empty(lvQueue.Items)
    End Sub

    <Fact>
    Public Sub RetryAfterCancellingARunningDownloadWaitsUntilItHasStopped()
        Dim mf As MainForm = OpenMain(1)
        Dim lvQueue As ListView = mf.ucDownloadQueue.lvDownloadQueue
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(1)
        ' The row is added straight to the queue with an empty LocalFileName, and the file is
        ' later saved as H1.pdf, after its artwork id; its URL comes from HeldFile, which keeps
        ' the transfer in Downloading until the Cancel and Retry clicks.
        mf.ucDownloadQueue.AddItem(New MelvaTec.WS.MelvaTecFile With {.Source = "Harbour Realty", .ArtworkId = "H1",
                                   .ProductType = "Insert", .PageBlock = "3", .LocalFileName = "", .URL = HeldFile()})
        Assert.True(Pump(Function() lvQueue.Items(0).SubItems(7).Text = "Downloading"))
        lvQueue.Items(0).Selected = True
        mf.ucDownloadQueue.btnCancel.PerformClick()
        ' Retry is clicked before the cancelled transfer has stopped; the checks below show that
        ' this does not start a second transfer, because after the release the row still reads
        ' Cancelled and Retry is offered again.
        mf.ucDownloadQueue.btnRetry.PerformClick()
        ReleaseHeldFile()
        Assert.True(Pump(Function() mf.ucDownloadQueue.btnRetry.Enabled))
        Assert.Equal("Cancelled", lvQueue.Items(0).SubItems(7).Text)
        ' Only this second Retry, made after the first transfer has stopped, downloads the file,
        ' whose bytes must equal abHeld.
        mf.ucDownloadQueue.btnRetry.PerformClick()
        WaitForQueue(mf)
        Assert.Equal(abHeld, File.ReadAllBytes("H1.pdf"))
    End Sub

    <Fact>
    Public Sub DetailsListTheRowsShowThePreviewAndQueueTheArtwork()
        Dim mf As MainForm = OpenMain(1)
        ' B2001 has a password, so it can only be listed by searching for its id with that
        ' password.
        Search(mf, "B2001", "open2001", blCollected:=True)
        mf.ucAvailableArtwork.lvArtwork.Items(0).Selected = True
        mf.ucAvailableArtwork.btnDetails.PerformClick()
        Dim frm As ArtworkDetails = OpenForm(Of ArtworkDetails)()
        ' The title is the artwork's Source followed by its ProductType in brackets, matching the
        ' MelvaTecFile built for the same artwork in the next test.
        Assert.Equal("Summit Motors (Display Ad)", frm.Text)
        ' The single details row and the preview image must both have arrived before the checks
        ' below.
        Assert.True(Pump(Function() frm.lvDetails.Items.Count = 1 AndAlso frm.pbPreview.Image IsNot Nothing))
        ' The row holds the stub's Detail Description followed by its Value.
        Assert.Equal(New String() {"Size", "Full page"}, frm.lvDetails.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(lvsi) lvsi.Text).ToArray())
        ' The 400 x 200 preview is scaled to the box's width.
        Assert.Equal(New Size(frm.pbPreview.Width, frm.pbPreview.Width \ 2), frm.pbPreview.Image.Size)
        ' Download in the details window queues the artwork and, as in the main list, takes it off
        ' Available Artwork.
        frm.btnDownload.PerformClick()
        Assert.Empty(mf.ucAvailableArtwork.lvArtwork.Items)
        Assert.Equal("B2001", mf.ucDownloadQueue.lvDownloadQueue.Items(0).SubItems(1).Text)
        ' Escape is delivered through the form's private KeyDown handler, raised by name, and it
        ' must close and dispose the window.
        Raise(frm, "ArtworkDetails_KeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(frm.IsDisposed)
        WaitForQueue(mf)
        Assert.True(File.Exists("B2001.pdf"))
    End Sub

    <Fact>
    Public Sub AnswersThatComeWhileAWindowStillLoadsReachItOnItsOwnThread()
        Dim mf As MainForm = OpenMain(1)
        ' Mono records a window's thread only once Load has run; on a busy machine the answers to
        ' what a window asks for can come before that.
        Dim fnSlowLoad As Action(Of Form) = Sub(frm) AddHandler frm.Load, Sub() Threading.Thread.Sleep(1000)
        ' This preview URL and the update URL below name port 8732 directly, so they depend on the
        ' stub listening on that port during these tests.
        Dim frmDetails As New ArtworkDetails(New MelvaTec.WS.MelvaTecFile With {.Source = "Summit Motors", .ArtworkId = "B2001",
                                             .ProductType = "Display Ad", .PreviewURL = "http://127.0.0.1:8732/files/landscape.png"}, mf.ucAvailableArtwork)
        ' The window sleeps for one second in its Load handler, so the answers to its requests
        ' come back while Load is still running.
        fnSlowLoad(frmDetails)
        frmDetails.Show()
        ' The same details row and preview as in the previous test must appear even though they
        ' arrive before Load has finished.
        Assert.True(Pump(Function() frmDetails.lvDetails.Items.Count = 1 AndAlso frmDetails.pbPreview.Image IsNot Nothing))
        frmDetails.Close()
        Dim frmUpdate As New DownloadNewVersionForm(mf, New Version.WS.Version With {.Name = "DesktopDownloader V2.20",
                                                    .URL = "http://127.0.0.1:8732/files/DesktopDownloaderSetup220.msi", .LocalFilename = "setup.msi"}, False)
        fnSlowLoad(frmUpdate)
        ' Mono refuses the hand-off of the finished file, which ends it in an error.
        WhenReady(Function() frmUpdate.btnRetry.Visible, AddressOf frmUpdate.Close)
        ' ShowDialog returns only once the window closes, so the close has to come from the
        ' WhenReady set up before it, once Retry is shown.
        frmUpdate.ShowDialog(mf)
        Rethrow()
        ' The file still lands under the version's LocalFilename, setup.msi, with the stub's
        ' bytes, even though the run ends in an error.
        Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files", "DesktopDownloaderSetup220.msi")), File.ReadAllBytes("setup.msi"))
    End Sub

    <Fact>
    Public Sub RenamingTheLocalFilenameTellsTheServiceAndLaterDownloadsUseIt()
        Dim mf As MainForm = OpenMain(1)
        Dim uc As AvailableArtworkControl = mf.ucAvailableArtwork
        ' Same source makes the list hold A1001 and at least one more row, which the row switch
        ' below needs.
        Search(mf, "A1001", blCollected:=True, blSameSource:=True)
        Dim rcCell As Rectangle = uc.lvArtwork.Items(0).GetBounds(ItemBoundsPortion.Entire)
        ' The click's x is the sum of the widths of columns 0 to 3 plus 5, which puts it five
        ' pixels into column 4, the local file name read below through SubItems(4); with widths of
        ' 60, 60, 80 and 50 it would be 255. The y is two pixels below the row's top.
        Dim iLocalFileX As Integer = Enumerable.Range(0, 4).Sum(Function(i) uc.lvArtwork.Columns(i).Width) + 5
        Dim meCell As New MouseEventArgs(MouseButtons.Left, 1, iLocalFileX, rcCell.Top + 2, 0)
        ' A click in A1001's cell in Mono's order: MouseDown, then the selection changes.
        Dim fnClick As Action = Sub()
                                    Raise(uc, "lvArtwork_MouseDown", meCell)
                                    uc.lvArtwork.SelectedItems.Clear()
                                    uc.lvArtwork.Items(0).Selected = True
                                End Sub
        fnClick()
        ' The click opens the edit box over the cell.
        Assert.True(uc.txtEdit.Visible)
        uc.txtEdit.Text = "never sent"
        ' Character 27 is Escape, which must close the box.
        Raise(uc, "txtEdit_KeyPress", New KeyPressEventArgs(ChrW(27)))
        Assert.False(uc.txtEdit.Visible)
        ' Another row cancels the edit.
        fnClick()
        uc.lvArtwork.Items(0).Selected = False
        uc.lvArtwork.Items(1).Selected = True
        Assert.False(uc.txtEdit.Visible)
        fnClick()
        uc.txtEdit.Text = "not sent"
        ' Character 13 is Enter, which sends the name; this send fails and the cell must stay
        ' empty, so a new name shows only after the service has taken it.
        Assert.NotNull(FailureMessage(Sub() Raise(uc, "txtEdit_KeyPress", New KeyPressEventArgs(ChrW(13)))))
        Assert.Equal("", uc.lvArtwork.Items(0).SubItems(4).Text)
        fnClick()
        ' The slash in the new name becomes an underscore in the saved file name, harbour_A1001
        ' final.pdf, while the cell keeps the slash.
        uc.txtEdit.Text = "harbour/A1001 final"
        Raise(uc, "txtEdit_KeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.True(Pump(Function() uc.lvArtwork.Items(0).SubItems(4).Text = "harbour/A1001 final"))
        ' A fresh search shows that the name came back from the stub, which stores it on
        ' SetArtworkFilenameOverride and returns it as LocalFileName.
        Search(mf, "A1001", blCollected:=True)
        Assert.Equal("harbour/A1001 final", uc.lvArtwork.Items(0).SubItems(4).Text)
        uc.lvArtwork.Items(0).Selected = True
        uc.btnDownload.PerformClick()
        WaitForQueue(mf)
        Assert.True(File.Exists("harbour_A1001 final.pdf"))
    End Sub

    <Fact>
    Public Sub ListsSortByTheClickedColumnAscendingThenDescending()
        Dim mf As MainForm = OpenMain(1)
        Dim lv As ListView = mf.ucAvailableArtwork.lvArtwork
        Search(mf, "A1001", blCollected:=True, blSameSource:=True)
        ' Column 3 holds the page block; sorted as numbers it reads 1, 4, 12, 30, where a text
        ' sort would give 1, 12, 30, 4.
        Raise(mf.ucAvailableArtwork, "lvArtwork_ColumnClick", New ColumnClickEventArgs(3))
        Dim aiPages As Integer() = Column(lv, 3).Select(Function(s) CInt(s)).ToArray()
        Assert.Equal(aiPages.OrderBy(Function(i) i).ToArray(), aiPages)
        Assert.Equal(New Integer() {1, 4, 12, 30}, aiPages)
        ' A second click on the same column reverses the order.
        Raise(mf.ucAvailableArtwork, "lvArtwork_ColumnClick", New ColumnClickEventArgs(3))
        Assert.Equal(aiPages.Reverse().ToArray(), Column(lv, 3).Select(Function(s) CInt(s)).ToArray())
        ' Column 5 is checked as dates by parsing each cell with CDate.
        Raise(mf.ucAvailableArtwork, "lvArtwork_ColumnClick", New ColumnClickEventArgs(5))
        Dim asBuilt As String() = Column(lv, 5)
        Assert.Equal(asBuilt.OrderBy(Function(s) CDate(s)).ToArray(), asBuilt)
        ' The percent column compares as numbers, an empty date as the earliest.
        Dim lviHalf As New ListViewItem(New String() {"50.00", ""})
        Dim lviAll As New ListViewItem(New String() {"100", "2026-12-01"})
        ' As numbers, 100 is greater than 50.00; as text, 100 would sort first.
        Assert.True(ListViewSorter.DblCompare(Nothing, 0, False, lviAll, lviHalf) > 0)
        Assert.True(ListViewSorter.DateCompare(Nothing, 1, False, lviHalf, lviAll) < 0)
        ' As text 100 sorts before 50.00, so a positive result here shows that the True argument
        ' reverses the comparison.
        Assert.True(ListViewSorter.StrCompare(Nothing, 0, True, lviAll, lviHalf) > 0)
    End Sub

    <Fact>
    Public Sub PreviousViewsListWhatWasRetrievedInTheirHoursAndQueueItAgain()
        Dim mf As MainForm = OpenMain(1)
        ' Selects one of node 2's children, waits for the view's container to be enabled again,
        ' and returns the id column.
        Dim fnShow = Function(uc As PreviousDownloadControl, iNode As Integer) As String()
                         mf.tvViews.SelectedNode = mf.tvViews.Nodes(2).Nodes(iNode)
                         Assert.True(uc.Visible)
                         Assert.True(Pump(Function() uc.gbContainer.Enabled))
                         Return Column(uc.lvOldArtwork, 1)
                     End Function
        ' The stub keeps artwork whose DownloadDate is no older than now minus Hours, and it sets
        ' those dates from RetrievedHoursAgo when it starts; going by the view names, A0901 was
        ' retrieved within the last hour and B1901 between the 24-hour and 48-hour marks.
        Dim asHour As String() = fnShow(mf.ucPrevious1Hour, 0)
        Assert.Contains("A0901", asHour)
        Assert.DoesNotContain("B1901", asHour)
        Dim asDay As String() = fnShow(mf.ucPrevious24Hour, 1)
        Assert.DoesNotContain("B1901", asDay)
        Assert.Contains("B1901", fnShow(mf.ucPrevious48Hour, 2))
        Dim asWeek As String() = fnShow(mf.ucPrevious7Day, 3)
        Assert.Contains("A0801", asWeek)
        Assert.Equal("Downloaded In Last 7 Days", mf.ucPrevious7Day.gbContainer.Text)

        Dim uc1 As PreviousDownloadControl = mf.ucPrevious1Hour
        mf.tvViews.SelectedNode = mf.tvViews.Nodes(2).Nodes(0)
        ' A refresh that fails says so and leaves Refresh usable.
        Assert.NotNull(FailureMessage(AddressOf uc1.btnRefresh.PerformClick))
        Assert.True(Pump(Function() uc1.btnRefresh.Enabled))
        Assert.Empty(uc1.lvOldArtwork.Items)
        ' After the failure, an ordinary Refresh must disable the button while it runs and enable
        ' it again when it is done.
        Assert.True(DisabledBy(uc1.btnRefresh, AddressOf uc1.btnRefresh.PerformClick))
        Assert.True(Pump(Function() uc1.btnRefresh.Enabled))
        ' First throws if A0901 is missing, so this also checks the refreshed list.
        uc1.lvOldArtwork.Items.Cast(Of ListViewItem)().First(Function(lvi) lvi.SubItems(1).Text = "A0901").Selected = True
        uc1.btnDownload.PerformClick()
        WaitForQueue(mf)
        Assert.True(File.Exists("A0901.pdf"))
    End Sub

    <Fact>
    Public Sub CheckForUpdatesListsTheVersionsAndDownloadsTheChosenOne()
        ' The stub lists each DesktopDownloader version numbered above the AppVersion it is sent,
        ' so both versions shown rank above the running one.
        Dim mf As MainForm = OpenMain(1)
        mf.miCheckUpdates.PerformClick()
        Dim frm As NewVersionsForm = OpenForm(Of NewVersionsForm)()
        Assert.Equal(New String() {"DesktopDownloader V2.10", "DesktopDownloader V2.20"}, Column(frm.lvVersions, 0))
        ' The columns after the name hold the release date and the valid-until date.
        Assert.Equal(New String() {"2026-12-10", "2028-06-30"}, frm.lvVersions.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(lvsi) lvsi.Text).ToArray())
        Assert.Equal("Faster downloads and a new details window.", frm.lblReleaseNotes.Text)
        ' The release note shown follows the selected row.
        frm.lvVersions.Items(0).Selected = False
        frm.lvVersions.Items(1).Selected = True
        Assert.Equal("Works behind more proxies.", frm.lblReleaseNotes.Text)
        Dim asShown As String() = Nothing
        ' Mono refuses the hand-off of the finished file, so the download ends in an error and
        ' offers Retry, which downloads it again.
        WhenReady(Function() OpenForm(Of DownloadNewVersionForm)() IsNot Nothing AndAlso OpenForm(Of DownloadNewVersionForm)().btnRetry.Visible,
                  Sub()
                      Dim frmDownload As DownloadNewVersionForm = OpenForm(Of DownloadNewVersionForm)()
                      asShown = New String() {frmDownload.gbContainer.Text, frmDownload.lblFileSize.Text}
                      ' Deleting the first download's file before Retry means the final byte check
                      ' proves that Retry wrote the file again.
                      File.Delete("DesktopDownloaderSetup220.msi")
                      frmDownload.btnRetry.PerformClick()
                      WhenReady(Function() frmDownload.btnRetry.Visible, AddressOf frmDownload.Close)
                  End Sub)
        frm.btnDownload.PerformClick()
        Rethrow()
        ' The size label follows the stub's Content-Length, which the stub sets to the file's byte
        ' count.
        Assert.Equal(New String() {"Downloading: DesktopDownloader V2.20 (2026-12-10)", "16.00 Kbytes"}, asShown)
        Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files", "DesktopDownloaderSetup220.msi")), File.ReadAllBytes("DesktopDownloaderSetup220.msi"))
    End Sub

    <Fact>
    Public Sub UpdateWithoutALengthDownloadsAndCancelOrCloseMidwayStopsIt()
        Dim mf As MainForm = OpenMain(1)
        ' Builds an update window for a held transfer; with True the answer carries no length,
        ' which is why the size reads Unknown below.
        Dim fnWindow = Function(blNoLength As Boolean) New DownloadNewVersionForm(mf, New Version.WS.Version With {
                           .Name = "DesktopDownloader V2.30", .URL = HeldFile(blNoLength), .LocalFilename = "held.msi"}, False)
        Dim frm As DownloadNewVersionForm = fnWindow(True)
        Dim sFileSize As String = Nothing
        ' A non-empty speed label shows that bytes are arriving, so the size is read at that point
        ' and the transfer is released.
        WhenReady(Function() frm.lblSpeed.Text <> "", Sub()
                                                          sFileSize = frm.lblFileSize.Text
                                                          ReleaseHeldFile()
                                                      End Sub)
        ' Mono refuses the hand-off of the finished file, which ends it in an error.
        WhenReady(Function() sFileSize IsNot Nothing AndAlso frm.btnRetry.Visible, AddressOf frm.Close)
        frm.ShowDialog(mf)
        Rethrow()
        Assert.Equal("Unknown", sFileSize)
        Assert.Equal(abHeld, File.ReadAllBytes("held.msi"))
        ' Retry at once after Cancel starts again only after the cancelled transfer has stopped.
        frm = fnWindow(False)
        ' Date.MaxValue keeps the next wait from firing until the first callback has set the real
        ' moment, one second after the release.
        Dim dtStopped As Date = Date.MaxValue
        Dim sStatus As String = Nothing
        WhenReady(Function() frm.lblSpeed.Text <> "", Sub()
                                                          ' Closing during the transfer cancels it, and Retry
                                                          ' follows at once, before the cancelled transfer has
                                                          ' stopped.
                                                          frm.btnClose.PerformClick()
                                                          frm.btnRetry.PerformClick()
                                                          ReleaseHeldFile()
                                                          dtStopped = Now.AddSeconds(1)
                                                      End Sub)
        WhenReady(Function() Now > dtStopped, Sub()
                                                  sStatus = frm.lblStatus.Text
                                                  frm.btnRetry.PerformClick()
                                                  WhenReady(Function() frm.btnRetry.Visible, AddressOf frm.Close)
                                              End Sub)
        frm.ShowDialog(mf)
        Rethrow()
        ' The status is read one second after the release, and timing decides which of the two it
        ' shows; an error status fails the test.
        Assert.Contains(sStatus, {"Downloading", "Cancelled"})
        Assert.Equal(abHeld, File.ReadAllBytes("held.msi"))
        ' The third window is closed in the middle of the transfer, and the hold is released only
        ' after the window has gone.
        frm = fnWindow(False)
        WhenReady(Function() frm.lblSpeed.Text <> "", AddressOf frm.Close)
        frm.ShowDialog(mf)
        Rethrow()
        ReleaseHeldFile()
        Pump(Function() False, 1)
        ' The file keeps only the kHeldPart bytes written before the close, so releasing the hold
        ' afterwards must not let the stopped transfer write any more.
        Assert.Equal(kHeldPart, New FileInfo("held.msi").Length)
    End Sub

End Class
