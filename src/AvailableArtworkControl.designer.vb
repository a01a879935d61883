<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AvailableArtworkControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lvArtwork As System.Windows.Forms.ListView
    Friend WithEvents chSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents chArtworkId As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPage As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLocalFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBuildDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chRetrieved As System.Windows.Forms.ColumnHeader
    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents gbSpecificArtwork As System.Windows.Forms.GroupBox
    Friend WithEvents cbSameSource As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptionalPassword As System.Windows.Forms.Label
    Friend WithEvents lblArtworkId As System.Windows.Forms.Label
    Friend WithEvents txtArtworkId As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents cbCollected As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnDownload = New System.Windows.Forms.Button
        Me.lvArtwork = New System.Windows.Forms.ListView
        Me.chSource = New System.Windows.Forms.ColumnHeader
        Me.chArtworkId = New System.Windows.Forms.ColumnHeader
        Me.chProduct = New System.Windows.Forms.ColumnHeader
        Me.chPage = New System.Windows.Forms.ColumnHeader
        Me.chLocalFile = New System.Windows.Forms.ColumnHeader
        Me.chBuildDate = New System.Windows.Forms.ColumnHeader
        Me.chRetrieved = New System.Windows.Forms.ColumnHeader
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.cbCollected = New System.Windows.Forms.CheckBox
        Me.gbSpecificArtwork = New System.Windows.Forms.GroupBox
        Me.cbSameSource = New System.Windows.Forms.CheckBox
        Me.lblOptionalPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblArtworkId = New System.Windows.Forms.Label
        Me.txtArtworkId = New System.Windows.Forms.TextBox
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.btnDetails = New System.Windows.Forms.Button
        Me.gbContainer.SuspendLayout()
        Me.gbSpecificArtwork.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.Location = New System.Drawing.Point(504, 428)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(136, 24)
        Me.btnDownload.TabIndex = 7
        Me.btnDownload.Text = "Download Selected"
        '
        'lvArtwork
        '
        Me.lvArtwork.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvArtwork.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chSource, Me.chArtworkId, Me.chProduct, Me.chPage, Me.chLocalFile, Me.chBuildDate, Me.chRetrieved})
        Me.lvArtwork.FullRowSelect = True
        Me.lvArtwork.HideSelection = False
        Me.lvArtwork.Location = New System.Drawing.Point(0, 152)
        Me.lvArtwork.Name = "lvArtwork"
        Me.lvArtwork.Size = New System.Drawing.Size(648, 268)
        Me.lvArtwork.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvArtwork.TabIndex = 5
        Me.lvArtwork.View = System.Windows.Forms.View.Details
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
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.btnSearch)
        Me.gbContainer.Controls.Add(Me.cbCollected)
        Me.gbContainer.Controls.Add(Me.gbSpecificArtwork)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(648, 144)
        Me.gbContainer.TabIndex = 15
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Find Artwork"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(504, 112)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(136, 24)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = "Search"
        '
        'cbCollected
        '
        Me.cbCollected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbCollected.Location = New System.Drawing.Point(16, 112)
        Me.cbCollected.Name = "cbCollected"
        Me.cbCollected.Size = New System.Drawing.Size(320, 24)
        Me.cbCollected.TabIndex = 3
        Me.cbCollected.Text = "Show collected artwork"
        '
        'gbSpecificArtwork
        '
        Me.gbSpecificArtwork.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSpecificArtwork.Controls.Add(Me.cbSameSource)
        Me.gbSpecificArtwork.Controls.Add(Me.lblOptionalPassword)
        Me.gbSpecificArtwork.Controls.Add(Me.txtPassword)
        Me.gbSpecificArtwork.Controls.Add(Me.lblArtworkId)
        Me.gbSpecificArtwork.Controls.Add(Me.txtArtworkId)
        Me.gbSpecificArtwork.Location = New System.Drawing.Point(8, 16)
        Me.gbSpecificArtwork.Name = "gbSpecificArtwork"
        Me.gbSpecificArtwork.Size = New System.Drawing.Size(632, 88)
        Me.gbSpecificArtwork.TabIndex = 0
        Me.gbSpecificArtwork.TabStop = False
        Me.gbSpecificArtwork.Text = "Specific Artwork"
        '
        'cbSameSource
        '
        Me.cbSameSource.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSameSource.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cbSameSource.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbSameSource.Location = New System.Drawing.Point(352, 24)
        Me.cbSameSource.Name = "cbSameSource"
        Me.cbSameSource.Size = New System.Drawing.Size(272, 56)
        Me.cbSameSource.TabIndex = 2
        Me.cbSameSource.Text = "Show other artwork from the same source"
        Me.cbSameSource.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'lblOptionalPassword
        '
        Me.lblOptionalPassword.Location = New System.Drawing.Point(16, 56)
        Me.lblOptionalPassword.Name = "lblOptionalPassword"
        Me.lblOptionalPassword.Size = New System.Drawing.Size(128, 20)
        Me.lblOptionalPassword.TabIndex = 10
        Me.lblOptionalPassword.Text = "Optional Password"
        Me.lblOptionalPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(152, 56)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = ""
        '
        'lblArtworkId
        '
        Me.lblArtworkId.Location = New System.Drawing.Point(16, 24)
        Me.lblArtworkId.Name = "lblArtworkId"
        Me.lblArtworkId.Size = New System.Drawing.Size(128, 20)
        Me.lblArtworkId.TabIndex = 8
        Me.lblArtworkId.Text = "Artwork ID"
        Me.lblArtworkId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtArtworkId
        '
        Me.txtArtworkId.Location = New System.Drawing.Point(152, 24)
        Me.txtArtworkId.Name = "txtArtworkId"
        Me.txtArtworkId.Size = New System.Drawing.Size(192, 20)
        Me.txtArtworkId.TabIndex = 0
        Me.txtArtworkId.Text = ""
        '
        'txtEdit
        '
        Me.txtEdit.Location = New System.Drawing.Point(8, 424)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(48, 20)
        Me.txtEdit.TabIndex = 16
        Me.txtEdit.Text = "TextBox1"
        '
        'btnDetails
        '
        Me.btnDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetails.Location = New System.Drawing.Point(360, 428)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(136, 24)
        Me.btnDetails.TabIndex = 6
        Me.btnDetails.Text = "View Details"
        '
        'AvailableArtworkControl
        '
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.lvArtwork)
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "AvailableArtworkControl"
        Me.Size = New System.Drawing.Size(648, 456)
        Me.gbContainer.ResumeLayout(False)
        Me.gbSpecificArtwork.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
