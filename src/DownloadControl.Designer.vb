Option Explicit On
Option Strict On
Partial Class DownloadControl
    Inherits DesktopDownloader.SettingsControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.lblInvalid = New System.Windows.Forms.Label
        Me.cbArtworkXML = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblLocalPath = New System.Windows.Forms.Label
        Me.txtLocalPath = New System.Windows.Forms.TextBox
        Me.fbdLocalPath = New System.Windows.Forms.FolderBrowserDialog
        Me.cbProductDetails = New System.Windows.Forms.CheckBox
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.cbProductDetails)
        Me.gbContainer.Controls.Add(Me.lblInvalid)
        Me.gbContainer.Controls.Add(Me.cbArtworkXML)
        Me.gbContainer.Controls.Add(Me.btnBrowse)
        Me.gbContainer.Controls.Add(Me.lblLocalPath)
        Me.gbContainer.Controls.Add(Me.txtLocalPath)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.TabIndex = 0
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Download"
        '
        'lblInvalid
        '
        Me.lblInvalid.ForeColor = System.Drawing.Color.Red
        Me.lblInvalid.Location = New System.Drawing.Point(16, 120)
        Me.lblInvalid.Name = "lblInvalid"
        Me.lblInvalid.Size = New System.Drawing.Size(448, 24)
        Me.lblInvalid.TabIndex = 4
        Me.lblInvalid.Text = "You must select a valid path"
        '
        'cbArtworkXML
        '
        Me.cbArtworkXML.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbArtworkXML.Location = New System.Drawing.Point(16, 56)
        Me.cbArtworkXML.Name = "cbArtworkXML"
        Me.cbArtworkXML.Size = New System.Drawing.Size(360, 24)
        Me.cbArtworkXML.TabIndex = 3
        Me.cbArtworkXML.Text = "Download XML description of Artwork"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(440, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 20)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        '
        'lblLocalPath
        '
        Me.lblLocalPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblLocalPath.Location = New System.Drawing.Point(16, 24)
        Me.lblLocalPath.Name = "lblLocalPath"
        Me.lblLocalPath.Size = New System.Drawing.Size(128, 20)
        Me.lblLocalPath.TabIndex = 8
        Me.lblLocalPath.Text = "Local Path"
        Me.lblLocalPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLocalPath
        '
        Me.txtLocalPath.AllowDrop = True
        Me.txtLocalPath.Location = New System.Drawing.Point(152, 24)
        Me.txtLocalPath.Name = "txtLocalPath"
        Me.txtLocalPath.ReadOnly = True
        Me.txtLocalPath.Size = New System.Drawing.Size(280, 20)
        Me.txtLocalPath.TabIndex = 1
        Me.txtLocalPath.Text = "LocalPath"
        '
        'cbProductDetails
        '
        Me.cbProductDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbProductDetails.Location = New System.Drawing.Point(16, 88)
        Me.cbProductDetails.Name = "cbProductDetails"
        Me.cbProductDetails.Size = New System.Drawing.Size(360, 24)
        Me.cbProductDetails.TabIndex = 4
        Me.cbProductDetails.Text = "Download Product Details File"
        '
        'DownloadControl
        '
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "DownloadControl"
        Me.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region "Form Elements"

    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents cbArtworkXML As System.Windows.Forms.CheckBox
    Friend WithEvents fbdLocalPath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblLocalPath As System.Windows.Forms.Label
    Friend WithEvents txtLocalPath As System.Windows.Forms.TextBox
    Friend WithEvents lblInvalid As System.Windows.Forms.Label
    Friend WithEvents cbProductDetails As System.Windows.Forms.CheckBox

#End Region

End Class
