Option Strict On
Option Explicit On

Partial Class ArtworkDetails
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
	Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
	Friend WithEvents chName As System.Windows.Forms.ColumnHeader
	Friend WithEvents chValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvDetails As System.Windows.Forms.ListView
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents pbPreviewDownload As System.Windows.Forms.ProgressBar

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	 Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ArtworkDetails))
        Me.gbContainer = New System.Windows.Forms.GroupBox()
        Me.lvDetails = New System.Windows.Forms.ListView()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chValue = New System.Windows.Forms.ColumnHeader()
        Me.pbPreview = New System.Windows.Forms.PictureBox()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.pbPreviewDownload = New System.Windows.Forms.ProgressBar()
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.pbPreviewDownload)
        Me.gbContainer.Controls.Add(Me.lvDetails)
        Me.gbContainer.Controls.Add(Me.pbPreview)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbContainer.Location = New System.Drawing.Point(4, 4)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(314, 596)
        Me.gbContainer.TabIndex = 0
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Artwork Details"
        '
        'lvDetails
        '
        Me.lvDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chValue})
        Me.lvDetails.FullRowSelect = True
        Me.lvDetails.Location = New System.Drawing.Point(4, 20)
        Me.lvDetails.Name = "lvDetails"
        Me.lvDetails.Size = New System.Drawing.Size(306, 260)
        Me.lvDetails.TabIndex = 1
        Me.lvDetails.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 150
        '
        'chValue
        '
        Me.chValue.Text = "Value"
        Me.chValue.Width = 150
        '
        'pbPreview
        '
        Me.pbPreview.Location = New System.Drawing.Point(4, 288)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(306, 300)
        Me.pbPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.TabStop = False
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.Location = New System.Drawing.Point(96, 606)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(136, 24)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "Download"
        '
        'pbPreviewDownload
        '
        Me.pbPreviewDownload.Location = New System.Drawing.Point(4, 288)
        Me.pbPreviewDownload.Name = "pbPreviewDownload"
        Me.pbPreviewDownload.Size = New System.Drawing.Size(306, 24)
        Me.pbPreviewDownload.TabIndex = 2
        Me.pbPreviewDownload.Visible = False
        '
        'ArtworkDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(322, 634)
        Me.Controls.Add(Me.gbContainer)
        Me.Controls.Add(Me.btnDownload)
        Me.DockPadding.All = 4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "ArtworkDetails"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "ArtworkDetails"
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
