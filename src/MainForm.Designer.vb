Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mmDesktopDownloader As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents miSettings As System.Windows.Forms.MenuItem
    Friend WithEvents miExit As System.Windows.Forms.MenuItem
    Friend WithEvents tvViews As System.Windows.Forms.TreeView
    Friend WithEvents ucAvailableArtwork As DesktopDownloader.AvailableArtworkControl
    Friend WithEvents ucDownloadQueue As DesktopDownloader.DownloadQueueControl
    Friend WithEvents ucPrevious1Hour As DesktopDownloader.PreviousDownloadControl
    Friend WithEvents ucPrevious24Hour As DesktopDownloader.PreviousDownloadControl
    Friend WithEvents ucPrevious48Hour As DesktopDownloader.PreviousDownloadControl
    Friend WithEvents ucPrevious7Day As DesktopDownloader.PreviousDownloadControl
    Friend WithEvents miCheckUpdates As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.mmDesktopDownloader = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miSettings = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.miExit = New System.Windows.Forms.MenuItem
        Me.tvViews = New System.Windows.Forms.TreeView
        Me.ucAvailableArtwork = New DesktopDownloader.AvailableArtworkControl
        Me.ucDownloadQueue = New DesktopDownloader.DownloadQueueControl
        Me.ucPrevious1Hour = New DesktopDownloader.PreviousDownloadControl
        Me.ucPrevious24Hour = New DesktopDownloader.PreviousDownloadControl
        Me.ucPrevious48Hour = New DesktopDownloader.PreviousDownloadControl
        Me.ucPrevious7Day = New DesktopDownloader.PreviousDownloadControl
        Me.miCheckUpdates = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mmDesktopDownloader
        '
        Me.mmDesktopDownloader.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miSettings, Me.miCheckUpdates, Me.MenuItem3, Me.miExit})
        Me.MenuItem1.Text = "Desktop Downloader"
        '
        'miSettings
        '
        Me.miSettings.Index = 0
        Me.miSettings.Text = "Settings"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'miExit
        '
        Me.miExit.Index = 3
        Me.miExit.Text = "Exit"
        '
        'tvViews
        '
        Me.tvViews.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tvViews.Cursor = System.Windows.Forms.Cursors.Default
        Me.tvViews.ImageIndex = -1
        Me.tvViews.ItemHeight = 16
        Me.tvViews.Location = New System.Drawing.Point(8, 8)
        Me.tvViews.Name = "tvViews"
        Me.tvViews.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Available Artwork"), New System.Windows.Forms.TreeNode("Download Queue"), New System.Windows.Forms.TreeNode("Downloaded In Last...", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("1 Hour"), New System.Windows.Forms.TreeNode("24 Hours"), New System.Windows.Forms.TreeNode("48 Hours"), New System.Windows.Forms.TreeNode("7 Days")})})
        Me.tvViews.PathSeparator = "-"
        Me.tvViews.SelectedImageIndex = -1
        Me.tvViews.Size = New System.Drawing.Size(176, 459)
        Me.tvViews.TabIndex = 0
        '
        'ucAvailableArtwork
        '
        Me.ucAvailableArtwork.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucAvailableArtwork.Location = New System.Drawing.Point(192, 8)
        Me.ucAvailableArtwork.Name = "ucAvailableArtwork"
        Me.ucAvailableArtwork.Size = New System.Drawing.Size(640, 464)
        Me.ucAvailableArtwork.TabIndex = 1
        '
        'ucDownloadQueue
        '
        Me.ucDownloadQueue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucDownloadQueue.Location = New System.Drawing.Point(192, 8)
        Me.ucDownloadQueue.Name = "ucDownloadQueue"
        Me.ucDownloadQueue.Size = New System.Drawing.Size(640, 464)
        Me.ucDownloadQueue.TabIndex = 2
        '
        'ucPrevious1Hour
        '
        Me.ucPrevious1Hour.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPrevious1Hour.Location = New System.Drawing.Point(192, 8)
        Me.ucPrevious1Hour.Name = "ucPrevious1Hour"
        Me.ucPrevious1Hour.Size = New System.Drawing.Size(640, 464)
        Me.ucPrevious1Hour.TabIndex = 3
        '
        'ucPrevious24Hour
        '
        Me.ucPrevious24Hour.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPrevious24Hour.Location = New System.Drawing.Point(192, 8)
        Me.ucPrevious24Hour.Name = "ucPrevious24Hour"
        Me.ucPrevious24Hour.Size = New System.Drawing.Size(640, 464)
        Me.ucPrevious24Hour.TabIndex = 4
        '
        'ucPrevious48Hour
        '
        Me.ucPrevious48Hour.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPrevious48Hour.Location = New System.Drawing.Point(192, 8)
        Me.ucPrevious48Hour.Name = "ucPrevious48Hour"
        Me.ucPrevious48Hour.Size = New System.Drawing.Size(640, 464)
        Me.ucPrevious48Hour.TabIndex = 5
        '
        'ucPrevious7Day
        '
        Me.ucPrevious7Day.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPrevious7Day.Location = New System.Drawing.Point(192, 8)
        Me.ucPrevious7Day.Name = "ucPrevious7Day"
        Me.ucPrevious7Day.Size = New System.Drawing.Size(640, 464)
        Me.ucPrevious7Day.TabIndex = 6
        '
        'miCheckUpdates
        '
        Me.miCheckUpdates.Index = 1
        Me.miCheckUpdates.Text = "Check for updates"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(832, 473)
        Me.Controls.Add(Me.ucPrevious7Day)
        Me.Controls.Add(Me.ucPrevious48Hour)
        Me.Controls.Add(Me.ucPrevious24Hour)
        Me.Controls.Add(Me.ucPrevious1Hour)
        Me.Controls.Add(Me.ucDownloadQueue)
        Me.Controls.Add(Me.ucAvailableArtwork)
        Me.Controls.Add(Me.tvViews)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mmDesktopDownloader
        Me.Name = "MainForm"
        Me.Text = "DesktopDownloader"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
