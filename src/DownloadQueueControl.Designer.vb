Partial Class DownloadQueueControl
#Region " Component Designer generated code "

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents lvDownloadQueue As System.Windows.Forms.ListView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chArtworkSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents chArtworkId As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPageBlock As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLocalFilename As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBuildDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRetry As System.Windows.Forms.Button
    Friend WithEvents btnClearFail As System.Windows.Forms.Button
    Friend WithEvents chPercent As System.Windows.Forms.ColumnHeader

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.btnClearFail = New System.Windows.Forms.Button
        Me.btnRetry = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lvDownloadQueue = New System.Windows.Forms.ListView
        Me.chArtworkSource = New System.Windows.Forms.ColumnHeader
        Me.chArtworkId = New System.Windows.Forms.ColumnHeader
        Me.chProduct = New System.Windows.Forms.ColumnHeader
        Me.chPageBlock = New System.Windows.Forms.ColumnHeader
        Me.chLocalFilename = New System.Windows.Forms.ColumnHeader
        Me.chBuildDate = New System.Windows.Forms.ColumnHeader
        Me.chStatus = New System.Windows.Forms.ColumnHeader
        Me.chPercent = New System.Windows.Forms.ColumnHeader
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.btnClearFail)
        Me.gbContainer.Controls.Add(Me.btnRetry)
        Me.gbContainer.Controls.Add(Me.btnCancel)
        Me.gbContainer.Controls.Add(Me.lvDownloadQueue)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(648, 456)
        Me.gbContainer.TabIndex = 0
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Download Queue"
        '
        'btnClearFail
        '
        Me.btnClearFail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearFail.Location = New System.Drawing.Point(8, 424)
        Me.btnClearFail.Name = "btnClearFail"
        Me.btnClearFail.Size = New System.Drawing.Size(136, 24)
        Me.btnClearFail.TabIndex = 2
        Me.btnClearFail.Text = "Clear Failed Downloads"
        '
        'btnRetry
        '
        Me.btnRetry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRetry.Location = New System.Drawing.Point(360, 424)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(136, 24)
        Me.btnRetry.TabIndex = 3
        Me.btnRetry.Text = "Retry"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(504, 424)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(136, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel Selected"
        '
        'lvDownloadQueue
        '
        Me.lvDownloadQueue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDownloadQueue.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chArtworkSource, Me.chArtworkId, Me.chProduct, Me.chPageBlock, Me.chLocalFilename, Me.chBuildDate, Me.chPercent, Me.chStatus})
        Me.lvDownloadQueue.FullRowSelect = True
        Me.lvDownloadQueue.HideSelection = False
        Me.lvDownloadQueue.Location = New System.Drawing.Point(8, 16)
        Me.lvDownloadQueue.Name = "lvDownloadQueue"
        Me.lvDownloadQueue.Size = New System.Drawing.Size(632, 400)
        Me.lvDownloadQueue.TabIndex = 0
        Me.lvDownloadQueue.View = System.Windows.Forms.View.Details
        '
        'chArtworkSource
        '
        Me.chArtworkSource.Text = "Artwork Source"
        Me.chArtworkSource.Width = 128
        '
        'chArtworkId
        '
        Me.chArtworkId.Text = "Artwork ID"
        Me.chArtworkId.Width = 97
        '
        'chProduct
        '
        Me.chProduct.Text = "Product"
        '
        'chPageBlock
        '
        Me.chPageBlock.Text = "Page / Block"
        Me.chPageBlock.Width = 81
        '
        'chLocalFilename
        '
        Me.chLocalFilename.Text = "Local Filename"
        Me.chLocalFilename.Width = 98
        '
        'chBuildDate
        '
        Me.chBuildDate.Text = "Build Date"
        Me.chBuildDate.Width = 87
        '
        'chStatus
        '
        Me.chStatus.Text = "Status"
        '
        'chPercent
        '
        Me.chPercent.Text = "%"
        Me.chPercent.Width = 40
        '
        'DownloadQueueControl
        '
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "DownloadQueueControl"
        Me.Size = New System.Drawing.Size(648, 456)
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
