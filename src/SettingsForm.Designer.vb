<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
     <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbSettings As System.Windows.Forms.ListBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents ucLogin As DesktopDownloader.LoginControl
    Friend WithEvents ucDownload As DesktopDownloader.DownloadControl
    Friend WithEvents ucProxy As DesktopDownloader.ProxyControl
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SettingsForm))
        Me.lbSettings = New System.Windows.Forms.ListBox
        Me.ucLogin = New DesktopDownloader.LoginControl
        Me.btnSave = New System.Windows.Forms.Button
        Me.ucDownload = New DesktopDownloader.DownloadControl
        Me.ucProxy = New DesktopDownloader.ProxyControl
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnDefault = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbSettings
        '
        Me.lbSettings.Items.AddRange(New Object() {"Proxy", "Login", "Download"})
        Me.lbSettings.Location = New System.Drawing.Point(8, 14)
        Me.lbSettings.Name = "lbSettings"
        Me.lbSettings.Size = New System.Drawing.Size(160, 303)
        Me.lbSettings.TabIndex = 1
        '
        'ucLogin
        '
        Me.ucLogin.Location = New System.Drawing.Point(176, 8)
        Me.ucLogin.Name = "ucLogin"
        Me.ucLogin.Size = New System.Drawing.Size(472, 300)
        Me.ucLogin.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(520, 314)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(128, 24)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Save"
        '
        'ucDownload
        '
        Me.ucDownload.Location = New System.Drawing.Point(176, 8)
        Me.ucDownload.Name = "ucDownload"
        Me.ucDownload.Size = New System.Drawing.Size(472, 300)
        Me.ucDownload.TabIndex = 5
        '
        'ucProxy
        '
        Me.ucProxy.Location = New System.Drawing.Point(176, 8)
        Me.ucProxy.Name = "ucProxy"
        Me.ucProxy.Size = New System.Drawing.Size(472, 300)
        Me.ucProxy.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(384, 314)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 24)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(176, 314)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(128, 24)
        Me.btnDefault.TabIndex = 7
        Me.btnDefault.Text = "Defaults"
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(654, 346)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.ucProxy)
        Me.Controls.Add(Me.ucDownload)
        Me.Controls.Add(Me.ucLogin)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lbSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(660, 368)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(660, 368)
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)

    End Sub

End Class
