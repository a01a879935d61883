''' <summary>
''' Holds application-wide values: the version number and display name, the config file path, the
''' update-check interval, the text for a version-verification prompt, and two web service URLs that
''' appSettings can override.
''' </summary>
Public Class Constants

    Public Const VersionNo As Integer = 4
    Public Const VersionName As String = "V2.03"

    Public Const AppName As String = "DesktopDownloader"

    Public Const ConfigPath As String = "Config.xml"

    ''' <summary>
    ''' The two-argument If uses the appSettings value when the key exists, and falls back to the
    ''' built-in URL only when the lookup returns Nothing.
    ''' </summary>
    Public Shared ReadOnly AppVersionURL As String = If(System.Configuration.ConfigurationManager.AppSettings("AppVersionURL"), "http://www.versions.example/CoApplicationVersion/ApplicationVersion.asmx")
    ''' <summary>
    ''' Resolved the same way as AppVersionURL, with its own appSettings key.
    ''' </summary>
    Public Shared ReadOnly MelvaTecURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MelvaTecURL"), "https://live.service.example/AsMelvaTec/MelvaTec.asmx")

    ''' <summary>
    ''' Milliseconds between update checks: 1000 * 60 * 60 * 6 = 21,600,000, which is six hours and
    ''' well within the Integer range.
    ''' </summary>
    Public Const NewVersionInterval As Integer = 1000 * 60 * 60 * 6

    Public Const UnableToVerifyText As String = "Unable to verify your version of DesktopDownloader. Would  you like to configure your settings now?"
    Public Const UnableToVerifyTitle As String = "Unable to verify version"

End Class
