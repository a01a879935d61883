''' <summary>
''' Stand-in for the two remote SOAP services that DesktopDownloader calls, for runs and tests on
''' this machine: the artwork service (MelvaTec.WS.MelvaTec) and the version service
''' (Version.WS.ApplicationVersion). It answers SOAP 1.1 document/literal on
''' http://127.0.0.1:port/ for any path, and serves GET /files/name from its files folder. Its
''' accounts, artwork and versions come from StubData.xml and are kept in memory while it runs.
''' </summary>
Public Class ServiceStub

    Const kSoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const kArtworkNs As String = "http://www.printshare.example/AsMelvaTec/AvailableFiles"
    Const kFileNs As String = "http://www.melvatec.com/AsMelvaTec/AvailableFiles"
    Const kVersionNs As String = "http://www.jalrato.com.au/CoApplicationVersion/ApplicationVersion"

    ''' <summary>
    ''' What IsValidVersion answers DesktopDownloader: 0 means this version has expired. Only a
    ''' test's own in-process call sets another answer.
    ''' </summary>
    Public Shared VersionAnswer As Integer = 0

    Private xdData As New XmlDocument()
    Private sFolder As String
    Private sBase As String
    Private hlListener As New HttpListener()

    Public Shared Sub Main(ByVal args() As String)
        Dim iPort As Integer = 8731
        If args.Length > 0 Then iPort = CInt(args(0))
        Dim stub As New ServiceStub(iPort, AppDomain.CurrentDomain.BaseDirectory)
        Console.WriteLine("Service stub listening on " & stub.sBase)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub New(ByVal iPort As Integer, ByVal sFolder As String)
        Me.sFolder = sFolder
        sBase = "http://127.0.0.1:" & iPort & "/"
        xdData.Load(Path.Combine(sFolder, "StubData.xml"))
        ' Retrieval ages in the data are hours before the stub started.
        For Each xeArtwork As XmlElement In xdData.SelectNodes("//Artwork[@RetrievedHoursAgo]")
            xeArtwork.SetAttribute("DownloadDate", Stamp(Now.AddHours(-CDbl(xeArtwork.GetAttribute("RetrievedHoursAgo")))))
        Next
        hlListener.Prefixes.Add(sBase)
        hlListener.Start()
        hlListener.BeginGetContext(AddressOf HandleRequest, Nothing)
    End Sub

    Private Shared Function Stamp(ByVal dtValue As Date) As String
        Return XmlConvert.ToString(dtValue, XmlDateTimeSerializationMode.Local)
    End Function

    Private Sub HandleRequest(ByVal result As IAsyncResult)
        Dim ctx As HttpListenerContext = hlListener.EndGetContext(result)
        hlListener.BeginGetContext(AddressOf HandleRequest, Nothing)
        Dim bReply As Byte()
        Try
            If ctx.Request.HttpMethod = "GET" Then
                Dim sFile As String = Path.Combine(sFolder, "files", Path.GetFileName(ctx.Request.Url.AbsolutePath))
                If Not File.Exists(sFile) Then
                    ctx.Response.StatusCode = 404
                    ctx.Response.Close()
                    Return
                End If
                bReply = File.ReadAllBytes(sFile)
                ctx.Response.ContentType = "application/octet-stream"
            Else
                Dim xdRequest As New XmlDocument()
                xdRequest.Load(ctx.Request.InputStream)
                Dim xeCall As XmlElement = CType(xdRequest.GetElementsByTagName("Body", kSoapNs)(0).SelectSingleNode("*"), XmlElement)
                Dim sw As New StringWriter()
                Dim xw As XmlWriter = XmlWriter.Create(sw)
                xw.WriteStartElement("soap", "Envelope", kSoapNs)
                xw.WriteStartElement("soap", "Body", kSoapNs)
                xw.WriteStartElement(xeCall.LocalName & "Response", xeCall.NamespaceURI)
                SyncLock xdData
                    Answer(xeCall, xw)
                End SyncLock
                xw.WriteEndDocument()
                xw.Close()
                bReply = Text.Encoding.UTF8.GetBytes(sw.ToString().Replace("utf-16", "utf-8"))
                ctx.Response.ContentType = "text/xml; charset=utf-8"
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            ctx.Response.StatusCode = 500
            bReply = Text.Encoding.UTF8.GetBytes(ex.Message)
        End Try
        ctx.Response.ContentLength64 = bReply.Length
        ctx.Response.OutputStream.Write(bReply, 0, bReply.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>
    ''' Writes the children of the response element for the operation that xeCall names.
    ''' </summary>
    Private Sub Answer(ByVal xeCall As XmlElement, ByVal xw As XmlWriter)
        Dim sOp As String = xeCall.LocalName
        Dim fnArg = Function(sName As String) As String
                        Dim xn As XmlNode = xeCall.SelectSingleNode("*[local-name()='" & sName & "']")
                        If xn Is Nothing Then Return ""
                        Return xn.InnerText
                    End Function
        Dim sNs As String = xeCall.NamespaceURI

        If sOp = "IsValidVersion" Then
            xw.WriteElementString("IsValidVersionResult", sNs, CStr(IIf(fnArg("AppName") = "DesktopDownloader", VersionAnswer, -1)))
            Return
        End If
        If sOp = "NewVersions" Then
            Dim lstVersions As New List(Of XmlElement)
            For Each xeVersion As XmlElement In xdData.SelectNodes("//Version")
                If fnArg("AppName") = "DesktopDownloader" AndAlso CInt(xeVersion.GetAttribute("Number")) > CInt(fnArg("AppVersion")) Then lstVersions.Add(xeVersion)
            Next
            xw.WriteElementString("NewVersionsResult", sNs, CStr(lstVersions.Count))
            xw.WriteStartElement("Versions", sNs)
            For Each xeVersion As XmlElement In lstVersions
                xw.WriteStartElement("Version", kVersionNs)
                xw.WriteElementString("Name", kVersionNs, xeVersion.GetAttribute("Name"))
                xw.WriteElementString("ReleaseNote", kVersionNs, xeVersion.GetAttribute("ReleaseNote"))
                xw.WriteElementString("ReleaseDate", kVersionNs, xeVersion.GetAttribute("ReleaseDate"))
                xw.WriteElementString("ValidUntil", kVersionNs, xeVersion.GetAttribute("ValidUntil"))
                xw.WriteElementString("URL", kVersionNs, sBase & "files/" & xeVersion.GetAttribute("File"))
                xw.WriteElementString("LocalFilename", kVersionNs, xeVersion.GetAttribute("LocalFilename"))
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
            Return
        End If

        ' Every artwork operation is refused for an unknown publisher id and password pair.
        Dim sId As String = fnArg("Username") & fnArg("PublisherId")
        Dim sPassword As String = fnArg("Password") & fnArg("PublisherPassword")
        Dim blKnown As Boolean = xdData.SelectNodes("//Publisher").Cast(Of XmlElement)().Any( _
            Function(xe) xe.GetAttribute("Id") = sId AndAlso xe.GetAttribute("Password") = sPassword)
        Dim xeArtwork As XmlElement = xdData.SelectNodes("//Artwork").Cast(Of XmlElement)().FirstOrDefault( _
            Function(xe) xe.GetAttribute("ArtworkId") = fnArg("ArtworkId"))
        If Not blKnown Then xeArtwork = Nothing

        Select Case sOp
            Case "CheckUsername"
                xw.WriteElementString("CheckUsernameResult", sNs, XmlConvert.ToString(blKnown))
                xw.WriteElementString("Result", sNs, CStr(IIf(blKnown, 0, -1)))
            Case "AvailableArtwork", "PreviousArtwork"
                Dim lstFound As New List(Of XmlElement)
                If blKnown Then
                    For Each xe As XmlElement In xdData.SelectNodes("//Artwork")
                        If sOp = "PreviousArtwork" Then
                            If xe.HasAttribute("DownloadDate") AndAlso _
                                    XmlConvert.ToDateTime(xe.GetAttribute("DownloadDate"), XmlDateTimeSerializationMode.Local) >= Now.AddHours(-CDbl(fnArg("Hours"))) Then
                                lstFound.Add(xe)
                            End If
                            Continue For
                        End If
                        If fnArg("UncollectedOnly") = "true" AndAlso xe.HasAttribute("DownloadDate") Then Continue For
                        If fnArg("ArtworkId") = "" Then
                            ' A protected artwork shows only when it is asked for with its password.
                            If xe.GetAttribute("Password") = "" Then lstFound.Add(xe)
                        ElseIf xeArtwork IsNot Nothing AndAlso xeArtwork.GetAttribute("Password") = fnArg("ArtworkPassword") Then
                            If xe Is xeArtwork OrElse (fnArg("SameSource") = "true" AndAlso xe.GetAttribute("Password") = "" _
                                    AndAlso xe.GetAttribute("Source") = xeArtwork.GetAttribute("Source")) Then
                                lstFound.Add(xe)
                            End If
                        End If
                    Next
                End If
                xw.WriteStartElement(sOp & "Result", sNs)
                For Each xe As XmlElement In lstFound
                    WriteArtwork(xe, xw, sNs)
                Next
                xw.WriteEndElement()
                xw.WriteElementString("Result", sNs, CStr(IIf(blKnown, lstFound.Count, -1)))
            Case "ArtworkDetails"
                xw.WriteStartElement("ArtworkDetailsResult", sNs)
                If xeArtwork IsNot Nothing Then
                    For Each xeDetail As XmlElement In xeArtwork.SelectNodes("Detail")
                        xw.WriteStartElement("ArtworkDetail", sNs)
                        xw.WriteElementString("Description", kFileNs, xeDetail.GetAttribute("Description"))
                        xw.WriteElementString("Value", kFileNs, xeDetail.GetAttribute("Value"))
                        xw.WriteElementString("Important", kFileNs, XmlConvert.ToString(xeDetail.GetAttribute("Important") = "true"))
                        xw.WriteEndElement()
                    Next
                End If
                xw.WriteEndElement()
                xw.WriteElementString("Result", sNs, CStr(IIf(xeArtwork Is Nothing, -1, 0)))
            Case "SetArtworkFilenameOverride", "MarkArtworkAsRetrieved"
                If xeArtwork IsNot Nothing Then
                    If sOp = "MarkArtworkAsRetrieved" Then
                        xeArtwork.SetAttribute("DownloadDate", Stamp(Now))
                    Else
                        xeArtwork.SetAttribute("LocalFileName", fnArg("Filename"))
                    End If
                End If
                xw.WriteElementString(sOp & "Result", sNs, CStr(IIf(xeArtwork Is Nothing, 1, 0)))
            Case Else
                Throw New NotSupportedException("No operation " & sOp)
        End Select
    End Sub

    Private Sub WriteArtwork(ByVal xe As XmlElement, ByVal xw As XmlWriter, ByVal sNs As String)
        xw.WriteStartElement("MelvaTecFile", sNs)
        For Each sName As String In New String() {"Source", "ArtworkId", "ProductType", "PageBlock"}
            xw.WriteElementString(sName, kFileNs, xe.GetAttribute(sName))
        Next
        xw.WriteElementString("PreviewURL", kFileNs, sBase & "files/" & xe.GetAttribute("Preview"))
        xw.WriteElementString("URL", kFileNs, sBase & "files/" & xe.GetAttribute("File"))
        xw.WriteElementString("BuildDate", kFileNs, xe.GetAttribute("BuildDate"))
        If xe.HasAttribute("DownloadDate") Then xw.WriteElementString("DownloadDate", kFileNs, xe.GetAttribute("DownloadDate"))
        xw.WriteElementString("Retrieved", kFileNs, XmlConvert.ToString(xe.HasAttribute("DownloadDate")))
        xw.WriteElementString("MarkedForRetrieval", kFileNs, XmlConvert.ToString(xe.GetAttribute("MarkedForRetrieval") = "true"))
        xw.WriteElementString("LocalFileName", kFileNs, xe.GetAttribute("LocalFileName"))
        xw.WriteEndElement()
    End Sub

End Class
