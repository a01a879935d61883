Partial Class NewVersionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbReleaseNotes As System.Windows.Forms.GroupBox
    Friend WithEvents lblReleaseNotes As System.Windows.Forms.Label
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lvVersions As System.Windows.Forms.ListView
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chReleased As System.Windows.Forms.ColumnHeader
    Friend WithEvents chExpires As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(NewVersionsForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lvVersions = New System.Windows.Forms.ListView
        Me.chName = New System.Windows.Forms.ColumnHeader
        Me.chReleased = New System.Windows.Forms.ColumnHeader
        Me.chExpires = New System.Windows.Forms.ColumnHeader
        Me.btnDownload = New System.Windows.Forms.Button
        Me.gbReleaseNotes = New System.Windows.Forms.GroupBox
        Me.lblReleaseNotes = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.gbReleaseNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lvVersions)
        Me.GroupBox1.Controls.Add(Me.btnDownload)
        Me.GroupBox1.Controls.Add(Me.gbReleaseNotes)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(520, 364)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Versions"
        '
        'lvVersions
        '
        Me.lvVersions.AllowColumnReorder = True
        Me.lvVersions.AutoArrange = False
        Me.lvVersions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chReleased, Me.chExpires})
        Me.lvVersions.FullRowSelect = True
        Me.lvVersions.HideSelection = False
        Me.lvVersions.Location = New System.Drawing.Point(8, 16)
        Me.lvVersions.MultiSelect = False
        Me.lvVersions.Name = "lvVersions"
        Me.lvVersions.Size = New System.Drawing.Size(504, 152)
        Me.lvVersions.TabIndex = 0
        Me.lvVersions.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 300
        '
        'chReleased
        '
        Me.chReleased.Text = "Released"
        Me.chReleased.Width = 100
        '
        'chExpires
        '
        Me.chExpires.Text = "Valid Until"
        Me.chExpires.Width = 100
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(400, 334)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(112, 24)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "Download Version"
        '
        'gbReleaseNotes
        '
        Me.gbReleaseNotes.Controls.Add(Me.lblReleaseNotes)
        Me.gbReleaseNotes.Location = New System.Drawing.Point(8, 176)
        Me.gbReleaseNotes.Name = "gbReleaseNotes"
        Me.gbReleaseNotes.Size = New System.Drawing.Size(504, 152)
        Me.gbReleaseNotes.TabIndex = 1
        Me.gbReleaseNotes.TabStop = False
        Me.gbReleaseNotes.Text = "Release Notes"
        '
        'lblReleaseNotes
        '
        Me.lblReleaseNotes.Location = New System.Drawing.Point(16, 24)
        Me.lblReleaseNotes.Name = "lblReleaseNotes"
        Me.lblReleaseNotes.Size = New System.Drawing.Size(480, 120)
        Me.lblReleaseNotes.TabIndex = 0
        '
        'NewVersionsForm
        '
        Me.AcceptButton = Me.btnDownload
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(532, 378)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(538, 400)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(538, 400)
        Me.Name = "NewVersionsForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Versions"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.gbReleaseNotes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
