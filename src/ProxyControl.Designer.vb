<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProxyControl
    Inherits SettingsControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents cbProxy As System.Windows.Forms.CheckBox
    Friend WithEvents gbServer As System.Windows.Forms.GroupBox
    Friend WithEvents gbCredentials As System.Windows.Forms.GroupBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents cbEnableKeepAlive As System.Windows.Forms.CheckBox
    Friend WithEvents ttHelp As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.gbContainer = New System.Windows.Forms.GroupBox
        Me.gbCredentials = New System.Windows.Forms.GroupBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.gbServer = New System.Windows.Forms.GroupBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.cbProxy = New System.Windows.Forms.CheckBox
        Me.cbEnableKeepAlive = New System.Windows.Forms.CheckBox
        Me.ttHelp = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbContainer.SuspendLayout()
        Me.gbCredentials.SuspendLayout()
        Me.gbServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.cbEnableKeepAlive)
        Me.gbContainer.Controls.Add(Me.gbCredentials)
        Me.gbContainer.Controls.Add(Me.gbServer)
        Me.gbContainer.Controls.Add(Me.cbProxy)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.TabIndex = 0
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Proxy"
        '
        'gbCredentials
        '
        Me.gbCredentials.Controls.Add(Me.lblPassword)
        Me.gbCredentials.Controls.Add(Me.txtPassword)
        Me.gbCredentials.Controls.Add(Me.lblUsername)
        Me.gbCredentials.Controls.Add(Me.txtUsername)
        Me.gbCredentials.Location = New System.Drawing.Point(8, 152)
        Me.gbCredentials.Name = "gbCredentials"
        Me.gbCredentials.Size = New System.Drawing.Size(456, 80)
        Me.gbCredentials.TabIndex = 2
        Me.gbCredentials.TabStop = False
        Me.gbCredentials.Text = "Credentials"
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(16, 49)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(128, 20)
        Me.lblPassword.TabIndex = 18
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(152, 49)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtPassword.TabIndex = 16
        Me.txtPassword.Text = ""
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(16, 19)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(128, 20)
        Me.lblUsername.TabIndex = 17
        Me.lblUsername.Text = "Username"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(152, 19)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(192, 20)
        Me.txtUsername.TabIndex = 4
        Me.txtUsername.Text = ""
        '
        'gbServer
        '
        Me.gbServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbServer.Controls.Add(Me.lblPort)
        Me.gbServer.Controls.Add(Me.txtPort)
        Me.gbServer.Controls.Add(Me.lblServer)
        Me.gbServer.Controls.Add(Me.txtServer)
        Me.gbServer.Location = New System.Drawing.Point(8, 56)
        Me.gbServer.Name = "gbServer"
        Me.gbServer.Size = New System.Drawing.Size(456, 88)
        Me.gbServer.TabIndex = 1
        Me.gbServer.TabStop = False
        Me.gbServer.Text = "Server"
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(16, 56)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(128, 20)
        Me.lblPort.TabIndex = 14
        Me.lblPort.Text = "Port"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(152, 56)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(192, 20)
        Me.txtPort.TabIndex = 3
        Me.txtPort.Text = "0"
        '
        'lblServer
        '
        Me.lblServer.Location = New System.Drawing.Point(16, 24)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(128, 20)
        Me.lblServer.TabIndex = 12
        Me.lblServer.Text = "Address"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(152, 24)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(192, 20)
        Me.txtServer.TabIndex = 1
        Me.txtServer.Text = ""
        '
        'cbProxy
        '
        Me.cbProxy.Location = New System.Drawing.Point(16, 24)
        Me.cbProxy.Name = "cbProxy"
        Me.cbProxy.Size = New System.Drawing.Size(360, 24)
        Me.cbProxy.TabIndex = 0
        Me.cbProxy.Text = "I connect using a proxy"
        '
        'cbEnableKeepAlive
        '
        Me.cbEnableKeepAlive.Location = New System.Drawing.Point(16, 240)
        Me.cbEnableKeepAlive.Name = "cbEnableKeepAlive"
        Me.cbEnableKeepAlive.Size = New System.Drawing.Size(360, 24)
        Me.cbEnableKeepAlive.TabIndex = 3
        Me.cbEnableKeepAlive.Text = "Enable HTTP Keep Alive"
        '
        'ProxyControl
        '
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "ProxyControl"
        Me.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.ResumeLayout(False)
        Me.gbCredentials.ResumeLayout(False)
        Me.gbServer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
