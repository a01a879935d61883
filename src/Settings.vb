' Holds one XML settings file path and its deserialized SettingsFile; the constructor loads at
' once, Save writes the object back, and both set Valid.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Public Class Settings

    Private fPath As String
    Private fSettings As SettingsFile
    Private fValid As Boolean

    Public Sub New(ByVal sPath As String)
        fPath = sPath
        Load()
    End Sub

    Public Sub Load()
        Try
            ' Using closes the file also when it cannot be read, so a later Save can write it.
            Using sr As New StreamReader(fPath)
                Dim ser As New XmlSerializer(GetType(SettingsFile))
                fSettings = CType(ser.Deserialize(sr), SettingsFile)
            End Using
            fValid = True
        Catch
            ' Any read or parse failure, such as a missing file, falls back to a fresh
            ' SettingsFile with default values.
            fValid = False
            fSettings = New SettingsFile
        End Try
    End Sub

    Public Sub Save(Optional ByVal settings As SettingsFile = Nothing)
        ' With no argument the current configuration is written back.
        If IsNothing(settings) Then settings = fSettings
        Dim ser As New XmlSerializer(settings.GetType)
        Dim wr As New StreamWriter(fPath)
        ser.Serialize(wr, settings)
        wr.Close()
        ' The saved object becomes the current one.
        fSettings = settings
        fValid = True
    End Sub

    Public ReadOnly Property Valid() As Boolean
        Get
            Return fValid
        End Get
    End Property

    Public ReadOnly Property Configuration() As SettingsFile
        Get
            Return fSettings
        End Get
    End Property
End Class
