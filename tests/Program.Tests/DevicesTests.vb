Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Agrident
Imports BRIGHT_Framework.BS_Tools
Imports BRIGHT_Framework.NDevice
Imports BRIGHT_Framework.NDevice.NConnection
Imports BRIGHT_Framework.NDevice.NPrinter
Imports BRIGHT_Framework.NDevice.NScanner
Imports BRIGHT_Framework.NWindows
Imports OpenNETCF.WindowsMobile
Imports Symbol.Barcode2
Imports ValteVio
Imports Xunit

''' <summary>
''' The device jobs of 004 on their stand-ins: connections, radios and readers (stubs/Devices),
''' printers on a serial port pair made with socat, sounds on an ALSA device that is a file, keys on
''' the X display (Xvfb) and the device's folders.
''' </summary>
<Collection("Windows")>
Public Class DevicesTests

    ''' <summary>
    ''' Presses or releases the reader's trigger through TriggerControl.mTrigger, passing the key
    ''' code 90 as the trigger key; the Agrident reader tests call it to start and stop reading.
    ''' </summary>
    Private Shared Sub mTrigger(ByVal iDown As Boolean)
        PsionTeklogix.Trigger.TriggerControl.mTrigger(CType(90, PsionTeklogix.Keyboard.Key), iDown)
    End Sub

    ''' <summary>
    ''' First throws InvalidOperationException if no radio of type Phone is listed, so a missing
    ''' phone fails the test here instead of yielding a state.
    ''' </summary>
    Private Shared Function mPhone() As RadioState
        Return Radios.GetRadios().First(Function(tRadio) tRadio.RadioType = RadioType.Phone).RadioState
    End Function

    <Fact>
    Public Sub Connection_ChecksOnLoopbackPorts_CradleIsPppPeer()
        ' Port 0 lets the system pick a free loopback port, which is read back from LocalEndpoint,
        ' so runs do not clash over a fixed port.
        Dim lListener As New TcpListener(IPAddress.Loopback, 0)
        lListener.Start()
        Dim lPort As Integer = CType(lListener.LocalEndpoint, IPEndPoint).Port
        Try
            ' While the listener runs, both the host-and-port check and the connect by URL reach
            ' it and succeed.
            Assert.True(Manager.mIsAvailable("127.0.0.1", lPort))
            Assert.True(Manager.mConnect("http://localhost:" & lPort & "/"))
            ' 0.0.0.0 means the cradle's peer, ppp_peer, which has no address here.
            Assert.False(Manager.mIsAvailable("0.0.0.0", lPort))
        Finally
            ' Stop sits in Finally so the port is freed even when an assertion inside fails.
            lListener.Stop()
        End Try
        ' Once the listener is stopped nothing answers on that port, so the same two checks must
        ' now fail.
        Assert.False(Manager.mIsAvailable("127.0.0.1", lPort))
        Assert.False(Manager.mConnect("http://localhost:" & lPort & "/"))
        ' No cradle is attached here, so both the manager and BS_System report none.
        Assert.False(Manager.mIsCradled())
        Assert.False(BS_System.Cradle.pIsConnected)
        Assert.Equal(Dns.GetHostEntry(Dns.GetHostName()).AddressList.Any(Function(tIP) tIP.ToString() <> "127.0.0.1"), Manager.mIsConnected())
    End Sub

    <Fact>
    Public Sub Connection_SwitchesRadios_PhoneOffIsDelayed_EmptyPhoneBook()
        ' Wifi and Bluetooth are switched on and off together; And and Or do not short-circuit, so
        ' both state queries run in each assertion.
        Manager.mTurnWifi(Manager.EState.ON)
        Manager.mTurnBluetoothOpenNetCf(Manager.EState.ON)
        Assert.True(Manager.mIsWifi() And Manager.mIsBluetooth())
        Manager.mTurnWifi(Manager.EState.OFF)
        Manager.mTurnBluetoothOpenNetCf(Manager.EState.OFF)
        Assert.False(Manager.mIsWifi() Or Manager.mIsBluetooth())

        ' Without waiting for the internet: that check calls hosts outside this machine.
        Manager.mTurnPhone(Manager.EState.ON, True, False)
        ' Turning the phone on takes effect at once.
        Assert.Equal(RadioState.On, mPhone())
        ' Turning it off only arms a timer, so the radio still reads On right after the call.
        Manager.mTurnPhone(Manager.EState.OFF)
        Assert.Equal(RadioState.On, mPhone())
        ' The turn-off waits 5 minutes; its timer is made due now.
        Dim lTimer As Threading.Timer = GetType(Manager).GetField("_disconnectPhoneTimer", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' A due time of 0 fires the callback now, and the Infinite period keeps it from firing
        ' again.
        lTimer.Change(0, Timeout.Infinite)
        ' SpinUntil polls for up to 5000 ms and returns False on timeout, so a phone that never
        ' turns off fails the assertion instead of hanging.
        Assert.True(SpinWait.SpinUntil(Function() mPhone() = RadioState.Off, 5000))

        ' Asking for dial-up yields no dial-up connection here; the test name ties this to an
        ' empty phone book.
        Manager.mTurnDailup(Manager.EState.ON)
        Assert.False(Manager.mIsDialup())
    End Sub

    <Fact>
    Public Sub MotorolaBarcode_FromTheFactory_ReadsWithFewOrAllDecoders_CleanupDisposes()
        Dim lScanned As New List(Of String)
        ' The generic and the Type overload of mGet must hand back the same instance, as the next
        ' line checks; the factory keeps one scanner per type until mCleanup.
        Dim lScanner As Scanner = Factory.mGet(Of NScanner.NMotorola.Barcode)()
        Try
            Assert.Same(lScanner, Factory.mGet(GetType(NScanner.NMotorola.Barcode)))
            ' Each read is recorded as "type code", the form the final list is compared in.
            AddHandler lScanner.eScanned, Sub(iType, iCode) lScanned.Add(iType & " " & iCode)

            ' Presented before mTurnOn, this EAN13 code is not reported.
            Barcode2.mPresent(DecoderTypes.EAN13, "8712345678906")
            lScanner.mTurnOn()
            ' Trace of the expected list: after the plain mTurnOn this UPCA code is dropped and
            ' the next EAN13 code is reported, so the default decoder set reads EAN13 but not
            ' UPCA; after mTurnOn(True) UPCA is reported too, and after mTurnOff nothing is.
            Barcode2.mPresent(DecoderTypes.UPCA, "012345678905")
            Barcode2.mPresent(DecoderTypes.EAN13, "8712345678906")
            lScanner.mTurnOn(True)
            Barcode2.mPresent(DecoderTypes.UPCA, "012345678905")
            ' A second mTurnOn(True) while already on adds no read and must not throw.
            lScanner.mTurnOn(True)
            lScanner.mTurnOff()
            Barcode2.mPresent(DecoderTypes.EAN13, "8712345678906")
            Assert.Equal({"EAN13 8712345678906", "UPCA 012345678905"}, lScanned)
        Finally
            ' mCleanup runs in Finally so the scanner is disposed even if an assertion failed.
            Factory.mCleanup()
        End Try
        ' The disposed scanner throws when turned on, and the factory then builds a new instance,
        ' which the last mCleanup disposes again.
        Assert.Throws(Of Exception)(Sub() lScanner.mTurnOn())
        Assert.NotSame(lScanner, Factory.mGet(Of NScanner.NMotorola.Barcode)())
        Factory.mCleanup()
    End Sub

    <Fact>
    Public Sub Air200_TriggerPressReadsOneTag_ReleaseStops()
        Dim lScanned As New List(Of String)
        Dim lScanner As Scanner = Factory.mGet(Of NScanner.NAgrident.NAir200.RFID)()
        AddHandler lScanner.eScanned, Sub(iType, iCode) lScanned.Add(iType & " " & iCode)
        Try
            lScanner.mTurnOn()
            ' Trace: the tag before the trigger is ignored, the first tag after pressing is
            ' reported, the second tag in the same press is not; the second press is released
            ' before any tag, so the tag after release is ignored, leaving one entry.
            RFIDReader.mPresent(RFIDReader.TransponderType.FDX_B, "528000000000001")
            mTrigger(True)
            RFIDReader.mPresent(RFIDReader.TransponderType.FDX_B, "528000012345678")
            RFIDReader.mPresent(RFIDReader.TransponderType.FDX_B, "528000000000002")
            ' mTurnOn is called again while the reader is already on; the expected list shows it
            ' adds no read.
            lScanner.mTurnOn()
            mTrigger(True)
            mTrigger(False)
            RFIDReader.mPresent(RFIDReader.TransponderType.FDX_B, "528000000000003")
            Assert.Equal({"FDX_B 528000012345678"}, lScanned)
        Finally
            Factory.mCleanup()
        End Try
    End Sub

    <Fact>
    Public Sub Air300_ReadsWhileTriggered_SameTagAgainAfter4s_OffAfter3sReleased()
        Dim lScanned As New List(Of String)
        Dim lScanner As Scanner = Factory.mGet(Of NScanner.NAgrident.NAir300.RFID)()
        AddHandler lScanner.eScanned, Sub(iType, iCode) lScanned.Add(iType & " " & iCode)
        Try
            lScanner.mTurnOn()
            ' Trace: the tag before the trigger is ignored; while pressed, the first HDX tag is
            ' reported, the same tag again at once is not, and after 4300 ms, past the 4 s window,
            ' it is reported again.
            RFIDReader.mPresent(RFIDReader.TransponderType.HDX, "528000000000001")
            mTrigger(True)
            RFIDReader.mPresent(RFIDReader.TransponderType.HDX, "528000012345678")
            RFIDReader.mPresent(RFIDReader.TransponderType.HDX, "528000012345678")
            Thread.Sleep(4300)
            RFIDReader.mPresent(RFIDReader.TransponderType.HDX, "528000012345678")
            ' After release the reader keeps reading for a while: the FDX_B tag right after
            ' release is reported, but after a further 3500 ms, past 3 s, the last tag is not.
            mTrigger(False)
            RFIDReader.mPresent(RFIDReader.TransponderType.FDX_B, "528000087654321")
            Thread.Sleep(3500)
            RFIDReader.mPresent(RFIDReader.TransponderType.HDX, "528000000000002")
            Assert.Equal({"HDX 528000012345678", "HDX 528000012345678", "FDX_B 528000087654321"}, lScanned)
        Finally
            Factory.mCleanup()
        End Try
    End Sub

    <Fact>
    Public Sub Printers_mPrint_WriteTheirInitAndThePagesToTheSerialPort_StateShowsProgress()
        ' A fresh folder under the temp path keeps the port link and the received file apart from
        ' other runs.
        Dim lFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim lPort As String = Path.Combine(lFolder, "tty")
        ' The text has a CRLF break, trailing spaces on the second line and Chr(12) before the
        ' third; the expected sub state "2/2" shows the printer counts that as a second page.
        Dim lText As String = "Line one" & vbCrLf & "Line two  " & Chr(12) & "Page two"
        ' Each printer type maps to the exact ASCII text it must send: its own start sequence,
        ' then each line ended by LF, with trailing spaces dropped and no page break character.
        ' Only the Officejet100Mobile output indents lines by the two-space pMarginLeft set below.
        Dim lPrinters As New Dictionary(Of Type, String) From {
            {GetType(NPrinter.NHP.Officejet100Mobile), ChrW(27) & "E" & ChrW(27) & "(s1Q" & ChrW(27) & "&l26A" & ChrW(27) & "(s0p12h0s0b4099T  Line one" & vbLf & "  Line two" & vbLf & "  Page two" & vbLf},
            {GetType(NPrinter.NHP.Officejet470), ChrW(27) & "E" & vbLf & ChrW(27) & "(s1Q" & vbLf & ChrW(27) & "&l26A" & vbLf & "Line one" & vbLf & "Line two" & vbLf & "Page two" & vbLf},
            {GetType(NPrinter.NAble.AP1300), ChrW(&H12) & ChrW(27) & "!" & ChrW(1) & vbLf & "Line one" & vbLf & "Line two" & vbLf & "Page two" & vbLf}}
        Try
            ' Printing updates the State form, so the whole loop runs on the UI thread that mRunUi
            ' provides.
            FormsTests.mRunUi(
                Sub()
                    For Each lPrinter As KeyValuePair(Of Type, String) In lPrinters
                        ' The printer: the other end of a pseudo-terminal pair, writing what arrives to a file.
                        Dim lReceived As String = Path.Combine(lFolder, "received")
                        ' socat makes a pseudo-terminal, links its device path to lPort and copies
                        ' whatever is written to it into lReceived; with wait-slave it waits until
                        ' the printer opens the port, and the test expects it to end once the
                        ' printer closes the port.
                        Dim lSocat As Process = Process.Start(New ProcessStartInfo("socat", "-u pty,raw,echo=0,wait-slave,link=" & lPort & " create:" & lReceived) With {.UseShellExecute = False})
                        Try
                            ' The printer can only open the port after socat has created the link.
                            Assert.True(SpinWait.SpinUntil(Function() File.Exists(lPort), 5000))
                            Dim lShown As New List(Of String)
                            ' Each printer type is built from its port path by a constructor
                            ' taking a single String.
                            Dim lPrint As Printer = Activator.CreateInstance(lPrinter.Key, lPort)
                            lPrint.pMarginLeft = 2
                            ' The printer reports progress on the State form the handler hands
                            ' out; recording each text of its main label gives the sequence of
                            ' states.
                            Dim lState As NForms.NTemplates.State = NForms.Handler.mGetForm(Of NForms.NTemplates.State)()
                            AddHandler lState.Controls.Find("wLblStateMain", True)(0).TextChanged, Sub(iSender, iArgs) lShown.Add(CType(iSender, Control).Text)

                            Assert.True(lPrint.mPrint(lText))
                            ' socat ending within 5 s shows the printer closed the port after the
                            ' job, so the received file is complete before it is read.
                            Assert.True(lSocat.WaitForExit(5000))
                            Assert.Equal(lPrinter.Value, File.ReadAllText(lReceived, Text.Encoding.ASCII))
                            ' Every state text ends in "..", and the main label passes through
                            ' exactly these three states in order.
                            Assert.Equal({Language.BRIGHT_PRINT_INITIALIZING & "..", Language.BRIGHT_PRINT_PRINTINGDOCUMENT & "..", Language.BRIGHT_PRINT_FINISHEDPRINTING & ".."}, lShown)
                            Assert.Equal(Language.BRIGHT_PRINT_PRINTINGPAGE & " 2/2..", lState.Controls.Find("wLblStateSub", True)(0).Text)
                            ' After the job the State form is hidden; it is disposed before the
                            ' next printer fetches one again.
                            Assert.False(lState.Visible)
                            lState.Dispose()
                        Finally
                            ' Kill covers the case where an assertion failed before socat ended by
                            ' itself.
                            If Not lSocat.HasExited Then lSocat.Kill()
                            ' The received file is removed so each printer's output is compared on
                            ' its own.
                            File.Delete(lReceived)
                        End Try
                    Next

                    ' No printer at the port: nothing is printed, the state says so.
                    Dim lMissing As New NPrinter.NAble.AP1300(lPort)
                    ' No socat runs any more, so nothing is on the other side of the port and the
                    ' printer reports itself not connected.
                    Assert.False(lMissing.pConnected)
                    Assert.False(lMissing.mPrint(lText))
                    ' A failed print leaves the error text in the main label of the handler's
                    ' State form.
                    Assert.Equal(Language.BRIGHT_PRINT_ERRORWHILEPRINTING & "..", NForms.Handler.mGetForm(Of NForms.NTemplates.State)().Controls.Find("wLblStateMain", True)(0).Text)
                End Sub)
        Finally
            ' The recursive delete in Finally removes the folder even when the UI body throws.
            Directory.Delete(lFolder, True)
        End Try
    End Sub

    ''' <summary>Makes ALSA's default device the file iName.wav in iFolder: it is made when a sound is played.</summary>
    Private Shared Function mSoundDevice(ByVal iFolder As String, ByVal iName As String) As String
        ' ALSA's file plugin writes what is played to lDevice in wav format and passes it on to a
        ' null device, so nothing is heard.
        Dim lDevice As String = Path.Combine(iFolder, iName & ".wav")
        File.WriteAllText(Path.Combine(iFolder, iName & ".conf"), "pcm.!default { type file slave.pcm { type null } file """ & lDevice & """ format ""wav"" }")
        ' ALSA_CONFIG_PATH makes ALSA read this file as its configuration, so each call points the
        ' default device at a new file; that file only appears when something opens the device.
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Path.Combine(iFolder, iName & ".conf"))
        Return lDevice
    End Function

    <Fact>
    Public Sub Sounds_mPlayAndScannerSound_PlayTheEmbeddedSoundOnTheDevice()
        ' The sound player opens the device once it has read a wave.
        Dim lFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Try
            ' Each sound gets its own device file, so the file appearing shows that this very
            ' sound reached ALSA.
            For Each lSound As NSounds.NEnums.ESound In {NSounds.NEnums.ESound.OK, NSounds.NEnums.ESound.WARNING, NSounds.NEnums.ESound.FAILED}
                Dim lDevice As String = mSoundDevice(lFolder, lSound.ToString())
                NSounds.Sounds.mPlay(lSound)
                Assert.True(SpinWait.SpinUntil(Function() File.Exists(lDevice), 5000), lDevice)
            Next
            ' FAILED plays twice.
            Dim lAgain As String = mSoundDevice(lFolder, "FAILED_AGAIN")
            ' No call precedes this wait: the file can only come from the second play of FAILED,
            ' made after the device was switched to FAILED_AGAIN.
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(lAgain), 5000))

            Dim lScanner As Scanner = Factory.mGet(Of NScanner.NMotorola.Barcode)()
            Dim lScannerDevice As String = mSoundDevice(lFolder, "SCANNER")
            ' The scanner's own sound goes through the same player and so lands on the device set
            ' just before.
            lScanner.mPlaySound(Scanner.ESound.OK)
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(lScannerDevice), 5000))

            ' Samples beyond the 44-byte wave header arrive once the player is done, at the
            ' latest as its program ends.
            Dim lSamples As String = mSoundDevice(lFolder, "SAMPLES")
            ' The second process inherits ALSA_CONFIG_PATH from this one, and its ending
            ' guarantees the samples are written.
            SecondProcess.mRun("sound")
            ' A length above the 44-byte header means at least one sample reached the file.
            Assert.InRange(New FileInfo(lSamples).Length, 45, Long.MaxValue)
        Finally
            Factory.mCleanup()
            ' Clearing the variable returns ALSA to its default configuration for later tests.
            Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Nothing)
            Directory.Delete(lFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Keyboard_HookRaisesTheTriggerKeys_pHandledSwallowsThem()
        FormsTests.mRunUi(
            Sub()
                Dim lForm As New Form
                Dim lTextBox As New TextBox
                Dim lHooked As New List(Of String)
                Dim lBox As New List(Of Keys)
                lForm.Controls.Add(lTextBox)
                ' The form is shown, the text box focused and messages pumped before any key is
                ' sent, so the keys reach the text box.
                lForm.Show()
                lTextBox.Focus()
                Application.DoEvents()
                ' lBox records which keys actually reach the text box.
                AddHandler lTextBox.KeyDown, Sub(iSender, iArgs) lBox.Add(iArgs.KeyCode)

                ' The hook watches F4 only; the A key passes it unseen.
                Using lKeyboard As New BRIGHT_Framework.NSystem.NKeyboard.Keyboard({CInt(Keys.F4)})
                    ' Setting pHandled in KeyDown swallows the key, so while the hook lives F4
                    ' never reaches the text box.
                    AddHandler lKeyboard.KeyDown, Sub(iSender, iArgs)
                                                      lHooked.Add("down " & iArgs.pKeyCode.ToString())
                                                      iArgs.pHandled = True
                                                  End Sub
                    AddHandler lKeyboard.KeyUp, Sub(iSender, iArgs) lHooked.Add("up " & iArgs.pKeyCode.ToString())
                    ' Flag 0 presses a key and flag 2 releases it, as the "down F4" and "up F4"
                    ' entries confirm.
                    CoredllJobsTests.keybd_event(Keys.F4, 0, 0, 0)
                    CoredllJobsTests.keybd_event(Keys.F4, 0, 2, 0)
                    CoredllJobsTests.keybd_event(Keys.A, 0, 0, 0)
                    CoredllJobsTests.keybd_event(Keys.A, 0, 2, 0)
                    ' Only A reaches the text box while the hook is active.
                    Assert.True(ControlsTests.mPumpUntil(Function() lBox.Count = 1))
                End Using
                ' After Using disposes the hook, F4 reaches the text box like any other key.
                CoredllJobsTests.keybd_event(Keys.F4, 0, 0, 0)
                CoredllJobsTests.keybd_event(Keys.F4, 0, 2, 0)
                Assert.True(ControlsTests.mPumpUntil(Function() lBox.Count = 2))
                Assert.Equal({"down F4", "up F4"}, lHooked)
                ' The text box saw A first, then the F4 sent after the hook was gone.
                Assert.Equal(New Keys() {Keys.A, Keys.F4}, lBox.ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub Device_pType_IsTheModelWhoseFolderExists()
        ' Without a "\Flash Disk\Application" folder the device type is MOTOROLA_SYMBOL_MC9094,
        ' with its application folder at "\Application\".
        Assert.Equal(BS_System.Device.ETypes.MOTOROLA_SYMBOL_MC9094, BS_System.Device.pType)
        Assert.Equal("\Application\", BS_System.Device.pApplicationDirectory)
        ' Creating this folder makes the device report PSION_AGRIDENT_AIR200 and its folder
        ' instead.
        Directory.CreateDirectory("\Flash Disk\Application")
        Try
            Assert.Equal(BS_System.Device.ETypes.PSION_AGRIDENT_AIR200, BS_System.Device.pType)
            Assert.Equal("\Flash Disk\Application\", BS_System.Device.pApplicationDirectory)
        Finally
            ' The folder is removed in Finally; the private _type field is then reset by
            ' reflection.
            Directory.Delete("\Flash Disk", True)
            ' A found model is kept: the other tests run on the first one again.
            GetType(BS_System.Device).GetField("_type", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, BS_System.Device.ETypes.MOTOROLA_SYMBOL_MC9094)
        End Try
    End Sub

End Class
