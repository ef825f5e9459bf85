''' <summary>
''' The upload as Form1 drives it, against the stand-in service of stubs/ started in this process.
''' </summary>
Public Class GeTTTests

    ''' <summary>
    ''' The shared initializer runs once, on first use of the class, so both tests talk to one
    ''' listener and share its table of uploaded files.
    ''' </summary>
    Private Shared ReadOnly Service As String = StartService()

    Private Shared Function StartService() As String
        ' Binding to port 0 lets the system pick a free loopback port. The probe is stopped so
        ' that GeTTStub.Start can then listen on that port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        GeTTStub.Start(port)
        Return String.Format("http://127.0.0.1:{0}/", port)
    End Function

    ''' <summary>
    ''' Constructing a Run performs one whole upload and blocks until it ends. It wires every GeTT
    ''' event into the queues and fields, then waits until UploadCompleted or UploadFailed sets
    ''' Done.
    ''' </summary>
    Private Class Run
        Public ReadOnly Done As New Threading.ManualResetEventSlim
        Public ReadOnly Steps As New Collections.Concurrent.ConcurrentQueue(Of String)
        Public ReadOnly Progress As New Collections.Concurrent.ConcurrentQueue(Of Integer)
        Public URL, Failure As String

        Public Sub New(ByVal api As String, ByVal path As String)
            ' GeTT reads APIUrl when it builds each request, so this setting chooses the service
            ' for every later upload in the process.
            Ge.tt_Quick_Uploader.My.MySettings.Default("APIUrl") = api
            Dim uploader As New GeTT
            AddHandler uploader.Notify, Sub(m) Steps.Enqueue(m)
            AddHandler uploader.UploadProgressChanged, Sub(t, s, p) Progress.Enqueue(p)
            AddHandler uploader.UploadCompleted, Sub(u)
                                                     URL = u
                                                     Done.Set()
                                                 End Sub
            AddHandler uploader.UploadFailed, Sub(f)
                                                  Failure = f
                                                  Done.Set()
                                              End Sub
            uploader.UploadFile(path)
            ' A false result after 30 seconds means neither the completed event nor the failed
            ' event was raised.
            Assert.True(Done.Wait(30000), "no end of upload reported")
        End Sub
    End Class

    <Fact>
    Public Sub UploadGivesALinkToTheSameBytes()
        Dim path = IO.Path.GetTempFileName()
        ' The VB array bound is the last index, so the array holds 2,097,170 bytes. The fixed seed
        ' 7 makes the content the same on every run.
        Dim bytes(2 * 1024 * 1024 + 17) As Byte
        Call New Random(7).NextBytes(bytes)
        IO.File.WriteAllBytes(path, bytes)
        Try
            Dim result As New Run(Service, path)
            Assert.Null(result.Failure)
            Assert.Equal(bytes, New Net.WebClient().DownloadData(result.URL))
            ' Progress events are posted to the thread pool and may land after the end.
            Assert.True(Threading.SpinWait.SpinUntil(Function() result.Progress.Contains(100), 5000))
            ' The four Notify messages must arrive in exactly this order, one per step, with no
            ' step repeated.
            Assert.Equal({"Création du partage...", "Ajout du fichier...", "Envoi du fichier...", "Terminé."}, result.Steps)
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub FailsOnAMissingFileOrAnUnreachableService()
        ' For a missing file, FileInfo.Length throws inside UploadFile before any request is sent.
        ' The exception's message names the path, so Failure contains "absent-".
        Dim missing As New Run(Service, IO.Path.Combine(IO.Path.GetTempPath(), "absent-" + Guid.NewGuid.ToString))
        Assert.Null(missing.URL)
        Assert.Contains("absent-", missing.Failure)
        Dim path = IO.Path.GetTempFileName()
        Try
            ' Nothing listens on loopback port 1, so the share request fails.
            ' UploadStringCompleted rethrows e.Error, and only the first Notify message is ever
            ' raised.
            Dim unreachable As New Run("http://127.0.0.1:1/", path)
            Assert.Null(unreachable.URL)
            Assert.NotEmpty(unreachable.Failure)
            Assert.Equal({"Création du partage..."}, unreachable.Steps)
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

End Class
