Imports System.IO
Imports System.Threading
Imports BRIGHT_Framework
Imports BRIGHT_Framework.BS_Tools.BS_System
Imports BRIGHT_Framework.NTools
Imports BRIGHT_Framework.NTools.NSystem
Imports Xunit

''' <summary>
''' Tests of the framework's tools, each a self-contained fact that sets up its own state and cleans
''' up any folders it makes.
''' </summary>
Public Class ToolsTests

    ''' <summary>
    ''' A fresh GUID-named folder under the temp path keeps one test's files apart from another's;
    ''' the caller deletes it when done.
    ''' </summary>
    Private Shared Function mNewFolder() As String
        Dim lFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(lFolder)
        Return lFolder
    End Function

    <Fact>
    Public Sub Application_mRunExecutable_GivesZeroOrMinusOne_FoldersBesideAssembly()
        Assert.Equal(0, Application.mRunExecutable("/bin/sh", {"-c", "exit 0"}))
        ' A nonzero exit such as 3 is expected back as -1, not as the exit code itself.
        Assert.Equal(-1, Application.mRunExecutable("/bin/sh", {"-c", "exit 3"}))

        ' The expected folder is the framework assembly's own location with a backslash appended,
        ' and the States folder is that plus "States\".
        Dim lFolder As String = Path.GetDirectoryName(New Uri(GetType(Application).Assembly.CodeBase).LocalPath) & "\"
        Assert.Equal(lFolder, Application.pCurrentFolder)
        Assert.Equal(lFolder & "States\", Application.pApplicationStates)
        ' The States folder must exist on disk, not only be named by the property.
        Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(lFolder), "States")))
    End Sub

    <Fact>
    Public Sub Application_RunningHeldUntilShutdownNone_SeenByAnotherProcess_ShutdownReadsBackItsAction()
        ' Setting NONE first puts the running mark in a known released state, whatever earlier
        ' tests left.
        Application.pApplicationShutdown = Application.EShutdownAction.NONE
        Assert.False(Application.pApplicationRunning)
        Application.pApplicationRunning = True
        ' Another process, and a second holder of RUNNING.txt in this one, see it held.
        Assert.Equal("True", SecondProcess.mRun("running"))
        Assert.True(Application.pApplicationRunning)

        Application.pApplicationShutdown = Application.EShutdownAction.NORMAL
        Assert.Equal(Application.EShutdownAction.NORMAL, Application.pApplicationShutdown)
        Application.pApplicationShutdown = Application.EShutdownAction.SILENT
        Assert.Equal(Application.EShutdownAction.SILENT, Application.pApplicationShutdown)
        Application.pApplicationShutdown = Application.EShutdownAction.NONE
        Assert.Equal(Application.EShutdownAction.NONE, Application.pApplicationShutdown)
        ' Setting the shutdown action back to NONE is expected to release the running mark again.
        Assert.False(Application.pApplicationRunning)
    End Sub

    <Fact>
    Public Sub FileSystem_CreateExists_MoveReplaces_FailedMoveRollsBack_CreateDate()
        Dim lFolder As String = Path.Combine(mNewFolder(), "a")
        Assert.False(FileSystem.mDirectoryExists(lFolder))
        Assert.True(FileSystem.mCreateDirectoryIfNotExists(lFolder))
        Assert.True(FileSystem.mDirectoryExists(lFolder))
        ' Creating a folder that already exists still reports true.
        Assert.True(FileSystem.mCreateDirectoryIfNotExists(lFolder))
        ' The folder was just made, so its creation date must fall within a minute either side of
        ' now.
        Assert.InRange(FileSystem.mDirectoryCreatDate(lFolder).Value, Date.Now.AddMinutes(-1), Date.Now.AddMinutes(1))

        Dim lSource As String = Path.Combine(lFolder, "new.dat")
        Dim lTarget As String = Path.Combine(lFolder, "old.dat")
        File.WriteAllText(lSource, "new")
        File.WriteAllText(lTarget, "old")
        ' Moving onto an existing file replaces it: the target then holds "new" and the source is
        ' gone.
        Assert.True(FileSystem.mFileMove(lSource, lTarget))
        Assert.False(FileSystem.mFileExists(lSource))
        Assert.Equal("new", File.ReadAllText(lTarget))

        ' The source no longer exists, so a second move throws; the checks after it show the
        ' target kept its content and the folder still holds exactly one file.
        Assert.Throws(Of FileNotFoundException)(Sub() FileSystem.mFileMove(lSource, lTarget))
        Assert.Equal("new", File.ReadAllText(lTarget))
        Assert.Single(Directory.GetFiles(lFolder))
        ' Deletes the whole GUID folder, the parent of "a".
        Directory.Delete(Path.GetDirectoryName(lFolder), True)
    End Sub

    <Fact>
    Public Sub Lock_SecondHolderHereOrInAnotherProcessHasNoneUntilFirstIsDisposed()
        Dim lFirst As New Lock()
        ' lFirst holds the lock while the other process runs, so that process reports none.
        Assert.Equal("False", SecondProcess.mRun("lock"))
        Dim lSecond As New Lock()
        Assert.True(lFirst.pHasLock)
        Assert.False(lSecond.pHasLock)
        lFirst.Dispose()
        ' Once lFirst is disposed, another process can take the lock; lSecond never held it, so it
        ' does not block lThird either.
        Assert.Equal("True", SecondProcess.mRun("lock"))
        Using lThird As New Lock()
            Assert.True(lThird.pHasLock)
        End Using
    End Sub

    <Fact>
    Public Sub Argument_KeysWithAndWithoutValue_ArgumentsWithoutExcluded()
        ' "/Server:host:80" splits only at its first colon, giving key Server and value "host:80";
        ' "loose" has no slash and so is no key.
        Dim lArgument As New Argument({"/Server:host:80", "/wifi", "loose", "/Port:5001"})

        ' Keys match without regard to case.
        Assert.True(lArgument.mHas("WIFI"))
        Assert.False(lArgument.mHas("loose"))
        Assert.Equal("host:80", lArgument.mGetValue("server"))
        Assert.Null(lArgument.mGetValue("wifi"))
        ' The remaining keyed arguments come back lowercased, each quoted and joined by a space,
        ' with Port left out and "loose" not included.
        Assert.Equal("""/server:host:80"" ""/wifi""", lArgument.mGetArguments("Port"))
    End Sub

    <Fact>
    Public Sub Enum_NamesValuesAndItems()
        Assert.Equal({"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"}, NToolbox.Enum.mGetNames(Of DayOfWeek)())
        Assert.Equal(DayOfWeek.Saturday, NToolbox.Enum.mGetValues(Of DayOfWeek)()(6))
        Assert.Equal(DayOfWeek.Friday, NToolbox.Enum.mGetValue(Of DayOfWeek)("Friday"))
        Assert.Equal("Tuesday", NToolbox.Enum.mGetName(DayOfWeek.Tuesday))
        ' A value with no name in the enum gives Nothing rather than the number as text.
        Assert.Null(NToolbox.Enum.mGetName(CType(9, DayOfWeek)))
        Assert.Equal(DayOfWeek.Monday, NToolbox.Enum.mGetItems(Of DayOfWeek)()("Monday"))
    End Sub

    <Fact>
    Public Sub Stack_GivesFrameworkTrace_ProfilerWritesNestedTimes()
        Assert.Equal(New BRIGHT_Framework.StackTrace().ToString(), NApplication.Stack.mGetStack())

        Dim lWriter As New StringWriter()
        Dim lListener As New TextWriterTraceListener(lWriter)
        ' The listener captures what the profilers write to Trace, and it is removed in Finally so
        ' later tests never write into it.
        Trace.Listeners.Add(lListener)
        Try
            Using lOuter As New NProfiler.Profiler("outer")
                Using lInner As New NProfiler.Profiler("inner")
                End Using
            End Using
        Finally
            Trace.Listeners.Remove(lListener)
        End Try
        Dim lLines As String() = lWriter.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' The inner profiler is disposed first, so its line comes first and is indented by one tab
        ' for its nesting.
        Assert.Matches("^\t[0-9:.]+ > inner$", lLines(0))
        Assert.Matches("^[0-9:.]+ > outer$", lLines(1))
    End Sub

    <Fact>
    Public Sub Monitor_RunsAtMostMaxAtOnce_KeepsResultsAndExceptions()
        Dim lRunning As Integer = 0
        Dim lMost As Integer = 0
        Dim lGate As New Object()
        ' Each run counts the runs open at once and keeps the peak under the gate; the sleep makes
        ' runs overlap, and a negative input throws only after the count is lowered.
        Dim lMethod As NThreading.Task.DMethod = Function(iObjects)
                                                    Dim lNow As Integer = Interlocked.Increment(lRunning)
                                                    SyncLock lGate
                                                        lMost = Math.Max(lMost, lNow)
                                                    End SyncLock
                                                    Thread.Sleep(150)
                                                    Interlocked.Decrement(lRunning)
                                                    If CInt(iObjects(0)) < 0 Then Throw New InvalidOperationException("bad")
                                                    Return CInt(iObjects(0)) * 2
                                                End Function
        ' At most two methods may run at once, so the peak must be exactly 2.
        Dim lMonitor As New NThreading.Monitor(2)
        For lIndex As Integer = 1 To 5
            lMonitor.mAdd(lMethod, lIndex)
        Next
        lMonitor.mAdd(lMethod, -1)

        ' The results are read right after this call, so it is expected to return only when all
        ' six methods are done.
        lMonitor.mStart(False)

        Assert.Equal(0, lMonitor.pCountOpen)
        Assert.Equal(2, lMost)
        ' Results keep the order in which methods were added; the method that threw leaves Nothing
        ' in its place.
        Assert.Equal(New Object() {2, 4, 6, 8, 10, Nothing}, lMonitor.mGetResults())

        Dim lTask As New NThreading.Task(lMethod, -1)
        Dim lAsync As New NThreading.Monitor(1)
        lTask.mStart(lAsync)
        ' Polls for up to 5000 ms until the single task is counted as ready.
        Assert.True(SpinWait.SpinUntil(Function() lAsync.pCountReady = 1, 5000))
        Assert.IsType(Of InvalidOperationException)(lTask.pException)
        Assert.Null(lTask.pResult)
    End Sub

    <Fact>
    Public Sub Dates_IsoWeek_FirstDateOfWeek_NamesFormatsAndCounts()
        ' Sunday 3 January 2021 lies in ISO week 53 of 2020; week 1 of 2021 starts Monday the 4th.
        Dim lDate As New Date(2021, 1, 3, 13, 5, 9)
        Assert.Equal("2020-53", lDate.mGetFormatedYearWeek_Iso8601())
        ' Week 1 of 2021 is asked for, and its first date is Monday the 4th.
        Assert.Equal(New Date(2021, 1, 4), NType.DateTime.mGetDate(2021, 1))
        ' The week's Monday is 28 December 2020, and the time of day is kept.
        Assert.Equal(New Date(2020, 12, 28, 13, 5, 9), lDate.mGetWeeknumberFirstDate())
        ' With Sunday as the first day, the Sunday itself is the first date of its week.
        Assert.Equal(lDate, lDate.mGetWeeknumberFirstDate(NToolsNExtensionsDateTime.EFirstDayOfWeek.Sunday))
        Assert.Equal(7, lDate.mGetDaynumber())

        Assert.Equal(ValteVio.Language.GENERAL_SUNDAY, lDate.mGetNameDay())
        Assert.Equal(ValteVio.Language.GENERAL_SUNDAY_SHORT, lDate.mGetNameDay(True))
        Assert.Equal("3 " & ValteVio.Language.GENERAL_JANUARY & " 2021", lDate.mGetName())
        Assert.Null(NType.DateTime.mGetMonthName(13))

        ' Keys are yyyyMMdd and HHmmss; the full format is dd-MM-yyyy HH:mm:ss.
        Assert.Equal("20210103|130509|03-01-2021 13:05:09", lDate.mGetKeyDate() & "|" & lDate.mGetKeyTime() & "|" & lDate.mGetFormatedDateTime())
        ' 17 days and 23 hours count as 17 whole days.
        Assert.Equal(17D, NType.DateTime.mGetNumberOfDays(#1/1/2024#, #1/18/2024 11:00:00 PM#))
        ' The 17 days are 2 weeks and 3 days, written as 2.3, not 17/7.
        Assert.Equal(2.3D, NType.DateTime.mGetNumberOfWeeks(#1/1/2024#, #1/18/2024#))
        Assert.Equal(1.06D, NType.DateTime.mGetNumberOfMonths(#1/30/2024#, #3/5/2024#))
    End Sub

    <Fact>
    Public Sub MD5_OfText_AsMd5sumGivesIt()
        ' printf hello | md5sum
        Assert.Equal("5d41402abc4b2a76b9719d911017c592", BRIGHT_Framework.Tools.Encryptie.MD5Generator.mGetMD5("hello"))
    End Sub

End Class
