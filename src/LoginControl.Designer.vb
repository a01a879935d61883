<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginControl
    Inherits DesktopDownloader.SettingsControl

    'Component overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents gbContainer As System.Windows.Forms.GroupBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPublisherId As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblVerify As System.Windows.Forms.Label
    Friend WithEvents txtPublisherId As System.Windows.Forms.TextBox
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbContainer = New System.Windows.Forms.GroupBox()
        Me.lblVerify = New System.Windows.Forms.Label()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPublisherId = New System.Windows.Forms.Label()
        Me.txtPublisherId = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.gbContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbContainer
        '
        Me.gbContainer.Controls.Add(Me.lblVerify)
        Me.gbContainer.Controls.Add(Me.btnVerify)
        Me.gbContainer.Controls.Add(Me.lblPassword)
        Me.gbContainer.Controls.Add(Me.txtPassword)
        Me.gbContainer.Controls.Add(Me.lblPublisherId)
        Me.gbContainer.Controls.Add(Me.txtPublisherId)
        Me.gbContainer.Controls.Add(Me.lblName)
        Me.gbContainer.Controls.Add(Me.txtName)
        Me.gbContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainer.Location = New System.Drawing.Point(0, 0)
        Me.gbContainer.Name = "gbContainer"
        Me.gbContainer.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.TabIndex = 6
        Me.gbContainer.TabStop = False
        Me.gbContainer.Text = "Login"
        '
        'lblVerify
        '
        Me.lblVerify.Location = New System.Drawing.Point(152, 160)
        Me.lblVerify.Name = "lblVerify"
        Me.lblVerify.Size = New System.Drawing.Size(224, 24)
        Me.lblVerify.TabIndex = 12
        '
        'btnVerify
        '
        Me.btnVerify.Location = New System.Drawing.Point(152, 120)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(136, 24)
        Me.btnVerify.TabIndex = 4
        Me.btnVerify.Text = "Verify Login"
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(16, 90)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(128, 20)
        Me.lblPassword.TabIndex = 11
        Me.lblPassword.Text = "Password"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(152, 90)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(192, 20)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Text = "Password"
        '
        'lblPublisherId
        '
        Me.lblPublisherId.Location = New System.Drawing.Point(16, 58)
        Me.lblPublisherId.Name = "lblPublisherId"
        Me.lblPublisherId.Size = New System.Drawing.Size(128, 20)
        Me.lblPublisherId.TabIndex = 10
        Me.lblPublisherId.Text = "Publisher Id"
        Me.lblPublisherId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPublisherId
        '
        Me.txtPublisherId.Location = New System.Drawing.Point(152, 58)
        Me.txtPublisherId.Name = "txtPublisherId"
        Me.txtPublisherId.Size = New System.Drawing.Size(192, 20)
        Me.txtPublisherId.TabIndex = 2
        Me.txtPublisherId.Text = "Publisher Id"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(16, 26)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(128, 20)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(152, 26)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(192, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = "Name"
        '
        'LoginControl
        '
        Me.Controls.Add(Me.gbContainer)
        Me.Name = "LoginControl"
        Me.Size = New System.Drawing.Size(472, 300)
        Me.gbContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
