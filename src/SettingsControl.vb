''' <summary>
''' Base for settings pages: each one loads from and saves into a SettingsFile, resets itself to
''' defaults and checks its inputs.
''' </summary>
Public MustInherit Class SettingsControl
    Inherits UserControl


    ''Load settings from file.
    Public MustOverride Sub LoadSettings(ByRef sfSettings As SettingsFile)
    ''Save settings to file.
    Public MustOverride Sub SaveSettings(ByRef sfSettings As SettingsFile)
    'default
    Public MustOverride Sub DefaultSettings()
    ''Check values.
    Public MustOverride Function ValidSettings(ByRef sfSettings As SettingsFile) As Boolean
    'highlight invalid settings
    Public MustOverride Sub HighlightInvalidSettings()


End Class
