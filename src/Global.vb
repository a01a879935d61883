' Keeps one lazily created shared instance whose Settings are loaded from Constants.ConfigPath. It
' also builds proxy and credential objects from a SettingsFile, using the loaded configuration
' when none is passed. Proxy replaces the process-wide default proxy on every call, so it changes
' later web requests anywhere in the process, not just on the object it is assigned to.
Imports System.Net

Public Class [Global]
    Private fSettings As Settings

    Private Sub New()
        fSettings = New Settings(Constants.ConfigPath)
    End Sub

    Private Shared fInstance As [Global]
    Private Shared fLock As New Object()
    ''' <summary>
    ''' The lock makes concurrent first reads create a single instance, so the config file is loaded
    ''' once.
    ''' </summary>
    Private Shared ReadOnly Property Instance() As [Global]
        Get
            SyncLock fLock
                If IsNothing(fInstance) Then
                    fInstance = New [Global]()
                End If
            End SyncLock
            Return fInstance
        End Get
    End Property

    Public Shared ReadOnly Property Settings() As Settings
        Get
            Return Instance.fSettings
        End Get
    End Property
    ''' <summary>
    ''' Passing a SettingsFile lets a caller use settings other than the loaded configuration, as
    ''' LoginControl.ValidSettings does.
    ''' </summary>
    Public Shared Function Proxy(Optional ByVal useSettings As SettingsFile = Nothing) As IWebProxy
        If IsNothing(useSettings) Then
            useSettings = Settings.Configuration
        End If

        If useSettings.UseProxy Then
            Proxy = New WebProxy(useSettings.ProxyAddress, useSettings.ProxyPort)
            Proxy.Credentials = New NetworkCredential(useSettings.ProxyUsername, useSettings.ProxyPassword)
            System.Net.GlobalProxySelection.Select = Proxy
        Else
            System.Net.GlobalProxySelection.Select = System.Net.GlobalProxySelection.GetEmptyWebProxy
            Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy
        End If
    End Function

    Public Shared Function Credentials(Optional ByVal useSettings As SettingsFile = Nothing) As NetworkCredential
        If IsNothing(useSettings) Then
            useSettings = Settings.Configuration
        End If

        If useSettings.UseProxy Then
            Credentials = New NetworkCredential(useSettings.ProxyUsername, useSettings.ProxyPassword)
        Else
            Credentials = CType(System.Net.GlobalProxySelection.GetEmptyWebProxy.Credentials(), NetworkCredential)
        End If
    End Function
End Class
