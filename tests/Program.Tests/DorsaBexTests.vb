Imports System.IO
Imports System.Threading
Imports DorsaBex
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The reader configuration in HKLM\DorsaBex\Readers (Mono's registry) and the readers on the
''' driver "RFD1:" of the coredll stand-in, which answers a reading with the tag in $COREDLL_TAGFILE.
''' </summary>
Public Class DorsaBexTests
    Implements IDisposable

    ''' <summary>
    ''' The path under HKEY_LOCAL_MACHINE where the reader list is kept.
    ''' </summary>
    Private Const KEY As String = "DorsaBex\Readers"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from an empty key and a
    ''' freshly loaded singleton.
    ''' </summary>
    Public Sub New()
        ' The device's setup creates the key; the library only fills it.
        Registry.LocalMachine.DeleteSubKeyTree(KEY, False)
        Registry.LocalMachine.CreateSubKey(KEY).Close()
        ' Disposing the iMan instance makes the next GetInstance load the readers anew from the
        ' registry.
        iMan.GetInstance().Dispose()
    End Sub

    ''' <summary>
    ''' Runs after each test and removes the key again; False keeps a missing key from throwing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        iMan.GetInstance().Dispose()
        Registry.LocalMachine.DeleteSubKeyTree(KEY, False)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the reader's subkey is absent.
    ''' </summary>
    Private Shared Function mReaderKey(iName As String) As RegistryKey
        Return Registry.LocalMachine.OpenSubKey(KEY & "\" & iName)
    End Function

    <Fact>
    Public Sub Readers_AddRemoveApply_KeepTheListInTheRegistry()
        Dim lReaders As Readers = iMan.GetInstance().Readers
        lReaders.Add(New Reader With {.Address = 10, .Type = ReaderType.RFID, .ReadKey = ReadKey.F2})
        lReaders.Add(New Reader With {.Address = 11, .ReadKey = ReadKey.F4, .NotificationLED = True})

        ' F2 and F4 are held by the two readers, so they are missing from the keys still offered.
        Assert.Equal(New ReadKey() {ReadKey.None, ReadKey.F1, ReadKey.F3, ReadKey.READ}, lReaders.GetAvailableKeys().ToArray())

        ' Removing the reader at index 0 drops address 10 and leaves address 11.
        lReaders.RemoveReaderAtIndex(0)

        ' The keys are renumbered "1".."n".
        Assert.Equal({"1"}, Registry.LocalMachine.OpenSubKey(KEY).GetSubKeyNames())
        ' The remaining reader is saved under subkey "1" with its address, and its LED flag as 1.
        Assert.Equal(11, mReaderKey("1").GetValue("ReaderAddress"))
        Assert.Equal(1, mReaderKey("1").GetValue("UseNotificationLed"))

        ' Disposing and getting the instance again reloads the list from the registry, which shows
        ' the settings survive.
        iMan.GetInstance().Dispose()
        Dim lLoaded As Reader = iMan.GetInstance().Readers.GetReaderAtIndex(0)
        Assert.Equal(1, iMan.GetInstance().Readers.NumOfReaders)
        Assert.Equal(ReadKey.F4, lLoaded.ReadKey)
        Assert.True(lLoaded.NotificationLED)
    End Sub

    <Fact>
    Public Sub Readers_WithoutTheKey_SaveNothing()
        ' Without the False flag this throws if the key is missing; the constructor made it, so
        ' here it is present.
        Registry.LocalMachine.DeleteSubKeyTree(KEY)

        iMan.GetInstance().Readers.Add(New Reader With {.Address = 1})

        ' Adding a reader must not create the key.
        Assert.Null(Registry.LocalMachine.OpenSubKey(KEY))
    End Sub

    <Fact>
    Public Sub Reader_OpenReaders_RaisesTagReceivedWithTheTagRead()
        Dim lTagFile As String = Path.GetTempFileName()
        File.WriteAllText(lTagFile, "528000012345678")
        ' The tag file's path goes through the environment, where the driver reads it.
        Environment.SetEnvironmentVariable("COREDLL_TAGFILE", lTagFile)
        Dim lReaders As Readers = iMan.GetInstance().Readers
        Dim lReader As New Reader With {.Address = &HB0}
        lReaders.Add(lReader)
        Dim lTag As String = Nothing
        ' The event lets the test wait up to 5 s for TagReceived rather than poll.
        Dim lDone As New ManualResetEvent(False)
        AddHandler lReader.TagReceived, Sub(iSender, iTag)
                                            lTag = iTag
                                            lDone.Set()
                                        End Sub

        Assert.True(lReaders.Open())
        ' Reading starts only after Open has succeeded.
        lReader.StartReadingEID(5)

        Assert.True(lDone.WaitOne(5000))
        Assert.Equal("528000012345678", lTag)
        File.Delete(lTagFile)
    End Sub

    <Fact>
    Public Sub Reader_ReadersNotOpen_ReadingFailsAtOnce()
        Dim lReader As New Reader With {.Address = 1}
        iMan.GetInstance().Readers.Add(lReader)
        ' Starting from a different error value shows that the handler really ran.
        Dim lError As ReadingError = ReadingError.NoTagInRange
        AddHandler lReader.ReadingFailed, Sub(iSender, iError) lError = iError

        ' The readers are never opened; the assertion right after the call, with no wait, shows
        ' ReadingFailed is raised before StartReadingEID returns.
        lReader.StartReadingEID()

        Assert.Equal(ReadingError.ReaderCommunicationFailed, lError)
    End Sub

End Class
