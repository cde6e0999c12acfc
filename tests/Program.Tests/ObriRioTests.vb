Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BRIGHT_Framework.NDevice.NConnection
Imports CyleVo
Imports ObriRio.NEnums
Imports Xunit

''' <summary>
''' The program's jobs: ObriRio.exe's Main run in this process (needs DISPLAY) against the server
''' stand-in, started for each test on a free port of 127.0.0.1 with a temp folder. The program's
''' \Application\ folder (/Application with MONO_IOMAP=all) is laid out and removed by each test.
''' </summary>
<Collection("Windows")>
Public Class ObriRioTests
    Implements IDisposable

    ''' <summary>
    ''' A rooted path without a drive, so it resolves against the root of the current drive.
    ''' </summary>
    Private Const APPLICATION_FOLDER As String = "\Application\"

    Private _port As Integer
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own server folder, port and
    ''' server process.
    ''' </summary>
    Private _folder As String = Path.Combine(Path.GetTempPath(), "server-" & Guid.NewGuid().ToString("N"))
    Private _server As Process
    ''' <summary>
    ''' Lines reported by the server process; _served is locked both here and where it is read at
    ''' the end of a test.
    ''' </summary>
    Private _served As New List(Of String)
    ''' <summary>
    ''' Step states keyed by control name, filled when the program's window closes.
    ''' </summary>
    Private _states As New Dictionary(Of String, EState)

    Public Sub New()
        _port = ClientTests.mFreePort()
        _server = ClientTests.mStartServer(_port, _folder, Sub(iLine)
                                                             SyncLock _served : _served.Add(iLine) : End SyncLock
                                                         End Sub)
        ' Files placed in ToClient are what the program downloads, and its uploads land in
        ' ToServer.
        Directory.CreateDirectory(Path.Combine(_folder, "ToClient"))
        ' the program builds its client once per process: each test starts without one
        GetType(ObriRio.NApplication.Memory).GetField("_client", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        ' Leftovers from an earlier run are removed, then empty In and Out folders are made.
        If Directory.Exists(APPLICATION_FOLDER) Then Directory.Delete(APPLICATION_FOLDER, True)
        Directory.CreateDirectory(APPLICATION_FOLDER & "In")
        Directory.CreateDirectory(APPLICATION_FOLDER & "Out")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill only a server still running; WaitForExit lets it end before its folder is deleted.
        If Not _server.HasExited Then _server.Kill()
        _server.WaitForExit()
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
        If Directory.Exists(APPLICATION_FOLDER) Then Directory.Delete(APPLICATION_FOLDER, True)
    End Sub

    Private Shared Function mSteps(ByVal iWindow As Form) As IEnumerable(Of ObriRio.NControls.State)
        ' The steps are the State controls placed directly in wPnlContent.
        Return iWindow.Controls.Find("wPnlContent", True)(0).Controls.OfType(Of ObriRio.NControls.State)()
    End Function

    ''' <summary>
    ''' Runs Main with iArguments on a UI thread; every 100 ms iOnTick sees the window, and Close is
    ''' pressed once it shows and no step runs. The steps' states are kept when the window closes.
    ''' Returns BS_Result.txt, which must equal Main's result.
    ''' </summary>
    Private Function mRun(ByVal iArguments As String(), Optional ByVal iOnTick As Action(Of Form) = Nothing) As String
        ' Set on the UI thread inside mRunUi and read once it returns.
        Dim lResult As Integer
        FormsTests.mRunUi(Sub()
                              Dim lTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                              ' The timer starts before Main, because Main blocks in its own
                              ' message loop; the ticks run inside that loop.
                              AddHandler lTimer.Tick, Sub() mTick(iOnTick)
                              lTimer.Start()
                              ' The entry point of the assembly holding General is Main; its
                              ' String() argument is wrapped in an Object array for Invoke.
                              lResult = CInt(GetType(ObriRio.NWindows.General).Assembly.EntryPoint.Invoke(Nothing, New Object() {iArguments}))
                              lTimer.Dispose()
                          End Sub)
        ' The program also writes its result into BS_Result.txt, and the file must agree with
        ' Main's return value.
        Dim lFile = File.ReadAllText(BRIGHT_Framework.BS_Tools.BS_System.Application.pApplicationStates & "BS_Result.txt").Trim()
        Assert.Equal(lResult.ToString(), lFile)
        Return lFile
    End Function

    Private Sub mTick(ByVal iOnTick As Action(Of Form))
        For Each lWindow In Application.OpenForms.OfType(Of ObriRio.NWindows.General)().ToList()
            ' Tag marks a window already hooked, so the FormClosing handler is added once even
            ' though this runs every 100 ms.
            If lWindow.Tag Is Nothing Then
                lWindow.Tag = True
                ' States are copied while the window is closing, before its controls are gone.
                AddHandler lWindow.FormClosing, Sub() mSteps(lWindow).ToList().ForEach(Sub(s) _states(s.Name) = s.pState)
            End If
            If iOnTick IsNot Nothing Then iOnTick(lWindow)
            Dim lClose = CType(lWindow.Controls.Find("wBtnClose", True)(0), Button)
            ' Close is only pressed when the button shows and no step is RUNNING, so a run is
            ' never cut off mid-step.
            If lClose.Visible AndAlso Not mSteps(lWindow).Any(Function(s) s.pState = EState.RUNNING) Then lClose.PerformClick()
        Next
    End Sub

    ''' <summary>The message of the last item of today's log that lists exceptions.</summary>
    Private Shared Function mLastFailure() As String
        ' The same folder choice as Log: pFolder if set, otherwise "Log" beside the assembly.
        Dim lFolder = If(Log.pSettings.pFolder, Path.Combine(Path.GetDirectoryName(New Uri(GetType(Log).Assembly.CodeBase).LocalPath), "Log"))
        Dim lFile = Log.mRead(Path.Combine(lFolder, Date.Now.ToString("yyyyMMdd") & ".xml"))
        ' Last with a predicate throws when no failed item lists exceptions.
        Return lFile.pItems.Last(Function(i) i.pState = CyleVo.NEnums.EState.FAILED AndAlso i.pMessage.Contains("Exceptions:")).pMessage
    End Function

    <Fact>
    Public Sub Exchange_UploadsSet_WaitsForServer_DownloadsWithoutSetNumber()
        ' Set 0042 has CommOk, Command and Items files; Items0041 belongs to an older set.
        Dim lIn = APPLICATION_FOLDER & "In\"
        File.WriteAllText(lIn & "Imp_CommOk0042.dat", "ok")
        File.WriteAllText(lIn & "Imp_Command0042.dat", "command")
        File.WriteAllText(lIn & "Imp_Items0042.dat", "items")
        File.WriteAllText(lIn & "Imp_Items0041.dat", "older set")
        File.WriteAllText(APPLICATION_FOLDER & "Out\Exp_DeviceOk.dat", "")
        ' The server side holds the answer for set 0042: a CommOk file and an Items file.
        File.WriteAllText(Path.Combine(_folder, "ToClient", "Exp_CommOk0042.dat"), "")
        File.WriteAllText(Path.Combine(_folder, "ToClient", "Exp_Items0042.dat"), "from the server")

        ' "1" is the result of a successful run.
        Assert.Equal("1", mRun({"127.0.0.1", _port.ToString()}))

        Assert.All(_states.Values, Sub(s) Assert.Equal(EState.COMPLETED, s))
        ' The exchange has seven steps, and each must end COMPLETED.
        Assert.Equal(7, _states.Count)
        Dim lBackup = Assert.Single(Directory.GetDirectories(APPLICATION_FOLDER & "Backup"))
        ' Four .dat files go into one new backup folder under Backup.
        Assert.Equal(4, Directory.GetFiles(lBackup, "*.dat").Length)
        Dim lUploaded = New DirectoryInfo(Path.Combine(_folder, "ToServer")).GetFiles().ToDictionary(Function(f) f.Name, Function(f) f.LastWriteTimeUtc)
        ' Only the files of set 0042 are uploaded, never the 0041 file; the ordinal sort fixes the
        ' order for the comparison.
        Assert.Equal({"Imp_CommOk0042.dat", "Imp_Command0042.dat", "Imp_Items0042.dat"}, lUploaded.Keys.OrderBy(Function(n) n, StringComparer.Ordinal))
        ' Imp_CommOk0042.dat is written later than every other upload, so it arrives last.
        Assert.True(lUploaded("Imp_CommOk0042.dat") > lUploaded.Where(Function(p) p.Key <> "Imp_CommOk0042.dat").Max(Function(p) p.Value))
        ' With a Command file in the set, Exp_Items0042.dat is saved without its set number as
        ' Exp_Items.dat.
        Assert.Equal("from the server", File.ReadAllText(APPLICATION_FOLDER & "Out\Exp_Items.dat"))
        ' The server's CommOk file is not saved into Out.
        Assert.False(File.Exists(APPLICATION_FOLDER & "Out\Exp_CommOk.dat"))
        SyncLock _served
            ' The last line the server reports ends with mSessionClose, so closing the session is
            ' the final server call.
            Assert.EndsWith("mSessionClose", _served.Last())
        End SyncLock
    End Sub

    <Fact>
    Public Sub Exchange_SetWithoutCommand_DownloadsFilesUnderTheirOwnNames()
        ' The set has no Command file, which decides how downloads are named.
        File.WriteAllText(APPLICATION_FOLDER & "In\Imp_CommOk0042.dat", "ok")
        File.WriteAllText(APPLICATION_FOLDER & "In\Imp_Items0042.dat", "items")
        File.WriteAllText(APPLICATION_FOLDER & "Out\Exp_DeviceOk.dat", "")
        File.WriteAllText(Path.Combine(_folder, "ToClient", "Exp_Items0042.dat"), "from the server")

        Assert.Equal("1", mRun({"127.0.0.1", _port.ToString()}))

        ' Without a Command file the download keeps its set number, so Exp_Items0042.dat is saved
        ' under that name.
        Assert.Equal("from the server", File.ReadAllText(APPLICATION_FOLDER & "Out\Exp_Items0042.dat"))
    End Sub

    <Fact>
    Public Sub Diagnostic_ShowsEachCheck_ServerAndServicePass()
        Assert.Equal("1", mRun({"127.0.0.1", _port.ToString(), "Diagnostic"}))

        For Each lCheck In {"wStaCradle", "wStaWifi", "wStaBluetooth", "wStaDialup", "wStaInternet", "wStaNetwork", "wStaServer", "wStaService"}
            ' Hardware checks may pass or fail depending on the machine, but each must finish.
            Assert.Contains(_states(lCheck), {EState.COMPLETED, EState.FAILED})
        Next
        ' The server and service checks must pass, since the test's server answers on the given
        ' port.
        Assert.Equal(EState.COMPLETED, _states("wStaServer"))
        Assert.Equal(EState.COMPLETED, _states("wStaService"))
    End Sub

    <Fact>
    Public Sub Wifi_RadiosOnDuringTheSteps_OffAfter()
        ' Wifi is switched off first, so the run must turn it on itself.
        Manager.mTurnWifi(Manager.EState.OFF)

        mRun({"127.0.0.1", _port.ToString(), "diagnostic", "wifi"})

        Assert.Equal(EState.COMPLETED, _states("wStaWifi"))
        ' After the run wifi is off again, whatever the steps needed during the run.
        Assert.False(Manager.mIsWifi())
    End Sub

    <Fact>
    Public Sub Cancel_WhileWaiting_FailsTheRun()
        ' Set 0007 has a command, but no answer waits on the server.
        File.WriteAllText(APPLICATION_FOLDER & "In\Imp_CommOk0007.dat", "ok")
        File.WriteAllText(APPLICATION_FOLDER & "In\Imp_Command0007.dat", "command")

        ' no Exp_CommOk0007.dat on the server: the wait step runs until Cancel
        Assert.Equal("0", mRun({"127.0.0.1", _port.ToString()},
                               Sub(w)
                                   Dim lCancel = w.Controls.Find("wBtnCancel", True)(0)
                                   ' Checked on every tick: Cancel is pressed only once the wait
                                   ' step is RUNNING and the button is enabled.
                                   If mSteps(w).First(Function(s) s.Name = "wStaWait").pState = EState.RUNNING AndAlso lCancel.Enabled Then CType(lCancel, Button).PerformClick()
                               End Sub))

        Assert.Equal(EState.FAILED, _states("wStaWait"))
        ' After Cancel the download step does not complete.
        Assert.NotEqual(EState.COMPLETED, _states("wStaDownload"))
        Assert.Contains("Process canceled", mLastFailure())
    End Sub

    <Fact>
    Public Sub BadStart_NoArguments_Or_NoServer_ResultZero_LogListsExceptionsAndChecks()
        ' No arguments gives result 0, and the logged exceptions include IndexOutOfRangeException.
        Assert.Equal("0", mRun({}))
        Assert.Contains("IndexOutOfRangeException", mLastFailure())

        ' A free port has no server listening, so the connection fails and the log reports both
        ' the service and the server as unavailable.
        Assert.Equal("0", mRun({"127.0.0.1", ClientTests.mFreePort().ToString()}))
        Dim lMessage = mLastFailure()
        Assert.Contains("Failed to connect to the server", lMessage)
        Assert.Contains(" - SERVICE: unavailable", lMessage)
        Assert.Contains(" - SERVER: unavailable", lMessage)
    End Sub

End Class
