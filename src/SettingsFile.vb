' Plain data object that XmlSerializer reads and writes as the settings file, with each property
' stored under its own element inside a root named Config. Settings.Load deserializes it and
' Settings.Save serializes it, while the settings pages copy values between it and their controls.
' A new instance has Nothing strings, False flags, port 0 and an empty rectangle, and an element
' absent from the file leaves that default.
Imports System.Xml.Serialization
''' <summary>
''' Changing the root name makes existing files fail to deserialize, which Settings.Load turns into
''' default settings.
''' </summary>
<XmlRoot(ElementName:="Config")> _
Public Class SettingsFile

    Private f_sUsername As String
    Private f_sPassword As String
    Private f_sPublisherName As String
    Private f_sLocalPath As String
    Private f_blDownloadXML As Boolean

    ''' <summary>
    ''' When UseProxy is False, ProxyControl saves empty strings and port 0 in the four proxy fields
    ''' that follow.
    ''' </summary>
    Private f_blUseProxy As Boolean
    Private f_sProxyAddress As String
    Private f_iProxyPort As Int32
    Private f_sProxyUsername As String
    Private f_sProxyPassword As String
    Private f_blDownloadProductDetails As Boolean

    Private f_recWinPosition As System.Drawing.Rectangle

    Private f_blEnableKeepAlive As Boolean
    ''' <summary>
    ''' Element names match the property names here and below, except for WinPosition.
    ''' </summary>
    <XmlElement(ElementName:="Username")> _
    Public Property Username() As String
        Get
            Return f_sUsername
        End Get
        Set(ByVal value As String)
            f_sUsername = value
        End Set
    End Property

    <XmlElement(ElementName:="Password")> _
    Public Property Password() As String
        Get
            Return f_sPassword
        End Get
        Set(ByVal value As String)
            f_sPassword = value
        End Set
    End Property

    <XmlElement(ElementName:="PublisherName")> _
    Public Property PublisherName() As String
        Get
            Return f_sPublisherName
        End Get
        Set(ByVal value As String)
            f_sPublisherName = value
        End Set
    End Property

    <XmlElement(ElementName:="LocalPath")> _
    Public Property LocalPath() As String
        Get
            Return f_sLocalPath
        End Get
        Set(ByVal value As String)
            f_sLocalPath = value
        End Set
    End Property

    <XmlElement(ElementName:="DownloadXML")> _
    Public Property DownloadXML() As Boolean
        Get
            Return f_blDownloadXML
        End Get
        Set(ByVal value As Boolean)
            f_blDownloadXML = value
        End Set
    End Property

    <XmlElement(ElementName:="UseProxy")> _
    Public Property UseProxy() As Boolean
        Get
            Return f_blUseProxy
        End Get
        Set(ByVal value As Boolean)
            f_blUseProxy = value
        End Set
    End Property

    <XmlElement(ElementName:="ProxyAddress")> _
    Public Property ProxyAddress() As String
        Get
            Return f_sProxyAddress
        End Get
        Set(ByVal value As String)
            f_sProxyAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer element; text that is not an Int32 makes Deserialize throw, so the
    ''' whole file falls back to defaults.
    ''' </summary>
    <XmlElement(ElementName:="ProxyPort")> _
    Public Property ProxyPort() As Int32
        Get
            Return f_iProxyPort
        End Get
        Set(ByVal value As Int32)
            f_iProxyPort = value
        End Set
    End Property

    <XmlElement(ElementName:="ProxyUsername")> _
    Public Property ProxyUsername() As String
        Get
            Return f_sProxyUsername
        End Get
        Set(ByVal value As String)
            f_sProxyUsername = value
        End Set
    End Property

    ''' <summary>
    ''' ProxyControl writes the typed text here, or an empty string when the proxy is off.
    ''' </summary>
    <XmlElement(ElementName:="ProxyPassword")> _
    Public Property ProxyPassword() As String
        Get
            Return f_sProxyPassword
        End Get
        Set(ByVal value As String)
            f_sProxyPassword = value
        End Set
    End Property

    <XmlElement(ElementName:="DownloadProductDetails")> _
    Public Property DownloadProductDetails() As Boolean
        Get
            Return f_blDownloadProductDetails
        End Get
        Set(ByVal value As Boolean)
            f_blDownloadProductDetails = value
        End Set
    End Property

    ''' <summary>
    ''' The element name differs from the property name, so renaming the property keeps old files
    ''' readable, but changing ElementName loses the stored position.
    ''' </summary>
    <XmlElement(ElementName:="WindowPosition")> _
    Public Property WinPosition() As System.Drawing.Rectangle
        Get
            Return f_recWinPosition
        End Get
        Set(ByVal value As System.Drawing.Rectangle)
            f_recWinPosition = value
        End Set
    End Property

    ''' <summary>
    ''' ProxyControl copies its keep-alive check box here, and its DefaultSettings leaves the box
    ''' unchecked.
    ''' </summary>
    <XmlElement(ElementName:="EnableKeepAlive")> _
    Public Property EnableKeepAlive() As Boolean
        Get
            Return f_blEnableKeepAlive
        End Get
        Set(ByVal value As Boolean)
            f_blEnableKeepAlive = value
        End Set
    End Property

End Class
