Partial Class PreviousDownloadControl
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents chSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents chArtworkId As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPage As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLocalFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBuildDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chRetrieved As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvOldArtwork As System.Windows.Forms.ListView
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.lvOldArtwork = New System.Windows.Forms.ListView
        Me.chSource = New System.Windows.Forms.ColumnHeader
        Me.chArtworkId = New System.Windows.Forms.ColumnHeader
        Me.chProduct = New System.Windows.Forms.ColumnHeader
        Me.chPage = New System.Windows.Forms.ColumnHeader
        Me.chLocalFile = New System.Windows.Forms.ColumnHeader
        Me.chBuildDate = New System.Windows.Forms.ColumnHeader
        Me.chRetrieved = New System.Windows.Forms.ColumnHeader
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.btnRefresh)
        Me.gbContainer.Controls.Add(Me.btnDownload)
        Me.gbContainer.Controls.Add(Me.lvOldArtwork)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(640, 464)
        Me.gbContainer.TabIndex = 0
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Artwork Downloaded in the last"
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDownload.Location = New System.Drawing.Point(496, 432)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(136, 24)
        Me.btnDownload.TabIndex = 3
        Me.btnDownload.Text = "Download Again"
        '
        'lvOldArtwork
        '
        Me.lvOldArtwork.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvOldArtwork.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chSource, Me.chArtworkId, Me.chProduct, Me.chPage, Me.chLocalFile, Me.chBuildDate, Me.chRetrieved})
        Me.lvOldArtwork.FullRowSelect = True
        Me.lvOldArtwork.HideSelection = False
        Me.lvOldArtwork.Location = New System.Drawing.Point(8, 16)
        Me.lvOldArtwork.Name = "lvOldArtwork"
        Me.lvOldArtwork.Size = New System.Drawing.Size(624, 408)
        Me.lvOldArtwork.TabIndex = 1
        Me.lvOldArtwork.View = System.Windows.Forms.View.Details
        '
        'chSource
        '
        Me.chSource.Text = "Artwork Source"
        Me.chSource.Width = 123
        '
        'chArtworkId
        '
        Me.chArtworkId.Text = "Artwork ID"
        Me.chArtworkId.Width = 110
        '
        'chProduct
        '
        Me.chProduct.Text = "Product"
        '
        'chPage
        '
        Me.chPage.Text = "Page / Block"
        Me.chPage.Width = 87
        '
        'chLocalFile
        '
        Me.chLocalFile.Text = "Local Filename"
        Me.chLocalFile.Width = 83
        '
        'chBuildDate
        '
        Me.chBuildDate.Text = "Build Date"
        Me.chBuildDate.Width = 76
        '
        'chRetrieved
        '
        Me.chRetrieved.Text = "Retrieved Date"
        Me.chRetrieved.Width = 89
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefresh.Location = New System.Drawing.Point(8, 432)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(136, 24)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "Refresh"
        '
        'PreviousDownloadControl
        '
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "PreviousDownloadControl"
        Me.Size = New System.Drawing.Size(640, 464)
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
