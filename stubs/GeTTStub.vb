''' <summary>
''' Stand-in for the file-sharing service, which can't be reached from here. Serves on 127.0.0.1
''' only what the uploader calls: share create, file create, the multipart upload to the posturl it
''' hands out, and a GET of the file's link that returns the uploaded bytes. Run: GeTTStub PORT
''' </summary>
Public Module GeTTStub

    Private ReadOnly Files As New Dictionary(Of String, KeyValuePair(Of String, Byte()))
    Private ReadOnly JSON As New System.Web.Script.Serialization.JavaScriptSerializer
    Private Root As String
    Private Count As Integer

    Sub Main(ByVal args As String())
        Start(CInt(args(0))).Join()
    End Sub

    ''' <summary>Listens on the port and answers each request on a background thread.</summary>
    Public Function Start(ByVal port As Integer) As Threading.Thread
        Root = String.Format("http://127.0.0.1:{0}/", port)
        Dim listener As New System.Net.HttpListener
        listener.Prefixes.Add(Root)
        listener.Start()
        Dim loopThread As New Threading.Thread(Sub()
                                                   Do
                                                       Answer(listener.GetContext())
                                                   Loop
                                               End Sub) With {.IsBackground = True}
        loopThread.Start()
        Console.WriteLine("Listening on " + Root)
        Return loopThread
    End Function

    Private Sub Answer(ByVal context As System.Net.HttpListenerContext)
        Dim request = context.Request
        Dim path = request.Url.AbsolutePath.Trim("/"c)
        Dim parts = path.Split("/"c)
        Dim body As Byte()
        Using buffer As New IO.MemoryStream
            request.InputStream.CopyTo(buffer)
            body = buffer.ToArray
        End Using
        Dim reply As Byte() = Nothing
        SyncLock Files
            Count += 1
            If request.HttpMethod = "POST" AndAlso path = "shares/create" Then
                Dim share = "s" + Count.ToString
                reply = Text.Encoding.UTF8.GetBytes(JSON.Serialize(New Dictionary(Of String, Object) From {{"sharename", share}, {"created", Count}, {"readystate", "remote"}, {"getturl", Root + share}}))
            ElseIf request.HttpMethod = "POST" AndAlso parts.Length = 3 AndAlso parts(0) = "files" AndAlso parts(2) = "create" Then
                Dim asked = JSON.Deserialize(Of Dictionary(Of String, Object))(Text.Encoding.UTF8.GetString(body))
                Dim id = String.Format("{0}/{1}", parts(1), Count)
                Files(id) = New KeyValuePair(Of String, Byte())(CStr(asked("filename")), Nothing)
                reply = Text.Encoding.UTF8.GetBytes(JSON.Serialize(New Dictionary(Of String, Object) From {
                    {"sharename", parts(1)}, {"fileid", Count.ToString}, {"filename", asked("filename")}, {"readystate", "remote"}, {"getturl", Root + id},
                    {"upload", New Dictionary(Of String, Object) From {{"posturl", Root + "upload/" + id}, {"puturl", Root + "upload/" + id}}}}))
            ElseIf request.HttpMethod = "POST" AndAlso path.StartsWith("upload/") AndAlso Files.ContainsKey(path.Substring(7)) Then
                Files(path.Substring(7)) = ReadMultipart(request.ContentType, body)
                reply = Text.Encoding.UTF8.GetBytes("computed")
            ElseIf request.HttpMethod = "GET" AndAlso Files.ContainsKey(path) AndAlso Files(path).Value IsNot Nothing Then
                Dim file = Files(path)
                context.Response.AddHeader("Content-Disposition", String.Format("attachment; filename=""{0}""", file.Key))
                reply = file.Value
            End If
        End SyncLock
        If reply Is Nothing Then context.Response.StatusCode = 404 : reply = New Byte() {}
        context.Response.OutputStream.Write(reply, 0, reply.Length)
        context.Response.Close()
    End Sub

    ''' <summary>Returns the name and bytes of the first file part of a multipart/form-data body.</summary>
    Private Function ReadMultipart(ByVal contentType As String, ByVal body As Byte()) As KeyValuePair(Of String, Byte())
        ' Latin-1 maps each byte to one char, so string positions are byte positions.
        Dim latin = Text.Encoding.GetEncoding(28591).GetString(body)
        Dim boundary = vbCrLf + "--" + contentType.Substring(contentType.IndexOf("boundary=") + 9).Trim(""""c)
        Dim header = latin.IndexOf(vbCrLf + vbCrLf, StringComparison.Ordinal)
        Dim name = Text.RegularExpressions.Regex.Match(latin.Substring(0, header), "filename=""([^""]*)""").Groups(1).Value
        Dim start = header + 4
        Dim data(latin.IndexOf(boundary, start, StringComparison.Ordinal) - start - 1) As Byte
        Array.Copy(body, start, data, 0, data.Length)
        Return New KeyValuePair(Of String, Byte())(name, data)
    End Function

End Module
