Partial Class DownloadNewVersionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose( _
     ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents pbPercent As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFileSizeLbl As System.Windows.Forms.Label
    Friend WithEvents lblSpeedLbl As System.Windows.Forms.Label
    Friend WithEvents lblTimeRemainingLbl As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblStatusLbl As System.Windows.Forms.Label
    Friend WithEvents lblTimeRemaining As System.Windows.Forms.Label
    Friend WithEvents btnRetry As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.btnRetry = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblStatusLbl = New System.Windows.Forms.Label
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblTimeRemaining = New System.Windows.Forms.Label
        Me.lblTimeRemainingLbl = New System.Windows.Forms.Label
        Me.lblSpeedLbl = New System.Windows.Forms.Label
        Me.lblFileSizeLbl = New System.Windows.Forms.Label
        Me.pbPercent = New System.Windows.Forms.ProgressBar
        Me.btnClose = New System.Windows.Forms.Button
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.btnRetry)
        Me.gbContainer.Controls.Add(Me.lblStatus)
        Me.gbContainer.Controls.Add(Me.lblStatusLbl)
        Me.gbContainer.Controls.Add(Me.lblFileSize)
        Me.gbContainer.Controls.Add(Me.lblSpeed)
        Me.gbContainer.Controls.Add(Me.lblTimeRemaining)
        Me.gbContainer.Controls.Add(Me.lblTimeRemainingLbl)
        Me.gbContainer.Controls.Add(Me.lblSpeedLbl)
        Me.gbContainer.Controls.Add(Me.lblFileSizeLbl)
        Me.gbContainer.Controls.Add(Me.pbPercent)
        Me.gbContainer.Controls.Add(Me.btnClose)
        Me.gbContainer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbContainer.Location = New System.Drawing.Point(8, 8)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(416, 200)
        Me.gbContainer.TabIndex = 2
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Downloading 0.1b"
        '
        'btnRetry
        '
        Me.btnRetry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRetry.Location = New System.Drawing.Point(128, 168)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(136, 24)
        Me.btnRetry.TabIndex = 9
        Me.btnRetry.Text = "Retry"
        Me.btnRetry.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStatus.Location = New System.Drawing.Point(208, 64)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(200, 20)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "Queued"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatusLbl
        '
        Me.lblStatusLbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStatusLbl.Location = New System.Drawing.Point(8, 64)
        Me.lblStatusLbl.Name = "lblStatusLbl"
        Me.lblStatusLbl.Size = New System.Drawing.Size(192, 20)
        Me.lblStatusLbl.TabIndex = 1
        Me.lblStatusLbl.Text = "Status"
        Me.lblStatusLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFileSize
        '
        Me.lblFileSize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFileSize.Location = New System.Drawing.Point(208, 88)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(200, 20)
        Me.lblFileSize.TabIndex = 6
        Me.lblFileSize.Text = "8024 Kbyte"
        Me.lblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpeed
        '
        Me.lblSpeed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSpeed.Location = New System.Drawing.Point(208, 112)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(200, 20)
        Me.lblSpeed.TabIndex = 7
        Me.lblSpeed.Text = "65.4 Kb/s"
        Me.lblSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeRemaining
        '
        Me.lblTimeRemaining.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTimeRemaining.Location = New System.Drawing.Point(208, 136)
        Me.lblTimeRemaining.Name = "lblTimeRemaining"
        Me.lblTimeRemaining.Size = New System.Drawing.Size(200, 20)
        Me.lblTimeRemaining.TabIndex = 8
        Me.lblTimeRemaining.Text = "33 seconds"
        Me.lblTimeRemaining.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeRemainingLbl
        '
        Me.lblTimeRemainingLbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTimeRemainingLbl.Location = New System.Drawing.Point(8, 136)
        Me.lblTimeRemainingLbl.Name = "lblTimeRemainingLbl"
        Me.lblTimeRemainingLbl.Size = New System.Drawing.Size(192, 20)
        Me.lblTimeRemainingLbl.TabIndex = 4
        Me.lblTimeRemainingLbl.Text = "Time Remaining"
        Me.lblTimeRemainingLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSpeedLbl
        '
        Me.lblSpeedLbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSpeedLbl.Location = New System.Drawing.Point(8, 112)
        Me.lblSpeedLbl.Name = "lblSpeedLbl"
        Me.lblSpeedLbl.Size = New System.Drawing.Size(192, 20)
        Me.lblSpeedLbl.TabIndex = 3
        Me.lblSpeedLbl.Text = "Speed"
        Me.lblSpeedLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFileSizeLbl
        '
        Me.lblFileSizeLbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFileSizeLbl.Location = New System.Drawing.Point(8, 88)
        Me.lblFileSizeLbl.Name = "lblFileSizeLbl"
        Me.lblFileSizeLbl.Size = New System.Drawing.Size(192, 20)
        Me.lblFileSizeLbl.TabIndex = 2
        Me.lblFileSizeLbl.Text = "File Size"
        Me.lblFileSizeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbPercent
        '
        Me.pbPercent.Location = New System.Drawing.Point(8, 24)
        Me.pbPercent.Name = "pbPercent"
        Me.pbPercent.Size = New System.Drawing.Size(400, 24)
        Me.pbPercent.TabIndex = 0
        Me.pbPercent.Value = 50
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(272, 168)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(136, 24)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Cancel"
        '
        'DownloadNewVersionForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(434, 218)
        Me.Controls.Add(Me.gbContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DownloadNewVersionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download Upgrade"
        Me.TopMost = True
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
