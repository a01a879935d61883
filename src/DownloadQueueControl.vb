' Shows artwork downloads as rows of a ListView and hands each one to the shared DownloadQueue,
' with a DownloadData object as the state that every callback receives back.
' htListItemDownloadData maps each row's ListViewItem to its DownloadData, and the buttons,
' tooltip and callbacks all go through it. For each transfer, Start opens the target PDF, Progress
' writes chunks and refreshes the row, ErrHandler or DownloadFinished ends it, and DownloadCleanup
' closes the file and clears Running. Cancel only clears Continue, which Start and Progress return
' to the queue; Retry goes through AddItem, which requeues a row only after its transfer has
' stopped.
Imports System.IO
Imports DesktopDownloader.MelvaTec.WS
Imports System.Web.Services.Protocols
Imports System.Configuration

Public Class DownloadQueueControl
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The three paint styles make the control double-buffered, so the frequent progress updates
    ''' repaint without flicker.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

    End Sub
#End Region

    ' Private sort data
    Private iPrevSortColIndex As Integer = -1
    ''' <summary>
    ''' Together with iPrevSortColIndex, this remembers the last sort so that a second click on the
    ''' same column can flip the direction.
    ''' </summary>
    Private blPrevSortDesc As Boolean = False
    ''' <summary>
    ''' One comparer per column, indexed by column number, in the order of the items array built in
    ''' AddItem: Source, ArtworkId, ProductType, PageBlock (integer), LocalFileName, BuildDate
    ''' (date), percent (double) and status. The two arrays must stay in step, or a column sorts
    ''' with the wrong comparer.
    ''' </summary>
    Private alSortFuncs As ListViewSorter.CompareFunc() = New ListViewSorter.CompareFunc() { _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.StrCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.StrCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.StrCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.IntCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.StrCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.DateCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.DblCompare), _
        New ListViewSorter.CompareFunc(AddressOf ListViewSorter.StrCompare)}

    ''' <summary>
    ''' Per-download state, passed to the queue as the untyped oData and cast back in each callback;
    ''' the same object is reused when a row is retried.
    ''' </summary>
    Private Class DownloadData
        Public Item As ListViewItem
        Public Artwork As MelvaTecFile
        Public File As FileStream = Nothing
        ''' <summary>
        ''' Cleared by Cancel and returned from Start and Progress, so the queue learns of a cancel
        ''' at the next callback.
        ''' </summary>
        Public [Continue] As Boolean = True
        Public Failed As Boolean = False
        ' True from queueing until DownloadCleanup, while a transfer may still call back.
        Public Running As Boolean = True
        Public ToolTip As String
        Public Start As Date
        ''' <summary>
        ''' Left at the default Date until the first refresh, so the first Progress call always
        ''' updates the row.
        ''' </summary>
        Public LastUpdated As Date

        Public Sub New(ByRef adfArtwork As MelvaTecFile, ByRef lviItem As ListViewItem)
            Me.Artwork = adfArtwork
            Me.Item = lviItem
            Me.ToolTip = ""
        End Sub
    End Class
    ''' <summary>
    ''' Keyed by ListViewItem reference and created in the Load handler, so AddItem and every
    ''' callback need Load to have run first.
    ''' </summary>
    Private htListItemDownloadData As Hashtable

    Private ttInfo As New ToolTip

    ''' <summary>
    ''' Sub-item indexes of the percent and status columns, matching positions 6 and 7 of the items
    ''' array in AddItem.
    ''' </summary>
    Private Const kColPercent As Integer = 6
    Private Const kColStatus As Integer = 7

    ''' <summary>
    ''' The file name is LocalFileName with both slash kinds turned into underscores, or ArtworkId
    ''' when LocalFileName is empty; "ads/front" becomes "ads_front.pdf". SaveXMLFile and
    ''' SaveProductFile build the same base name, so all three must change together.
    ''' </summary>
    Public Function Start(ByRef oData As Object, ByVal sContentType As String, ByVal iContentLength As Integer) As Boolean
        Dim ddfData As DownloadData = CType(oData, DownloadData)
        ddfData.Item.SubItems(kColStatus).Text = "Downloading"
        Dim sLocalPath As String = [Global].Settings.Configuration.LocalPath & "\"
        If ddfData.Artwork.LocalFileName = "" Then
            sLocalPath = sLocalPath & ddfData.Artwork.ArtworkId
        Else
            sLocalPath = sLocalPath & ddfData.Artwork.LocalFileName.Replace("\", "_").Replace("/", "_")
        End If
        ' An existing PDF is kept by renaming it with its last write time as yyyyMMdd_HHmmss, so
        ' FileMode.Create below never truncates an earlier download.
        If File.Exists(sLocalPath & ".pdf") Then
            Dim dtWriteTime As Date = File.GetLastWriteTime(sLocalPath & ".pdf")
            File.Move(sLocalPath & ".pdf", sLocalPath & "_old_" & dtWriteTime.ToString("yyyyMMdd_HHmmss") & ".pdf")
        End If
        ddfData.File = New System.IO.FileStream(sLocalPath & ".pdf", IO.FileMode.Create)
        ddfData.Start = Now
        Return ddfData.Continue
    End Function

    ''' <summary>
    ''' Every chunk is written at once, but the row and tooltip refresh only when more than 500 ms
    ''' have passed since LastUpdated.
    ''' </summary>
    Public Function Progress(ByRef oData As Object, ByVal iBytesSoFar As Integer, ByVal bData() As Byte, ByVal iDataLength As Integer, ByVal iTotalLength As Integer) As Boolean
        Dim ddfData As DownloadData = CType(oData, DownloadData)
        ddfData.File.Write(bData, 0, iDataLength)
        If Date.Now.Subtract(ddfData.LastUpdated).TotalMilliseconds > 500 Then
            ' A total of -1 means the length is unknown, so the column shows kilobytes received
            ' instead: 51200 bytes shows 50.00. With a total of 204800 bytes it shows 25.00
            ' percent.
            If iTotalLength = -1 Then
                ddfData.Item.SubItems(kColPercent).Text = String.Format("{0:#.00}", iBytesSoFar / 1024)
            Else
                ddfData.Item.SubItems(kColPercent).Text = String.Format("{0:#.00}", (iBytesSoFar / iTotalLength) * 100)
            End If
            Dim span As TimeSpan = Date.Now.Subtract(ddfData.Start)
            ' Average speed since Start in KByte/s; 51200 bytes after 2 seconds gives 25.00, and
            ' the remaining (204800 - 51200) / 1024 = 150 KB at that speed gives an ETA of 6
            ' seconds.
            Dim dSpeed As Double = (iBytesSoFar / span.TotalSeconds) / 1024
            Dim iSecondsToFinish As Integer = CInt(((iTotalLength - iBytesSoFar) / 1024) / dSpeed)
            ddfData.ToolTip = "Speed: " & String.Format("{0:#.00} KByte/s", dSpeed) & vbCrLf
            If (iSecondsToFinish = 0) Then
                ddfData.ToolTip &= "ETA: 0 seconds"
            ElseIf (iSecondsToFinish = 1) Then
                ddfData.ToolTip &= "ETA: 1 second"
            Else
                ddfData.ToolTip &= String.Format("ETA: {0:#.} seconds", iSecondsToFinish)
            End If
            ddfData.LastUpdated = Date.Now
        End If
        Return ddfData.Continue
    End Function
    ''' <summary>
    ''' Failed makes the row eligible for Retry and Clear Failed, but Running stays True until
    ''' DownloadCleanup, so Retry stays disabled until the transfer has stopped.
    ''' </summary>
    Public Sub ErrHandler(ByRef oData As Object, ByRef E As Exception)
        Dim ddfData As DownloadData = CType(oData, DownloadData)
        ddfData.Failed = True
        ddfData.Item.SubItems(kColStatus).Text = "Error: " & E.Message
        ddfData.ToolTip = "Error: " & E.Message
        ' Only the stream is closed here; the reference is cleared later in DownloadCleanup.
        If Not IsNothing(ddfData.File) Then
            ddfData.File.Close()
        End If
        SetButtonStates()
    End Sub
    ''' <summary>
    ''' The row leaves both the table and the list here, so a later AddItem for the same ArtworkId
    ''' finds no match and queues a new download.
    ''' </summary>
    Public Sub DownloadFinished(ByRef oData As Object)
        Dim ddfData As DownloadData = CType(oData, DownloadData)
        ddfData.Item.SubItems(kColStatus).Text = "Complete"
        ddfData.Item.SubItems(kColPercent).Text = "100"
        If htListItemDownloadData.Contains(ddfData.Item) Then
            htListItemDownloadData.Remove(ddfData.Item)
        End If
        ddfData.Item.Remove()
        ' The optional sidecar files are written first; an exception from either one ends the
        ' method before the artwork is marked as retrieved.
        If [Global].Settings.Configuration.DownloadXML Then
            SaveXMLFile(ddfData.Artwork)
        End If
        If [Global].Settings.Configuration.DownloadProductDetails Then
            SaveProductFile(ddfData.Artwork)
        End If
        ' A new proxy is built per call, with the configured URL, proxy, network credentials and
        ' account, to report this ArtworkId as retrieved.
        Dim Service As New DesktopDownloader.MelvaTec.WS.MelvaTec
        Service.Url = Constants.MelvaTecURL
        Service.Proxy = [Global].Proxy(Nothing)
        Service.Credentials = [Global].Credentials(Nothing)
        Service.MarkArtworkAsRetrieved([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, ddfData.Artwork.ArtworkId)
        SetButtonStates()
        Return
    End Sub
    ''' <summary>
    ''' Runs after the transfer has stopped; clearing Running here is what lets AddItem and the
    ''' Retry button treat a failed or cancelled row as restartable.
    ''' </summary>
    Public Sub DownloadCleanup(ByRef oData As Object, ByVal blUserCancelled As Boolean)
        Dim ddfData As DownloadData = CType(oData, DownloadData)
        If Not IsNothing(ddfData.File) Then
            ddfData.File.Close()
        End If
        ddfData.File = Nothing
        ddfData.Running = False
        ' A user cancel overwrites the status, replacing any error text shown there.
        If (blUserCancelled) Then
            ddfData.Item.SubItems(kColStatus).Text = "Cancelled"
            ddfData.ToolTip = ""
        End If
        SetButtonStates()
        Return
    End Sub

    ''' <summary>
    ''' One row per ArtworkId: a failed or cancelled row is reused and queued again once its transfer
    ''' has stopped, while a queued, running or finished one is left alone.
    ''' </summary>
    Public Sub AddItem(ByRef artwork As MelvaTecFile)
        ' if this artwork already exists and hasn't failed, just leave it alone and start its download
        Dim de As DictionaryEntry
        ' Matches on ArtworkId rather than on the row key, scanning every entry.
        For Each de In htListItemDownloadData
            Dim ddfData As DownloadData = CType(de.Value, DownloadData)
            If ddfData.Artwork.ArtworkId = artwork.ArtworkId Then
                ' A cancelled transfer is restarted only once it has stopped.
                If (ddfData.Failed = True OrElse ddfData.Continue = False) AndAlso Not ddfData.Running Then
                    ddfData.Running = True
                    ddfData.Continue = True
                    ddfData.Failed = False
                    ' The old stream is already closed or absent; Start opens a new one when the
                    ' transfer begins again.
                    ddfData.File = Nothing
                    ddfData.Item.SubItems(kColStatus).Text = "Queued"
                    ddfData.ToolTip = ""
                    ' The same DownloadData goes back to the queue, so the existing row and table
                    ' entry are reused rather than duplicated.
                    DownloadQueue.Instance().Download(ddfData.Artwork.URL, Me, ddfData, _
                        AddressOf Start, AddressOf Progress, AddressOf ErrHandler, AddressOf DownloadFinished, AddressOf DownloadCleanup)
                End If
                ' Any row with this ArtworkId ends the search, so a queued or running duplicate is
                ' ignored.
                Exit Sub
            End If
        Next

        ' no download yet; create a new one
        Dim items As String() = New String() {artwork.Source, artwork.ArtworkId, artwork.ProductType, artwork.PageBlock, artwork.LocalFileName, artwork.BuildDate.ToString("yyyy-MM-dd"), "0", "Queued"}
        Dim ddfNewData As New DownloadData(artwork, New ListViewItem(items))
        lvDownloadQueue.Items.Add(ddfNewData.Item)
        htListItemDownloadData.Add(ddfNewData.Item, ddfNewData)
        DownloadQueue.Instance().Download(artwork.URL, Me, ddfNewData, _
            AddressOf Start, AddressOf Progress, AddressOf ErrHandler, AddressOf DownloadFinished, AddressOf DownloadCleanup)
    End Sub

    ''' <summary>
    ''' The table is created here, before any AddItem call can use it.
    ''' </summary>
    Private Sub DownloadQueueControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnCancel.Enabled = False
        htListItemDownloadData = New Hashtable
        btnRetry.Enabled = False
    End Sub

    Private Sub lvDownloadQueue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDownloadQueue.SelectedIndexChanged
        SetButtonStates()
    End Sub

    ''' <summary>
    ''' Cancel only sets a flag; Running stays True until DownloadCleanup, so Retry remains disabled
    ''' until the transfer has stopped.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim lvlcItems As ListView.SelectedListViewItemCollection = lvDownloadQueue.SelectedItems
        Dim lviItem As ListViewItem
        Dim ddfData As DownloadData
        For intItems As Integer = 0 To lvlcItems.Count - 1
            lviItem = lvlcItems.Item(intItems)
            If htListItemDownloadData.Contains(lviItem) Then
                ddfData = CType(htListItemDownloadData.Item(lviItem), DownloadData)
                ' A failed row keeps its error.
                If Not ddfData.Failed Then lviItem.SubItems(kColStatus).Text = "Cancelled"
                ddfData.Continue = False
            End If
        Next
        SetButtonStates()
    End Sub

    ''' <summary>
    ''' Each selected row is resubmitted through AddItem, which requeues it only if it has failed or
    ''' been cancelled and has stopped; other rows are left as they are.
    ''' </summary>
    Private Sub btnRetry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        Dim lvlcItems As ListView.SelectedListViewItemCollection = lvDownloadQueue.SelectedItems
        Dim lviItem As ListViewItem = Nothing
        Dim ddfData As DownloadData = Nothing

        For intItems As Integer = 0 To lvlcItems.Count - 1
            lviItem = lvlcItems.Item(intItems)
            If htListItemDownloadData.Contains(lviItem) Then
                ddfData = CType(htListItemDownloadData(lviItem), DownloadData)
                AddItem(ddfData.Artwork)
            End If
        Next
        SetButtonStates()
    End Sub

    ''' <summary>
    ''' Shows the DownloadData tooltip of the row under the pointer; over empty space or an unknown
    ''' row the empty string clears it.
    ''' </summary>
    Private Sub lvDownloadQueue_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvDownloadQueue.MouseMove
        Dim lviCur As ListViewItem = lvDownloadQueue.GetItemAt(e.X, e.Y)
        Dim strTooltip As String = ""
        If Not (IsNothing(lviCur)) Then
            If htListItemDownloadData.Contains(lviCur) Then
                strTooltip = CType(htListItemDownloadData(lviCur), DownloadData).ToolTip
            End If
        End If
        ttInfo.SetToolTip(lvDownloadQueue, strTooltip)
    End Sub

    ''' <summary>
    ''' Writes an .xml file next to the PDF that overwrites any earlier one; ImportFile holds the
    ''' full PDF path escaped for XML, and the other fields are fixed values or empty.
    ''' </summary>
    Private Sub SaveXMLFile(ByRef afFile As MelvaTecFile)
        Dim strFilename As String = [Global].Settings.Configuration.LocalPath & "\"
        If (afFile.LocalFileName = "") Then
            strFilename = strFilename & afFile.ArtworkId
        Else
            strFilename = strFilename & afFile.LocalFileName.Replace("\", "_").Replace("/", "_")
        End If
        Dim strPDFName As String = strFilename & ".pdf"
        strFilename = strFilename & ".xml"
        Dim fXML As New StreamWriter(strFilename, False)
        fXML.WriteLine("<?xml version=""1.0"" standalone=""yes"" ?>")
        fXML.WriteLine("<Ad-Upload-Info>")
        fXML.WriteLine("<Advertiser-Info>")
        fXML.WriteLine("<ImportFile>" & System.Security.SecurityElement.Escape(strPDFName) & "</ImportFile>")
        fXML.WriteLine("<AdvertiserName></AdvertiserName>")
        fXML.WriteLine("<AgencyName></AgencyName>")
        fXML.WriteLine("<ContactName></ContactName>")
        fXML.WriteLine("<RepName></RepName>")
        fXML.WriteLine("<Phone></Phone>")
        fXML.WriteLine("<Fax></Fax>")
        fXML.WriteLine("<Email></Email>")
        fXML.WriteLine("<AfterHoursPhone></AfterHoursPhone>")
        fXML.WriteLine("</Advertiser-Info>")
        fXML.WriteLine("<Ad-Info>")
        fXML.WriteLine("<DeliveredBy></DeliveredBy>")
        fXML.WriteLine("<UploadType>Display Ad</UploadType>")
        fXML.WriteLine("<RunDate></RunDate>")
        fXML.WriteLine("<Publication></Publication>")
        fXML.WriteLine("<AdReservation>Yes</AdReservation>")
        fXML.WriteLine("<InsertionNumber></InsertionNumber>")
        fXML.WriteLine("<Size></Size>")
        fXML.WriteLine("<Colors>CMYK</Colors>")
        fXML.WriteLine("<Revision></Revision>")
        fXML.WriteLine("<PriorConfirmNum/>")
        fXML.WriteLine("<AdTitle></AdTitle>")
        fXML.WriteLine("<AdType>Real Estate</AdType>")
        fXML.WriteLine("<DeliveryInfo></DeliveryInfo>")
        fXML.WriteLine("</Ad-Info>")
        fXML.WriteLine("</Ad-Upload-Info>")
        fXML.Close()
    End Sub
    ''' <summary>
    ''' Fetches the artwork's detail rows from the web service and writes them as "Description:
    ''' Value" lines to a .txt file next to the PDF. An Important row gets a "*** " prefix, as in
    ''' "*** Size: Full page".
    ''' </summary>
    Private Sub SaveProductFile(ByRef afFile As MelvaTecFile)
        Dim iRowCount As Integer = -1
        Dim Service As New DesktopDownloader.MelvaTec.WS.MelvaTec
        Dim strBuilder As String = ""
        Service.Url = Constants.MelvaTecURL
        Service.Proxy = [Global].Proxy(Nothing)
        Service.Credentials = [Global].Credentials(Nothing)
        Dim adAD As ArtworkDetail() = (Service.ArtworkDetails([Global].Settings.Configuration.Username, [Global].Settings.Configuration.Password, afFile.ArtworkId, iRowCount))
        For iRow As Integer = 0 To adAD.Length - 1
            Dim adDetail As ArtworkDetail = adAD(iRow)
            If (adDetail.Important) Then
                strBuilder = strBuilder & "*** "
            End If
            strBuilder = strBuilder & adDetail.Description & ": " & adDetail.Value & vbCrLf
        Next
        Dim strFilename As String = [Global].Settings.Configuration.LocalPath & "\"
        If (afFile.LocalFileName = "") Then
            strFilename = strFilename & afFile.ArtworkId
        Else
            strFilename = strFilename & afFile.LocalFileName.Replace("\", "_").Replace("/", "_")
        End If
        strFilename = strFilename & ".txt"
        Dim fFile As New StreamWriter(strFilename, False)
        fFile.Write(strBuilder)
        fFile.Close()
    End Sub

    Private Sub btnClearFail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearFail.Click
        Dim lvlcItems As ListView.ListViewItemCollection = lvDownloadQueue.Items
        ' Walks backwards so that removing a row does not shift the indexes still to be visited;
        ' only rows marked Failed are dropped.
        For intItems As Integer = lvlcItems.Count - 1 To 0 Step -1
            Dim lviItem As ListViewItem = lvlcItems.Item(intItems)
            If htListItemDownloadData.Contains(lviItem) Then
                Dim ddfData As DownloadData = CType(htListItemDownloadData(lviItem), DownloadData)
                If (ddfData.Failed) Then
                    htListItemDownloadData.Remove(lviItem)
                    lviItem.Remove()
                End If
            End If
        Next
        SetButtonStates()
    End Sub

    ''' <summary>
    ''' A first click on a column sorts ascending, a second click on it sorts descending, and a
    ''' third click sorts ascending again; clicking another column starts again at ascending.
    ''' </summary>
    Private Sub lvDownloadQueue_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvDownloadQueue.ColumnClick
        ' toggle sort order whenever the same column is clicked in a row
        Dim blSortDesc As Boolean = False
        If (iPrevSortColIndex = e.Column) AndAlso Not (blPrevSortDesc) Then
            blSortDesc = True
        End If
        Dim lvsSorter As New ListViewSorter(e.Column, blSortDesc, alSortFuncs(e.Column), Me)
        lvDownloadQueue.ListViewItemSorter = lvsSorter
        iPrevSortColIndex = e.Column
        blPrevSortDesc = blSortDesc
    End Sub

    ''' <summary>
    ''' With a mixed selection, Retry (any failed or cancelled that has stopped) and Cancel (any still
    ''' active) can both be enabled.
    ''' </summary>
    Private Sub SetButtonStates()
        ' Finished rows have already left the table and do not count. Cancel is offered for any
        ' selected row that is neither cancelled nor failed, which includes queued rows.
        Dim blRetry As Boolean = False
        Dim blCancel As Boolean = False
        Dim lvlcItems As ListView.SelectedListViewItemCollection = lvDownloadQueue.SelectedItems
        Dim lviItem As ListViewItem = Nothing
        Dim ddfData As DownloadData = Nothing

        For intItems As Integer = 0 To lvlcItems.Count - 1
            lviItem = lvlcItems.Item(intItems)
            If htListItemDownloadData.Contains(lviItem) Then
                ddfData = CType(htListItemDownloadData(lviItem), DownloadData)
                If (ddfData.Failed OrElse ddfData.Continue = False) AndAlso Not ddfData.Running Then
                    blRetry = True
                End If
                If ddfData.Continue = True AndAlso ddfData.Failed = False Then
                    blCancel = True
                End If
            End If
        Next
        btnRetry.Enabled = blRetry
        btnCancel.Enabled = blCancel
    End Sub
End Class
