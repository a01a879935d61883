' Download options page that copies a local folder path and two checkboxes between its controls
' and a SettingsFile. LoadSettings fills the controls, SaveSettings writes them back,
' DefaultSettings resets to unchecked boxes and the startup folder, and ValidSettings accepts only
' a non-empty path.
Option Explicit On
Option Strict On

Public Class DownloadControl

    Inherits SettingsControl

    Public Sub New()

        MyBase.New()

        InitializeComponent()
        ' Together these three styles give double-buffered owner painting, which reduces flicker.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)

    End Sub

    Private Sub DownloadControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The invalid-path label starts hidden until validation or HighlightInvalidSettings shows
        ' it.
        Me.lblInvalid.Visible = False

    End Sub

    Private Sub btnBrowse_Click _
     (ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnBrowse.Click
        'Browse button clicked, open up the folder browser

        Me.fbdLocalPath.SelectedPath = Me.txtLocalPath.Text


        ' The dialog opens at the typed path, and only OK replaces the text, so Cancel keeps the
        ' old path.
        If Me.fbdLocalPath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtLocalPath.Text = Me.fbdLocalPath.SelectedPath
        End If

    End Sub

#Region "Override"

    Public Overrides Sub LoadSettings _
      (ByRef sfSettings As SettingsFile)

        Me.txtLocalPath.Text = sfSettings.LocalPath
        Me.cbArtworkXML.Checked = sfSettings.DownloadXML
        Me.cbProductDetails.Checked = sfSettings.DownloadProductDetails

    End Sub

    Public Overrides Sub SaveSettings _
      (ByRef sfSettings As SettingsFile)

        sfSettings.LocalPath = Me.txtLocalPath.Text
        sfSettings.DownloadXML = Me.cbArtworkXML.Checked
        sfSettings.DownloadProductDetails = Me.cbProductDetails.Checked

    End Sub

    Public Overrides Sub DefaultSettings()

        Me.cbArtworkXML.Checked = False
        Me.cbProductDetails.Checked = False
        Me.txtLocalPath.Text = Application.StartupPath

    End Sub

    Public Overrides Function ValidSettings _
      (ByRef sfSettings As SettingsFile) As Boolean

        ' Only length is checked, so "" shows the label while a single space passes.
        Me.lblInvalid.Visible = (Me.txtLocalPath.Text.Length <= 0)

        ' Read from the text: the label reads as hidden while this page is not shown.
        Return Me.txtLocalPath.Text.Length > 0

    End Function

    Public Overrides Sub HighlightInvalidSettings()

        ' The label is shown regardless of the current path text.
        Me.lblInvalid.Visible = True

    End Sub

#End Region

End Class
