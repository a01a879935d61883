' Runs the application's main window. On load it makes sure the settings are valid, restores the
' saved window bounds, and asks a version web service whether this build may run before any view
' is set up. The views are user controls kept in one array, and only one is visible at a time; the
' tree on the left picks among them, with FullIndexOf turning a node's position into an array
' index. A one-shot thread timer repeats the version check, and CheckVersion re-arms it after each
' attempt. The window bounds are written back to the settings when the form closes.
Imports System.Threading

Partial Public Class MainForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ucViews holds one control per selectable tree position and is indexed by FullIndexOf.
    ''' ucCurrent is the control now visible, and it stays Nothing until Load has built the array.
    ''' </summary>
    Private ucViews() As UserControl, ucCurrent As UserControl
    Private dqQueue As DownloadQueue
    ''' <summary>
    ''' One-shot timer with period -1 that CheckVersion re-arms itself, so checks never overlap.
    ''' </summary>
    Private tmrNewVersion As System.Threading.Timer

    ''' <summary>
    ''' Created on demand and reused by the Settings menu item; Load may also store a first-run
    ''' instance here.
    ''' </summary>
    Public sfSettings As SettingsForm

    ''' <summary>
    ''' Windows Forms dialogs and OLE features need a single-threaded apartment; My.Forms.MainForm
    ''' is the project's default instance of this form.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.MainForm)
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bValid As Boolean = True
        Dim iVersion As Integer = -1

        ' When the settings are not valid, the first-run settings dialog must succeed before
        ' anything else runs; Abort means the user gave up, and the application exits.
        If Not [Global].Settings.Valid Then
            sfSettings = New SettingsForm(Me, True)
            Dim dResult As DialogResult = sfSettings.ShowDialog()
            If dResult = DialogResult.Abort Then bValid = False
        End If

        If Not bValid Then
            Application.Exit()
        Else
            ' An empty saved size means no bounds were ever stored, so the designer's default
            ' position and size are kept.
            If Not [Global].Settings.Configuration.WinPosition.Size.IsEmpty Then
                Me.Location = [Global].Settings.Configuration.WinPosition.Location
                Me.Size = [Global].Settings.Configuration.WinPosition.Size
            End If
            Me.Text = "Desktop Downloader V2.03 (" & [Global].Settings.Configuration.PublisherName & ")"

            Try
                Dim objVersion As New Version.WS.ApplicationVersion()
                objVersion.Url = Constants.AppVersionURL
                objVersion.Proxy = Proxy(Nothing)
                objVersion.Credentials = Credentials(Nothing)
                iVersion = objVersion.IsValidVersion("DesktopDownloader", 4)
            Catch ex As Exception
                'don't have permission or no connection
            End Try
            ' iVersion stays -1 when the service call throws, so a missing connection and a
            ' negative answer both end up here.
            If iVersion < 0 Then
                Dim dResult As DialogResult = MessageBox.Show("Unable to verify your version of DesktopDownloader. Would  you like to configure your settings now?", "Unable to verify version", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If dResult = DialogResult.Yes Then
                    sfSettings = New SettingsForm(Me, True)
                    If sfSettings.ShowDialog() <> DialogResult.Abort Then
                        ' The version is checked again with the new settings, and the views are set
                        ' up once it passes.
                        MainForm_Load(sender, e)
                    Else
                        Application.Exit()
                    End If
                Else
                    Application.Exit()
                End If
            Else
                ' The form's flag is True only for result 0, which is shown modally and blocks
                ' until closed; results above 1 open it modelessly, and result 1 shows nothing.
                Dim nvsNewVersion As NewVersionsForm = New NewVersionsForm(Me, iVersion = 0)
                If iVersion = 0 Then
                    nvsNewVersion.ShowDialog(Me)
                ElseIf iVersion > 1 Then
                    nvsNewVersion.Show()
                End If

                ' An upper bound of 6 gives seven slots, 0 to 6, and slot 2 stays Nothing. The
                ' SetDetails hour counts are 1, 24, 48 and 168 (7 × 24).
                ReDim ucViews(6)
                ucViews(0) = ucAvailableArtwork
                ucViews(1) = ucDownloadQueue
                ucViews(2) = Nothing
                ucViews(3) = ucPrevious1Hour
                ucPrevious1Hour.SetDetails(1, "Downloaded In Last Hour")
                ucViews(4) = ucPrevious24Hour
                ucPrevious24Hour.SetDetails(24, "Downloaded In Last 24 Hours")
                ucViews(5) = ucPrevious48Hour
                ucPrevious48Hour.SetDetails(48, "Downloaded In Last 48 Hours")
                ucViews(6) = ucPrevious7Day
                ucPrevious7Day.SetDetails(168, "Downloaded In Last 7 Days")

                For i As Integer = 0 To ucViews.Length - 1
                    If Not ucViews(i) Is Nothing Then ucViews(i).Visible = False
                Next

                ucViews(0).Visible = True
                ' ucCurrent is set before the tree selection below because AfterSelect ignores
                ' every selection while it is Nothing.
                ucCurrent = ucViews(0)

                tvViews.ExpandAll()
                tvViews.SelectedNode = tvViews.Nodes(0)

                ' 6 * 60 * 60 * 1000 = 21,600,000 ms, which is six hours; a period of -1 makes the
                ' timer fire once.
                tmrNewVersion = New System.Threading.Timer(AddressOf CheckVersion, Nothing, 6 * 60 * 60 * 1000, -1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reuses a single settings window, shows it modelessly and brings it forward if it is already
    ''' open.
    ''' </summary>
    Private Sub miSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSettings.Click
        If sfSettings Is Nothing Then
            sfSettings = New SettingsForm(Me, False)
        End If

        sfSettings.Visible = True
        sfSettings.BringToFront()
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nodes with children cannot be selected, so the selection moves to the first child. That
    ''' raises BeforeSelect again, which walks nested levels down to a leaf.
    ''' </summary>
    Private Sub tvViews_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvViews.BeforeSelect
        If e.Node.Nodes.Count > 0 Then
            e.Cancel = True
            Me.tvViews.SelectedNode = e.Node.FirstNode
        End If
    End Sub

    Private Sub tvViews_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvViews.AfterSelect
        If ucCurrent Is Nothing Then Exit Sub

        Dim node As TreeNode = tvViews.SelectedNode
        ucCurrent.Visible = False
        ' FullIndexOf takes node ByRef and leaves this local pointing at the root node; it is not
        ' used afterwards.
        ucCurrent = ucViews(FullIndexOf(node))
        ucCurrent.Visible = True
    End Sub

    ''' <summary>
    ''' The index is the node's own position plus, for each ancestor, that ancestor's position plus
    ''' one. For example, a child at Index 1 under a top-level node at Index 2 gives 1 + (2 + 1) =
    ''' 4, which is ucViews(4).
    ''' </summary>
    Private Function FullIndexOf(ByRef node As TreeNode) As Integer
        FullIndexOf = node.Index
        While Not node.Parent Is Nothing
            node = node.Parent
            FullIndexOf += node.Index + 1
        End While
    End Function

    Private Sub CheckVersion(ByVal state As Object)
        ' The timer calls from a pool thread; the check and its window run on the form's thread.
        If Me.InvokeRequired Then
            Me.Invoke(New TimerCallback(AddressOf CheckVersion), state)
            Return
        End If
        ' Stops the timer while the check and any modal window run, so no second callback fires in
        ' the meantime.
        Me.tmrNewVersion.Change(-1, -1)
        Dim iVersion As Integer
        ' Any failure re-arms the timer for another six hours and skips the window.
        Try
            Dim objVersion As New Version.WS.ApplicationVersion()
            objVersion.Url = Constants.AppVersionURL
            objVersion.Proxy = Proxy(Nothing)
            objVersion.Credentials = Credentials(Nothing)
            iVersion = objVersion.IsValidVersion("DesktopDownloader", 4)
        Catch ex As Exception
            'no connection so cant check version now, try again later
            Me.tmrNewVersion.Change(6 * 60 * 60 * 1000, -1)
            Return
        End Try
        ' Results are handled as in Load: 0 is modal, above 1 is modeless, and anything else shows
        ' nothing, negative results included.
        Dim nvsNewVersion As NewVersionsForm = New NewVersionsForm(Me, iVersion = 0)
        If iVersion = 0 Then
            nvsNewVersion.ShowDialog(Me)

        ElseIf iVersion > 1 Then
            nvsNewVersion.Show()
        End If
        ' The timer is re-armed only after ShowDialog returns, so the next check starts six hours
        ' after the window is closed.
        Me.tmrNewVersion.Change(6 * 60 * 60 * 1000, -1)
    End Sub

    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saved here and restored in Load at the next start. Nothing is written before the first
        ' save, so closing the first-run window unsaved leaves no Config.xml.
        If Not [Global].Settings.Valid Then Return
        ' Location and Size are stored together; Load restores them only when the size is not
        ' empty.
        [Global].Settings.Configuration.WinPosition = New Rectangle(Me.Location, Me.Size)
        [Global].Settings.Save(Nothing)
    End Sub

    Private Sub miCheckUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCheckUpdates.Click
        ' A manual check always opens the window modelessly with the flag False, whatever the
        ' service would report.
        Dim nvsNewVersion As NewVersionsForm = New NewVersionsForm(Me, False)
        nvsNewVersion.Show()
    End Sub
End Class
