Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports CyleVo
Imports PeltaTix.NCommunication
Imports PeltaTix.NCommunication.NService
Imports Xunit

''' <summary>
''' The jobs of PeltaTix's Client against the server stand-in (stubs/Server), started for each test
''' on a free port of 127.0.0.1 with a temp folder.
''' </summary>
Public Class ClientTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new instance of this class, so each test has its own server process on its
    ''' own port and its own folder, made in the constructor and removed in Dispose.
    ''' </summary>
    Private _port As Integer
    ''' <summary>
    ''' The "N" format gives the GUID as 32 hex digits without hyphens, so the folder name differs
    ''' for every instance and holds no characters a path cannot take.
    ''' </summary>
    Private _folder As String = Path.Combine(Path.GetTempPath(), "server-" & Guid.NewGuid().ToString("N"))
    Private _server As Process

    Public Sub New()
        _port = mFreePort()
        _server = mStartServer(_port, _folder)
    End Sub

    ''' <summary>A free port of 127.0.0.1.</summary>
    Friend Shared Function mFreePort() As Integer
        ' Binding to port 0 makes the system pick an unused port; the port is read from the bound
        ' endpoint and then released so the server process can bind it.
        Dim lListener As New TcpListener(IPAddress.Loopback, 0)
        lListener.Start()
        mFreePort = CType(lListener.LocalEndpoint, IPEndPoint).Port
        lListener.Stop()
    End Function

    ''' <summary>
    ''' Starts the server stand-in on iPort with iFolder, ready once GET / answers; iOnOutput sees
    ''' each line it writes.
    ''' </summary>
    Friend Shared Function mStartServer(ByVal iPort As Integer, ByVal iFolder As String, Optional ByVal iOnOutput As Action(Of String) = Nothing) As Process
        ' Server.exe is looked for in the folder the tests run from.
        Dim lExe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Server.exe")
        ' The type Mono.Runtime exists only under Mono. There the exe is started through "mono"
        ' with its path as the first argument, e.g. port 5000 and folder /tmp/x give
        ' «"…/Server.exe" 5000 "/tmp/x"»; elsewhere the arguments are «5000 "/tmp/x"», the
        ' port-then-folder order that Program.Main expects.
        Dim lMono = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim lInfo As New ProcessStartInfo(If(lMono, "mono", lExe), If(lMono, """" & lExe & """ ", "") & iPort & " """ & iFolder & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim lServer = Process.Start(lInfo)
        ' The handler is added before BeginOutputReadLine, which starts the events, so no line is
        ' missed; a Nothing line marks the end of the stream and is not passed on. Error lines are
        ' read too but go to no handler.
        AddHandler lServer.OutputDataReceived, Sub(s, e)
                                                   If e.Data IsNot Nothing AndAlso iOnOutput IsNot Nothing Then iOnOutput(e.Data)
                                               End Sub
        lServer.BeginOutputReadLine()
        lServer.BeginErrorReadLine()
        ' The server answers any non-POST request with 200, so the first GET that succeeds means
        ' it is listening. Up to 100 tries 100 ms apart wait about 10 seconds; after that the
        ' process is returned anyway and the test's own calls show the failure.
        For i = 1 To 100
            Try
                ' A refused connection while the listener is not yet started comes as a
                ' WebException and leads to the next try.
                WebRequest.Create("http://127.0.0.1:" & iPort & "/").GetResponse().Close()
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return lServer
    End Function

    Private Sub mStopServer()
        ' Some tests stop the server themselves and Dispose stops it again, so Kill is only called
        ' on a process still running. WaitForExit makes sure the old process has ended before a
        ' test starts a new one on the same port.
        If Not _server.HasExited Then _server.Kill()
        _server.WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mStopServer()
        ' The delete is recursive, so the ToServer, ToClient, PrintJobs and weigh files the tests
        ' leave go with the folder.
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
    End Sub

    Private Function mClient(Optional ByVal iPort As Integer = 0) As Client
        ' A port of 0 means this test's own server; the holding test passes the port of its own
        ' listener. "product" comes back as pProduct in Clients_And_Requests.
        Return New Client("127.0.0.1", If(iPort = 0, _port, iPort), "user", "secret", Nothing, "dealer", "licence", "product", "1.0")
    End Function

#Region "Jobs"

    <Fact>
    Public Sub Session_IsAvailable_Connect_Disconnect()
        Dim lClient = mClient()
        Dim lOpened As String = Nothing
        ' The handler records the session GUID the client reports, which must parse as a GUID once
        ' mConnect has opened the session.
        AddHandler lClient.SessionOpen, Sub(iSessionGUID) lOpened = iSessionGUID

        Assert.True(lClient.mIsAvailable())
        Assert.True(lClient.mConnect())
        Assert.True(Guid.TryParse(lOpened, Nothing))
        Assert.True(lClient.pIsConnected)
        Assert.True(Guid.TryParse(lClient.pClientGUID, Nothing))
        Assert.True(lClient.mDisconnect())
        Assert.False(lClient.pIsConnected)
    End Sub

    <Fact>
    Public Sub Files_ToServer_Info_List_ToClient()
        Dim lClient = mClient()
        Dim lContent = New Byte() {1, 2, 3, 4, 5}

        Assert.True(lClient.mFileToServer("Imp_CommOk0001.dat", lContent))
        ' The server's ToServer folder starts as <folder>\ToServer, so the uploaded bytes land
        ' there unchanged.
        Assert.Equal(lContent, File.ReadAllBytes(Path.Combine(_folder, "ToServer", "Imp_CommOk0001.dat")))
        Assert.Equal({"Imp_CommOk0001.dat"}, lClient.mFileList(EFileDirection.TOSERVER).pFileNames)

        ' The server creates only the ToServer folder on upload, so the test makes ToClient itself
        ' before placing a file in it.
        Directory.CreateDirectory(Path.Combine(_folder, "ToClient"))
        File.WriteAllText(Path.Combine(_folder, "ToClient", "Exp_Items0001.dat"), "items")
        Dim lInfo = lClient.mFileInfo(EFileDirection.TOCLIENT, "Exp_Items0001.dat")
        Assert.True(lInfo.pFileExists)
        ' "items" is five ASCII bytes, hence the length 5.
        Assert.Equal(5, lInfo.pFileLength)
        ' A name with no file behind it still answers, with pFileExists False rather than a
        ' failure.
        Assert.False(lClient.mFileInfo(EFileDirection.TOCLIENT, "Exp_CommOk0001.dat").pFileExists)
        Assert.Equal({"Exp_Items0001.dat"}, lClient.mFileList(EFileDirection.TOCLIENT).pFileNames)
        Assert.Equal("items", Text.Encoding.ASCII.GetString(lClient.mFileToClient("Exp_Items0001.dat")))
    End Sub

    <Fact>
    Public Sub Settings_Get_Save()
        Dim lClient = mClient()
        Assert.Equal(Path.Combine(_folder, "ToServer"), lClient.mGetSettings().pDirectoryToServer)

        Dim lToServer = Path.Combine(_folder, "In")
        ' The port setting is only kept, so the test goes on talking to the server on its old
        ' port.
        Assert.True(lClient.mSaveSettings("8080", True, lToServer, Path.Combine(_folder, "Out"), True))

        Dim lSettings = lClient.mGetSettings()
        Assert.Equal(lToServer, lSettings.pDirectoryToServer)
        Assert.Equal("8080", lSettings.pHostingPort)
        Assert.Equal("true", lSettings.pHostingSSL)
        Assert.True(lSettings.pLogEnabled)
        ' the uploaded files follow the setting
        Assert.True(lClient.mFileToServer("a.dat", New Byte() {7}))
        Assert.True(File.Exists(Path.Combine(lToServer, "a.dat")))
    End Sub

    <Fact>
    Public Sub Print_Devices_Templates_Job()
        Dim lClient = mClient()
        ' No GUID is passed, so the server gives the device a new one, read back through
        ' Assert.Single.
        Assert.True(lClient.mSavePrintDevice("Label printer", "printer.local", 9100, EPrintDevice.ZEBRA))
        Assert.True(lClient.mSavePrintTemplate("Label", New Byte() {65, 66}))
        Dim lDevice = Assert.Single(lClient.mGetPrintDevices())
        Dim lTemplate = Assert.Single(lClient.mGetPrintTemplates())
        Assert.Equal(9100, lDevice.pPort)
        Assert.Equal(New Byte() {65, 66}, lTemplate.pTemplate)

        Dim lArgument As New PrintJob_Request_PrintJobArgument With {.pKey = "number", .pValue = "NL 123", .pType = EPrintJobArgument.BARCODE, .pTypeSpecified = True}
        Assert.True(lClient.mSavePrintJob(lDevice.pGuid, lTemplate.pGuid, {lArgument}))
        ' The job is written as XML under <folder>\PrintJobs; the argument value must appear in
        ' the one file there.
        Assert.Contains("NL 123", File.ReadAllText(Assert.Single(Directory.GetFiles(Path.Combine(_folder, "PrintJobs")))))
        ' A template GUID the server does not know fails the job.
        Assert.False(lClient.mSavePrintJob(lDevice.pGuid, Guid.NewGuid().ToString()))

        Assert.True(lClient.mDeletePrintDevice(lDevice.pGuid))
        Assert.True(lClient.mDeletePrintTemplate(lTemplate.pGuid))
        Assert.Empty(lClient.mGetPrintDevices())
        Assert.Empty(lClient.mGetPrintTemplates())
        ' The device was removed just before, so deleting it again fails.
        Assert.False(lClient.mDeletePrintDevice(lDevice.pGuid))
    End Sub

    <Fact>
    Public Sub Weigh_Devices_Measure()
        Dim lClient = mClient()
        Assert.True(lClient.mSaveWeighDevice("Scale", "scale.local", 4001, EWeighDevice.NAWI))
        Dim lDevice = Assert.Single(lClient.mGetWeighDevices())
        ' No <GUID>.txt exists yet, so the scale gives no answer and the client returns Nothing.
        Assert.Null(lClient.mGetWeighMeasure(lDevice.pGuid))

        ' "512.5;2.5" is read as gross 512.5 and tare 2.5, so the net weight is 512.5 − 2.5 = 510.
        File.WriteAllText(Path.Combine(_folder, lDevice.pGuid & ".txt"), "512.5;2.5")
        Dim lMeasure = lClient.mGetWeighMeasure(lDevice.pGuid)
        Assert.Equal(512.5D, lMeasure.pWeightGross.Value)
        Assert.Equal(510D, lMeasure.pWeightNet.Value)

        Assert.True(lClient.mDeleteWeighDevice(lDevice.pGuid))
        Assert.Empty(lClient.mGetWeighDevices())
    End Sub

    <Fact>
    Public Sub Clients_And_Requests()
        Dim lClient = mClient()
        Assert.True(lClient.mConnect())

        Dim lListed = Assert.Single(lClient.mGetClients())
        Assert.Equal(lClient.pClientGUID, lListed.pGuid)
        Assert.Equal("product", lListed.pProduct)

        ' The server lists a request only after answering it, so this call sees SESSION_OPEN
        ' (serial 1) and AGENT_GETCLIENTS (serial 2) and is itself listed as serial 3.
        Dim lRequests = lClient.mGetRequests(Nothing)
        Assert.Equal(New ERequestAction() {ERequestAction.SESSION_OPEN, ERequestAction.AGENT_GETCLIENTS}, lRequests.Select(Function(r) r.pAction).ToArray())
        ' From serial 2 on, the list holds 2 and the previous list request 3; this call becomes 4
        ' after its answer is built.
        Assert.Equal({2, 3}, lClient.mGetRequests(2).Select(Function(r) r.pSerialno))
    End Sub

    <Fact>
    Public Sub About()
        Dim lAbout = mClient().mGetAbout()
        Assert.Equal("Server", lAbout.pMessage)
        ' The server answers with its own assembly's name and version.
        Assert.Equal("1.0.0.0", lAbout.pVersion)
    End Sub

#End Region

#Region "Branches"

    <Fact>
    Public Sub ServerNotThere_GivesFalseNothingOrEmpty_AndLogs()
        ' The server is stopped first; Dispose then finds the process ended and skips Kill.
        mStopServer()
        Dim lClient = mClient()
        Dim lStart = Date.Now

        Assert.False(lClient.mIsAvailable())
        Assert.False(lClient.mConnect())
        Assert.Null(lClient.mGetAbout())
        Assert.Null(lClient.mGetRequests(Nothing))
        Assert.Empty(lClient.mGetPrintDevices())
        Assert.False(lClient.pIsConnected)
        ' A host name that resolves to no address is kept, so the client is still made.
        Assert.False(New Client("no-such-host.invalid", _port, "user", "secret", Nothing, "dealer", "licence", "product", "1.0").mIsAvailable())

        ' The client logs to Log\<yyyyMMdd>.xml under the base folder; only entries from one
        ' second before the start of this test on count, so failures logged by earlier tests do
        ' not.
        Dim lDayFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log", String.Format("{0:yyyyMMdd}", Date.Now) & ".xml")
        Assert.Contains(Log.mRead(lDayFile).pItems, Function(i) i.pState = NEnums.EState.FAILED AndAlso i.pMessage = "Failed connecting to the server" AndAlso i.pDateTime >= lStart.AddSeconds(-1))
    End Sub

    <Fact>
    Public Sub ServerHoldsTheRequest_ConnectGivesFalseAfterTheClientsTimeouts()
        ' A server that answers GET / but takes every SOAP request and answers nothing until it
        ' lets go after lHold.
        Dim lPort = mFreePort()
        Dim lListener As New HttpListener()
        lListener.Prefixes.Add("http://127.0.0.1:" & lPort & "/")
        lListener.Start()
        Dim lHeld As New List(Of HttpListenerContext)
        Dim lServe As New Threading.Thread(Sub()
                                               Try
                                                   Do
                                                       Dim lContext = lListener.GetContext()
                                                       ' GET gets an empty answer so availability checks
                                                       ' pass, while every POST is kept unanswered in
                                                       ' lHeld.
                                                       If lContext.Request.HttpMethod = "GET" Then lContext.Response.Close() Else lHeld.Add(lContext)
                                                   Loop
                                               Catch ex As Exception
                                               End Try
                                           End Sub) With {.IsBackground = True}
        lServe.Start()
        Dim lHold As TimeSpan = TimeSpan.FromSeconds(16)
        ' After lHold the timer closes the listener, which lets the held requests go.
        Dim lRelease As New Threading.Timer(Sub(iState) lListener.Close(), Nothing, lHold, Threading.Timeout.InfiniteTimeSpan)
        Dim lClient = mClient(lPort)
        ' With all four timeouts at 2, mConnect must give up through its own timeouts within half
        ' of lHold (8 seconds), before the listener lets go at 16 seconds.
        lClient.pTimeoutOpen = 2
        lClient.pTimeoutSend = 2
        lClient.pTimeoutReceive = 2
        lClient.pTimeoutClose = 2

        Dim lWatch = Stopwatch.StartNew()
        Assert.False(lClient.mConnect())
        Assert.InRange(lWatch.Elapsed, TimeSpan.Zero, TimeSpan.FromTicks(lHold.Ticks \ 2))
        ' Fires the timer at once, so the listener is closed when the test ends instead of 16
        ' seconds later.
        lRelease.Change(0, Threading.Timeout.Infinite)
    End Sub

    <Fact>
    Public Sub CallWithoutSession_OpensOneFirst()
        Dim lClient = mClient()

        ' No mConnect is called first, so the client must open a session on its own, and the
        ' server lists SESSION_OPEN as the first request.
        Assert.NotNull(lClient.mGetAbout())
        Assert.True(lClient.pIsConnected)
        Assert.Equal(ERequestAction.SESSION_OPEN, lClient.mGetRequests(Nothing).First().pAction)
    End Sub

    <Fact>
    Public Sub SessionUnknownToServer_GivesNothing()
        Dim lClient = mClient()
        Assert.True(lClient.mConnect())
        mStopServer()
        ' The new process starts with no sessions, so the client's session GUID is unknown to it
        ' and every call gets the FAILED "Unknown session" answer.
        _server = mStartServer(_port, _folder)

        Assert.Null(lClient.mGetAbout())
        Assert.False(lClient.mDeletePrintDevice(Guid.NewGuid().ToString()))
        ' The client keeps its own connected state although the server rejected the session.
        Assert.True(lClient.pIsConnected)
    End Sub

#End Region

End Class
