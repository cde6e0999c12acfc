Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports BRIGHT_Framework.BS_Tools
Imports BRIGHT_Framework.NDevice
Imports BRIGHT_Framework.NWindows
Imports Xunit

''' <summary>
''' An empty subclass of the Base template, used as the form a scanner is turned on with.
''' </summary>
Public Class ScannerForm
    Inherits NForms.NTemplates.Base
End Class

''' <summary>
''' The jobs that call the device's system library, here its stand-in stubs/coredll: keys on the
''' display, device id, battery and power notifications (a folder of supplies handed over in
''' $COREDLL_POWER), volume, named events and the DorsaBex reader (tag file $COREDLL_TAGFILE).
''' </summary>
<Collection("Windows")>
Public Class CoredllJobsTests

    ''' <summary>The user's key on the display: down, or up with &amp;H2.</summary>
    Friend Declare Sub keybd_event Lib "coredll" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    ''' <summary>Shows a form with a focused text box.</summary>
    Private Shared Function mShowTextBox(ByVal iForm As Form) As TextBox
        Dim lTextBox As New TextBox
        iForm.Controls.Add(lTextBox)
        iForm.Show()
        ' Focus is set after Show, because an unshown control cannot take focus; one DoEvents then
        ' lets it take effect.
        lTextBox.Focus()
        Application.DoEvents()
        Return lTextBox
    End Function

    ''' <summary>A folder laid out like /sys/class/power_supply with one battery at iCapacity.</summary>
    Private Shared Function mBattery(ByVal iCapacity As Integer) As String
        ' A unique folder per call, <temp>/<guid>/BAT0, written like sysfs with LF-ended "type"
        ' and "capacity" files.
        Dim lFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "BAT0")
        Directory.CreateDirectory(lFolder)
        File.WriteAllText(Path.Combine(lFolder, "type"), "Battery" & vbLf)
        File.WriteAllText(Path.Combine(lFolder, "capacity"), iCapacity & vbLf)
        ' The variable names the parent of BAT0, the folder holding the supplies, while the BAT0
        ' path is returned so a test can rewrite its capacity.
        Environment.SetEnvironmentVariable("COREDLL_POWER", Path.GetDirectoryName(lFolder))
        Return lFolder
    End Function

    <Fact>
    Public Sub Device_SendKeysToFocusedBox_PastesWithCtrlV_EnterAsTheDevicesKey_GivesMachineId()
        FormsTests.mRunUi(Sub()
                              Dim lTextBox As TextBox = mShowTextBox(New Form)
                              Dim lKeys As New List(Of Keys)
                              AddHandler lTextBox.KeyDown, Sub(iSender, iArgs) lKeys.Add(iArgs.KeyCode)
                              ' The clipboard holds "982" so that Ctrl+V pastes it.
                              Clipboard.SetText("982")

                              BS_System.Device.mSendKeys(Keys.A, Keys.B)
                              BS_System.Device.mSendKey(BS_System.Device.EKeys.CTRL, BS_System.Device.EKeys.V)
                              BS_System.Device.mSendKey(BS_System.Device.EKeys.ENTER)
                              BS_System.Device.mBeep()

                              ' Expected result: a and b typed lowercase, then the pasted "982",
                              ' with Enter seen in KeyDown, all within 3 s.
                              Assert.True(ControlsTests.mPumpUntil(Function() lTextBox.Text = "ab982" And lKeys.Contains(Keys.Enter), 3000), lTextBox.Text)
                          End Sub)
        Dim lId As String = File.ReadAllText("/etc/machine-id").Trim().ToUpper()
        ' The id is the upper-cased machine id split after its first 16 characters with a dash.
        Assert.Equal(lId.Substring(0, 16) & "-" & lId.Substring(16), BS_System.Device.mGetDeviceID())
    End Sub

    <Fact>
    Public Sub Keyboard_Enter_SendsEnterToFocusedBox()
        FormsTests.mRunUi(Sub()
                              Dim lForm As New Form With {.Height = 400}
                              Dim lTextBox As TextBox = mShowTextBox(lForm)
                              Dim lKeys As New List(Of Keys)
                              AddHandler lTextBox.KeyDown, Sub(iSender, iArgs) lKeys.Add(iArgs.KeyCode)
                              NControls.Keyboard.mShow(lTextBox, NControls.NKeyboard.EMode.ALPHA, False)
                              lTextBox.Focus()

                              Dim lEnter As Control = lForm.Controls.Find("wBtnEnter", True)(0)
                              ' The protected Control.OnClick is invoked by reflection to raise
                              ' the Enter key's Click without any mouse input.
                              GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lEnter, {EventArgs.Empty})

                              Assert.True(ControlsTests.mPumpUntil(Function() lKeys.Contains(Keys.Enter), 3000))
                          End Sub)
    End Sub

    <Fact>
    Public Sub Battery_mGetBattery_GivesChargeOfThePowerSupply()
        mBattery(57)
        Try
            ' A capacity file holding 57 reads back as the decimal 57.
            Assert.Equal(57D, NBattery.Manager.mGetBattery())
        Finally
            ' Clearing the variable keeps later tests from reading this folder.
            Environment.SetEnvironmentVariable("COREDLL_POWER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PowerState_BatteryTurnsCritical_RaisesPowerCritical()
        Dim lBattery As String = mBattery(50)
        Dim lCritical As New ManualResetEvent(False)
        Dim lPower As New BS_System.PowerState()
        Try
            AddHandler lPower.POWER_CRITICAL, Sub() lCritical.Set()

            ' The capacity drops from 50 to 4 only after the PowerState exists, so the change must
            ' be seen while watching.
            File.WriteAllText(Path.Combine(lBattery, "capacity"), "4" & vbLf)

            ' The handler sets a ManualResetEvent, which this thread waits on for up to 3 s
            ' without pumping messages.
            Assert.True(lCritical.WaitOne(3000))
        Finally
            lPower.Dispose()
            Environment.SetEnvironmentVariable("COREDLL_POWER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Sounds_pVolume_KeepsTheVolumeSet()
        NSounds.Sounds.pVolume = 30
        Assert.Equal(30, NSounds.Sounds.pVolume)
    End Sub

    <Fact>
    Public Sub SharedEvent_RaisedByOneHandle_SignalsAnotherOfTheSameName()
        ' A GUID in "N" format (32 hex digits, no dashes) makes the name new, so it cannot exist
        ' yet.
        Dim lName As String = "CoredllJobsTests" & Guid.NewGuid().ToString("N")
        Assert.False(BS_System.SharedEvent.mExists(lName))
        Dim lListener As New BS_System.SharedEvent(lName)
        Dim lRaiser As New BS_System.SharedEvent(lName)
        Dim lSignaled As New ManualResetEvent(False)
        AddHandler lListener.HSignaled, Sub() lSignaled.Set()
        Assert.True(BS_System.SharedEvent.mExists(lName))

        ' The event resets itself: one waiting handle takes each raise, at times the raiser's own.
        For I As Integer = 1 To 20
            ' At most 20 raises with 200 ms waits, about 4 s, since a raise may be taken by the
            ' raiser's own handle.
            lRaiser.mRaise()
            If lSignaled.WaitOne(200) Then Exit For
        Next

        ' A zero wait only reads the state: the ManualResetEvent stays set once signalled.
        Assert.True(lSignaled.WaitOne(0))
        lListener.Dispose()
        lRaiser.Dispose()
        ' Once both handles are disposed, the name no longer exists.
        Assert.False(BS_System.SharedEvent.mExists(lName))
    End Sub

    ''' <summary>Turns the DorsaBex scanner iType on with a form and collects what it scans.</summary>
    Private Shared Sub mWithScanner(ByVal iType As Type, ByVal iBody As Action(Of List(Of String), String))
        Dim lTagFile As String = Path.GetTempFileName()
        ' The tag file starts empty and is cleaned up in Finally, after the factory has released
        ' its scanners.
        Environment.SetEnvironmentVariable("COREDLL_TAGFILE", lTagFile)
        Try
            FormsTests.mRunUi(Sub()
                                  Dim lForm As New ScannerForm
                                  lForm.Show()
                                  Application.DoEvents()
                                  Dim lScanned As New List(Of String)
                                  Dim lScanner As NScanner.Scanner = NScanner.Factory.mGet(iType)
                                  ' Adds to the list are taken under a lock on the list itself.
                                  AddHandler lScanner.eScanned, Sub(iType2, iCode)
                                                                    SyncLock lScanned
                                                                        lScanned.Add(iCode)
                                                                    End SyncLock
                                                                End Sub
                                  lScanner.mTurnOn(False, lForm)
                                  iBody(lScanned, lTagFile)
                              End Sub)
        Finally
            NScanner.Factory.mCleanup()
            Environment.SetEnvironmentVariable("COREDLL_TAGFILE", Nothing)
            File.Delete(lTagFile)
        End Try
    End Sub

    <Fact>
    Public Sub DorsaBexBarcode_F4DownReadsTheTag_F4UpStopsTheRead()
        mWithScanner(GetType(NScanner.NDorsaBex.Barcode),
                     Sub(iScanned, iTagFile)
                         File.WriteAllText(iTagFile, "528000012345678")
                         ' Flags 0 send F4 down and 2 send it up; the tag written beforehand is
                         ' what the read returns.
                         keybd_event(Keys.F4, 0, 0, 0)
                         Assert.True(ControlsTests.mPumpUntil(Function() iScanned.Count = 1, 5000))
                         keybd_event(Keys.F4, 0, 2, 0)
                         Assert.Equal("528000012345678", iScanned(0))

                         ' No tag: the read waits in the key handler until F4 goes up.
                         File.WriteAllText(iTagFile, "")
                         ' With an empty tag the read blocks in the key handler, so F4 must be
                         ' released from another thread after 500 ms.
                         Dim lUp As New Thread(Sub()
                                                   Thread.Sleep(500)
                                                   keybd_event(Keys.F4, 0, 2, 0)
                                               End Sub)
                         lUp.Start()
                         keybd_event(Keys.F4, 0, 0, 0)
                         ' Once the release is done, a further 300 ms of pumping lets the read
                         ' end. The later tag, with 500 ms more, must then not be scanned, so the
                         ' count stays 1.
                         ControlsTests.mPumpUntil(Function() Not lUp.IsAlive, 5000)
                         ControlsTests.mPumpUntil(Function() False, 300)
                         File.WriteAllText(iTagFile, "528000099999999")
                         ControlsTests.mPumpUntil(Function() False, 500)
                         Assert.Equal(1, iScanned.Count)
                     End Sub)
    End Sub

    <Fact>
    Public Sub DorsaBexRfid_NoTagUntilReadingTimeEnds_NotagIsNotScanned()
        mWithScanner(GetType(NScanner.NDorsaBex.RFID),
                     Sub(iScanned, iTagFile)
                         ' The reading time of a new reader is 5 s; then the reader answers NOTAG,
                         ' which ends the read, so F4 held down starts the next one.
                         keybd_event(Keys.F4, 0, 0, 0)
                         ' Pumping for 6 s outlasts the 5 s reading time, so the reader answers
                         ' NOTAG before the tag exists.
                         ControlsTests.mPumpUntil(Function() False, 6000)
                         File.WriteAllText(iTagFile, "528000012345678")
                         keybd_event(Keys.F4, 0, 0, 0)
                         Assert.True(ControlsTests.mPumpUntil(Function() iScanned.Count > 0, 3000))
                         keybd_event(Keys.F4, 0, 2, 0)
                         ' The key's repeat may start one more read of the same tag before F4 goes up.
                         Assert.All(iScanned, Sub(iCode) Assert.Equal("528000012345678", iCode))
                     End Sub)
    End Sub

End Class
