' Static helpers that check and switch the device's network links. They cover a connect through
' the connection manager with a polled timeout, and checks for a cradle, a non-loopback address,
' internet reachability, Wi-Fi, Bluetooth and a dial-up entry. They also switch Wi-Fi, Bluetooth
' and phone radios on or off. mIsWifi, mIsBluetooth and mTurnWifi each ask both the OpenNETCF
' radio list and the Symbol adapters, and each switch routine repeats its passes until one changes
' nothing or TIMEOUT seconds pass. The connection manager and the matched dial-up entry are cached
' in shared fields on first use, and a phone power-off can be deferred by a one-shot timer that a
' later mTurnPhone call cancels under a lock.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports BRIGHT_Framework.NWindows
Imports OpenNETCF.Net
Imports OpenNETCF.WindowsMobile
Imports Microsoft.Win32
Imports Microsoft.WindowsCE.Forms
Imports System.Threading
Imports Symbol.Fusion
Imports Symbol.WPAN.Bluetooth

Namespace BRIGHT_Framework.NDevice.NConnection

Public Class Manager
#Region "Consts"
    ''' <summary>
    ''' Matches four dot-separated groups of one to three digits; mGetAddress uses it only as a
    ''' pre-check before IPAddress.Parse.
    ''' </summary>
    Private Const REGEX_IPADDRESS As String = "\b(\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3})\b"
    ''' <summary>
    ''' Seconds; bounds the status poll in mConnect, the internet wait in mTurnPhone and each
    ''' radio-switching retry loop.
    ''' </summary>
    Private Const TIMEOUT As Integer = 30
    ''' <summary>
    ''' Minutes before a deferred phone power-off runs: 5 * 60 * 1000 gives a 300000 ms timer due
    ''' time.
    ''' </summary>
    Private Const TIMEOUT_PHONE_DISCONNECT As Integer = 5
#End Region

#Region "Fields"
    ''' <summary>
    ''' Created lazily by mGetConnectionManager and reused by every mConnect call.
    ''' </summary>
    Private Shared _connectionManager As ConnectionManager
    ''' <summary>
    ''' First RAS entry with the fixed phone number, looked up while Nothing and then shared by
    ''' mIsDialup and mTurnDailup.
    ''' </summary>
    Private Shared _dialup As RasEntry
    Private Shared _connectionManagerGPRS As ConnectionManager
    ''' <summary>
    ''' One-shot timer for a pending deferred phone power-off; Nothing when none is pending.
    ''' </summary>
    Private Shared _disconnectPhoneTimer As System.Threading.Timer
    ''' <summary>
    ''' Guards the timer and token so scheduling, cancelling and the timer callback don't
    ''' interleave.
    ''' </summary>
    Private Shared ReadOnly _disconnectPhoneLock As New Object
    ''' <summary>
    ''' Identity of the currently scheduled power-off; the callback acts only if the object it was
    ''' given is still this one, so a replaced timer firing late does nothing.
    ''' </summary>
    Private Shared _disconnectPhoneToken As Object
#End Region

#Region "Properties"

#End Region

#Region "Public Static Methods"

    ''' <summary>
    ''' Maps the address, starts a synchronous connect, then polls the status every 100 ms, pumping
    ''' events, until Connected, ConnectionFailed or the deadline. Returns True only when Connected;
    ''' no manager, a timeout, a failure or any exception gives False.
    ''' </summary>
    Public Shared Function mConnect(iAddress As String) As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim lAddress As String = mGetAddress(iAddress)
            Dim lConnectionManger As ConnectionManager = mGetConnectionManager()

            If lConnectionManger Is Nothing = False Then
                lConnectionManger.Connect(lConnectionManger.MapUrl(lAddress), False, ConnectionMode.Synchronous)

                Dim lStates As IList(Of ConnectionStatus) = New List(Of ConnectionStatus)
                lStates.Add(ConnectionStatus.Connected)
                lStates.Add(ConnectionStatus.ConnectionFailed)

                Dim lTimeout As DateTime = DateTime.Now.AddSeconds(TIMEOUT)
                ' Or evaluates both sides on every pass; the deadline ends the loop after TIMEOUT
                ' seconds even if the status never settles.
                Do Until lStates.Contains(lConnectionManger.Status) Or DateTime.Compare(lTimeout, DateTime.Now) < 0

                    System.Threading.Thread.Sleep(100)
                    NForms.Handler.DoEvents()

                Loop

                ' ConnectionFailed and a timeout both land here; the exception is caught below, so
                ' the result stays False.
                If lConnectionManger.Status <> ConnectionStatus.Connected Then

                    Throw New Exception("Failed connecting")

                End If

                lReturn = True
            End If
        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' True when the name PPP_PEER resolves to at least one address; a lookup error or an empty
    ''' list gives False.
    ''' </summary>
    Public Shared Function mIsCradled() As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim lEntry As IPHostEntry = Dns.GetHostEntry("PPP_PEER")

            If lEntry.AddressList.Length = 0 Then

                Throw New Exception("No ip address found")

            End If

            lReturn = True
        Catch ex As Exception

        End Try

        Return lReturn

    End Function


    Public Shared Function mIsConnected() As Boolean
        Dim lReturn As Boolean = False

        Try

            ' Holds the loopback address text that is filtered out of the host's list.
            Dim lExternalIP As String = IPAddress.Parse("127.0.0.1").ToString
            Dim lIPs As IPAddress()
            Dim lHostName As String
            Dim lEntry As IPHostEntry

            lHostName = Dns.GetHostName()
            lEntry = Dns.GetHostEntry(lHostName)

            lIPs = (From lIP As IPAddress In lEntry.AddressList
                    Where lIP.ToString <> lExternalIP
                    Select lIP).ToArray


            If lIPs.Length = 0 Then

                Throw New Exception("No external IP found")

            End If

            lReturn = True
        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' Tries two hosts on port 80 in turn; the second is contacted only when the first fails, and
    ''' each attempt is a blocking TCP connect.
    ''' </summary>
    Public Shared Function mIsInternetAvailable() As Boolean
        Dim lConnected As Boolean = False


        If mIsAvailable("www.vendor-site.example", 80) = True Then

            lConnected = True

        End If

        If lConnected = False Then

            If mIsAvailable("www.google.com", 80) = True Then

                lConnected = True

            End If

        End If


        Return lConnected
    End Function

    ''' <summary>
    ''' Reachable means a TCP connect to the mapped address and port succeeds; the socket is closed
    ''' at once and no data is sent. Any exception, such as a refused connection, gives False.
    ''' </summary>
    Public Shared Function mIsAvailable(iAddress As String, iPort As Integer) As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim lAddress As String = mGetAddress(iAddress)

            Using lClient As New TcpClient()
                lClient.Connect(lAddress, iPort)
                lClient.Close()
            End Using

            lReturn = True
        Catch ex As WebException


        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' Both probes always run; either one finding a powered Wi-Fi adapter gives True.
    ''' </summary>
    Public Shared Function mIsWifi() As Boolean
        Dim lReturn As Boolean = False
        Dim lResultOpenNetCF As Boolean = mIsWifiOpenNetCf()
        Dim lResultSymbol As Boolean = mIsWifiSymbol()

        If lResultOpenNetCF Or lResultSymbol Then
            lReturn = True
        End If

        Return lReturn
    End Function

    ''' <summary>
    ''' Both probes always run; True if either reports Bluetooth on.
    ''' </summary>
    Public Shared Function mIsBluetooth() As Boolean
        Dim lReturn As Boolean = False

        Dim lOpenNetCF As Boolean = mIsBluetoothOpenNetCf()
        Dim lSymbol As Boolean = mIsBluetoothSymbol()

        If lOpenNetCF Or lSymbol Then

            lReturn = True

        End If

        Return lReturn

    End Function

    ''' <summary>
    ''' True only when the cached dial-up entry exists and its state is Connected; if no entry
    ''' matched, the lookup is repeated on the next call.
    ''' </summary>
    Public Shared Function mIsDialup() As Boolean
        Dim lReturn As Boolean = False

        Try

            If _dialup Is Nothing Then

                ' Picks the first entry whose phone number equals the fixed dial string exactly;
                ' Nothing when none matches.
                _dialup = (From tDialup As RasEntry In OpenNETCF.Net.Ras.Entries
                          Where tDialup.PhoneNumber = "*99***1#" _
                          Select tDialup).FirstOrDefault

            End If


            If _dialup Is Nothing = False AndAlso _dialup.Status.State = RasConnState.Connected Then

                lReturn = True

            End If
        Catch ex As Exception

        End Try

        Return lReturn

    End Function


#Region "OpenNetCF WLAN"

    ''' <summary>
    ''' Switches through both libraries one after the other; each can take up to TIMEOUT seconds, so
    ''' the call may take twice that.
    ''' </summary>
    Public Shared Sub mTurnWifi(iState As EState)
        mTurnWifiOpenNetCf(iState)
        mTurnWifiSymbol(iState)
    End Sub

#End Region

    ''' <summary>
    ''' Runs entirely under the lock, and any pending deferred power-off is cancelled first. OFF
    ''' with iTimeOutTurnOff only schedules the power-off and returns. Any other call writes Options
    ''' = 0 to two notification keys and sets every phone radio to the requested state. ON with
    ''' iWaitTillConnected then polls internet reachability for up to TIMEOUT seconds.
    ''' </summary>
    Public Shared Sub mTurnPhone(iState As EState, Optional iTimeOutTurnOff As Boolean = True, Optional iWaitTillConnected As Boolean = True)
        SyncLock _disconnectPhoneLock
        'Delete current timer
        If _disconnectPhoneTimer Is Nothing = False Then

            ' Clearing the token means a callback already queued from this timer finds a different
            ' token and does nothing.
            _disconnectPhoneTimer.Dispose()
            _disconnectPhoneTimer = Nothing
            _disconnectPhoneToken = Nothing

        End If

        If iState = EState.OFF AndAlso iTimeOutTurnOff = True Then

            _disconnectPhoneToken = New Object
            ' Period -1 makes it fire once; the token is passed as the callback state for the
            ' identity check in hOnPhoneTurnOff.
            _disconnectPhoneTimer = New System.Threading.Timer(AddressOf hOnPhoneTurnOff, _disconnectPhoneToken, TIMEOUT_PHONE_DISCONNECT * 60 * 1000, -1)

        Else

            Try
                Dim lCurrentUser As RegistryKey = Registry.CurrentUser
                ' Failures opening or writing either key are ignored and do not stop the radio
                ' change below.
                Dim lKey1 As RegistryKey = lCurrentUser.OpenSubKey("ControlPanel\Notifications\{8ddf46e7-56ed-4750-9e58-afc6ce486d03}", True)
                lKey1.SetValue("Options", 0)
                lKey1.Close()

                Dim lKey2 As RegistryKey = lCurrentUser.OpenSubKey("ControlPanel\Notifications\{8ddf46e8-56ed-4750-9e58-afc6ce486d03}", True)
                lKey2.SetValue("Options", 0)
                lKey2.Close()
            Catch ex As Exception

            End Try

            Try
                ' Keeps only PhoneRadio instances, so the typed For Each below can cast each one.
                Dim lPhoneRadios As IEnumerable(Of IRadio) = (From tRadio As IRadio In Radios.GetRadios()
                                                                Where TypeOf tRadio Is PhoneRadio).Select(Function(tRadio) tRadio)

                If lPhoneRadios Is Nothing = False AndAlso lPhoneRadios.Any = True Then

                    For Each tPhoneRadio As PhoneRadio In lPhoneRadios

                        ' Computed before the change, so only a radio switched from Off to On gets
                        ' the short pause.
                        Dim lRequireSleep As Boolean = iState = EState.ON AndAlso tPhoneRadio.RadioState = RadioState.Off

                        tPhoneRadio.RadioState = If(iState = EState.ON, RadioState.On, RadioState.Off)

                        If lRequireSleep = True Then

                            System.Threading.Thread.Sleep(100)

                        End If

                    Next

                    'wait till connected
                    If iWaitTillConnected = True AndAlso iState = EState.ON Then

                        Dim lTimeout As DateTime = DateTime.Now.AddSeconds(TIMEOUT)
                        ' Each mIsInternetAvailable call makes blocking TCP connects, so a pass
                        ' can take far longer than the 100 ms sleep; the deadline is checked only
                        ' between passes.
                        Do Until mIsInternetAvailable() = True OrElse DateTime.Compare(DateTime.Now, lTimeout) > 0

                            System.Threading.Thread.Sleep(100)
                            NForms.Handler.DoEvents()

                        Loop

                    End If

                End If


            Catch ex As Exception

            End Try

        End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Writes Options = 0 to the same two notification keys as mTurnPhone, then dials or hangs up
    ''' the cached dial-up entry; errors are ignored.
    ''' </summary>
    Public Shared Sub mTurnDailup(iState As EState)

        Try
            Dim lCurrentUser As RegistryKey = Registry.CurrentUser
            Dim lKey1 As RegistryKey = lCurrentUser.OpenSubKey("ControlPanel\Notifications\{8ddf46e7-56ed-4750-9e58-afc6ce486d03}", True)
            lKey1.SetValue("Options", 0)
            lKey1.Close()

            Dim lKey2 As RegistryKey = lCurrentUser.OpenSubKey("ControlPanel\Notifications\{8ddf46e8-56ed-4750-9e58-afc6ce486d03}", True)
            lKey2.SetValue("Options", 0)
            lKey2.Close()
        Catch ex As Exception

        End Try


        Try
            If _dialup Is Nothing Then

                _dialup = (From tDialup As RasEntry In OpenNETCF.Net.Ras.Entries
                          Where tDialup.PhoneNumber = "*99***1#" _
                          Select tDialup).FirstOrDefault

            End If

            ' No entry with the dial string exists, so there is nothing to dial or hang up.
            If _dialup Is Nothing Then

                Exit Sub

            End If

            Select Case iState

                Case EState.ON

                    _dialup.Dial(False)

                Case EState.OFF

                    _dialup.Hangup()

            End Select
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Private Static Methods"
    ''' <summary>
    ''' Returns the cached manager, creating it only on a known Windows CE platform; elsewhere it
    ''' returns Nothing and mConnect gives False.
    ''' </summary>
    Private Shared Function mGetConnectionManager() As ConnectionManager
        Dim lReturn As ConnectionManager = Nothing

        If SystemSettings.Platform <> WinCEPlatform.Unknown AndAlso _connectionManager Is Nothing Then

            _connectionManager = New ConnectionManager

        End If


        lReturn = _connectionManager


        Return lReturn
    End Function

    Private Shared Function mGetAddress(iAddress As String) As String
        Dim lReturn As String = iAddress

        If lReturn IsNot Nothing AndAlso Regex.Match(lReturn, REGEX_IPADDRESS).Success = True AndAlso IPAddress.Parse(lReturn).ToString = "0.0.0.0" Then

            lReturn = "ppp_peer"

        End If

        Return lReturn
    End Function

#Region "OpenNetCF"
    ''' <summary>
    ''' True if any Wi-Fi radio in a refreshed list is not Off; errors give False.
    ''' </summary>
    Private Shared Function mIsWifiOpenNetCf() As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim lRadioCollection As Radios = Radios.GetRadios
            Dim lRadio As IRadio

            lRadioCollection.Refresh()

            For Each lRadio In lRadioCollection

                If lRadio.RadioType <> RadioType.WiFi Then

                    Continue For

                ElseIf lRadio.RadioState = RadioState.Off Then

                    Continue For

                End If

                lReturn = True

            Next

        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' True if any Symbol WLAN adapter's power state is not off; no adapters or an error gives
    ''' False.
    ''' </summary>
    Private Shared Function mIsWifiSymbol() As Boolean
        Dim lReturn As Boolean = False

        Try
            Using lWLAN As New WLAN.WLAN

                For lIndex As Integer = 0 To lWLAN.Adapters.Length - 1
                    Dim lAdaptor As WLAN.Adapter = lWLAN.Adapters(lIndex)

                    If lAdaptor.PowerState = WLAN.Adapter.PowerStates.off Then

                        Continue For

                    End If

                    lReturn = True
                Next

            End Using
        Catch ex As Exception

        End Try


        Return lReturn

    End Function

    ''' <summary>
    ''' Same scan as the Wi-Fi probe, but for Bluetooth radios.
    ''' </summary>
    Private Shared Function mIsBluetoothOpenNetCf() As Boolean
        Dim lReturn As Boolean = False

        Try
            Dim lRadioCollection As Radios = Radios.GetRadios
            Dim lRadio As IRadio

            lRadioCollection.Refresh()

            For Each lRadio In lRadioCollection

                If lRadio.RadioType <> RadioType.Bluetooth Then

                    Continue For

                ElseIf lRadio.RadioState = RadioState.Off Then

                    Continue For

                End If

                lReturn = True

            Next

        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' True when the Symbol Bluetooth stack reports enabled; Exit Try leaves the Using block, so
    ''' the object is still disposed.
    ''' </summary>
    Private Shared Function mIsBluetoothSymbol() As Boolean
        Dim lReturn As Boolean = False

        Try
            Using lBluetooth As New Symbol.WPAN.Bluetooth.Bluetooth

                If lBluetooth.IsEnabled = False Then

                    Exit Try

                End If

                lReturn = True
            End Using


        Catch ex As Exception

        End Try

        Return lReturn

    End Function

    ''' <summary>
    ''' Repeats passes over a freshly refreshed radio list, setting each Wi-Fi radio not yet in the
    ''' target state; a pass that changes nothing ends the loop. Example: pass one switches one
    ''' radio (count 1), and pass two finds it already set (count 0) and exits.
    ''' </summary>
    Private Shared Sub mTurnWifiOpenNetCf(iState As EState)


        Try
            Dim lTimeOut As DateTime = DateTime.Now.AddSeconds(TIMEOUT)

            ' Passes run back to back with no pause between them.
            Do Until DateTime.Compare(DateTime.Now, lTimeOut) >= 0
                Dim lChanged As Integer = 0
                Dim lState As RadioState = If(iState = EState.ON, RadioState.On, RadioState.Off)
                Dim lRadios As Radios = Radios.GetRadios()

                lRadios.Refresh()

                For Each lRadio As IRadio In lRadios

                    If lRadio.RadioType <> RadioType.WiFi Then

                        Continue For

                    ElseIf lRadio.RadioState = lState Then

                        Continue For

                    End If

                    lRadio.RadioState = lState

                    lChanged += 1

                Next

                If lChanged = 0 Then

                    Exit Do

                End If

            Loop

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Same retry scheme as the OpenNETCF version, over Symbol WLAN adapters; a new WLAN object is
    ''' opened and disposed for each pass.
    ''' </summary>
    Private Shared Sub mTurnWifiSymbol(iState As EState)

        Try
            Dim lTimeOut As DateTime = DateTime.Now.AddSeconds(TIMEOUT)

            Do Until DateTime.Compare(DateTime.Now, lTimeOut) >= 0
                Dim lChanged As Integer = 0
                Dim lState As WLAN.Adapter.PowerStates = If(iState = Manager.EState.ON, WLAN.Adapter.PowerStates.on, WLAN.Adapter.PowerStates.off)

                Using lWLAN As New WLAN.WLAN

                    For lIndex As Integer = 0 To lWLAN.Adapters.Length - 1
                        Dim lAdaptor As WLAN.Adapter = lWLAN.Adapters(lIndex)

                        If lAdaptor.PowerState = lState Then

                            Continue For

                        End If

                        lAdaptor.PowerState = lState

                        lChanged += 1
                    Next

                End Using

                If lChanged = 0 Then

                    Exit Do

                End If

            Loop

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Public and called from the AP1300 printer's dispose; uses the same retry scheme as the Wi-Fi
    ''' switch, applied to Bluetooth radios.
    ''' </summary>
    Public Shared Sub mTurnBluetoothOpenNetCf(iState As EState)

        Try
            Dim lTimeOut As DateTime = DateTime.Now.AddSeconds(TIMEOUT)

            Do Until DateTime.Compare(DateTime.Now, lTimeOut) >= 0
                Dim lChanged As Integer = 0
                Dim lState As RadioState = If(iState = EState.ON, RadioState.On, RadioState.Off)
                Dim lRadios As Radios = Radios.GetRadios()

                lRadios.Refresh()

                For Each lRadio As IRadio In lRadios

                    If lRadio.RadioType <> RadioType.Bluetooth Then

                        Continue For

                    ElseIf lRadio.RadioState = lState Then

                        Continue For

                    End If

                    lRadio.RadioState = lState

                    lChanged += 1

                Next

                If lChanged = 0 Then

                    Exit Do

                End If

            Loop

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Each pass opens the Symbol Bluetooth stack and calls Enable; a pass that still reports it
    ''' disabled moves straight to the next pass without the exit check, and the TIMEOUT deadline
    ''' bounds the retries.
    ''' </summary>
    Private Shared Sub mTurnBluetoothSymbol(iState As EState)

        Try
            Dim lTimeOut As DateTime = DateTime.Now.AddSeconds(TIMEOUT)

            Do Until DateTime.Compare(DateTime.Now, lTimeOut) >= 0
                Dim lChanged As Integer = 0
                Dim lState As WLAN.Adapter.PowerStates = If(iState = Manager.EState.ON, WLAN.Adapter.PowerStates.on, WLAN.Adapter.PowerStates.off)

                Using lBluetooth As New Symbol.WPAN.Bluetooth.Bluetooth

                    lBluetooth.Enable()

                    If lBluetooth.IsEnabled = False Then

                        Continue Do

                    End If

                    lChanged += 1

                End Using

                If lChanged = 0 Then

                    Exit Do

                End If

            Loop

        Catch ex As Exception

        End Try


    End Sub

#End Region


    ''' <summary>
    ''' Timer callback on a pool thread. The lock waits out any running mTurnPhone, and the token
    ''' check drops callbacks from cancelled timers. The nested mTurnPhone takes the same lock
    ''' again, which Monitor allows on one thread, and passes False so the phone turns off now
    ''' rather than being rescheduled.
    ''' </summary>
    Private Shared Sub hOnPhoneTurnOff(iState As Object)

        SyncLock _disconnectPhoneLock
            If iState Is _disconnectPhoneToken Then
                mTurnPhone(EState.OFF, False)
            End If
        End SyncLock

    End Sub
#End Region

#Region "EState"
    ''' <summary>
    ''' Requested on/off state shared by all switch methods.
    ''' </summary>
    Public Enum EState
        [ON]
        [OFF]
    End Enum
#End Region
End Class

End Namespace
