' Runs connectivity checks for the device and the server and remembers each outcome, so each check
' runs at most once per instance. Each check asks the connection manager or the shared server
' client. Any exception a check throws is added to the exception list, and that check is then
' stored as unavailable. mGetAll runs all eight checks in a fixed order and returns the live
' results dictionary, which pTests also exposes.
Imports BRIGHT_Framework.NDevice.NConnection

Namespace NControllers
Public Class Test

#Region "Fields - Private"

    Private _exceptions As IList(Of Exception)
    Private _tests As IDictionary(Of NEnums.ETest, Boolean)

#End Region

#Region "Constructors - Public"

    Public Sub New()
        MyBase.New()

        '
        ' Definition
        _exceptions = New List(Of Exception)()
        _tests = New Dictionary(Of NEnums.ETest, Boolean)()

    End Sub

#End Region

#Region "Methods - Public"

    Public Function mGetAll() As IDictionary(Of ObriRio.NEnums.ETest, Boolean)
        Dim result As IDictionary(Of ObriRio.NEnums.ETest, Boolean) = Nothing

        '
        ' Definition
        mGet(NEnums.ETest.CRADLE)
        mGet(NEnums.ETest.WIFI)
        mGet(NEnums.ETest.BLUETOOTH)
        ' The dialup check switches dialup on, so the internet, network, server and service checks
        ' that follow run with dialup enabled.
        mGet(NEnums.ETest.DIALUP)
        mGet(NEnums.ETest.INTERNET)
        mGet(NEnums.ETest.NETWORK)
        mGet(NEnums.ETest.SERVER)
        mGet(NEnums.ETest.SERVICE)

        '
        ' Retrieval
        result = _tests

        Return result
    End Function

    Public Function mGet(ByVal iTest As NEnums.ETest) As Boolean
        Dim result As Boolean = False

        ' Cached outcomes are returned without rerunning the check; a test value matching none of
        ' the eight cases is cached as False.
        If Not _tests.ContainsKey(iTest) Then
            Try
                Select Case iTest
                    Case NEnums.ETest.CRADLE
                        result = mHasCradle()
                    Case NEnums.ETest.WIFI
                        result = mHasWifi()
                    Case NEnums.ETest.BLUETOOTH
                        result = mHasBluetooth()
                    Case NEnums.ETest.DIALUP
                        result = mHasDialup()
                    Case NEnums.ETest.INTERNET
                        result = mHasInternet()
                    Case NEnums.ETest.NETWORK
                        result = mHasNetwork()
                    Case NEnums.ETest.SERVER
                        result = mHasServer()
                    Case NEnums.ETest.SERVICE
                        result = mHasService()
                End Select
            Catch exception As Exception
                _exceptions.Add(exception)
            End Try

            ' Stored even after an exception, so a failing check is not retried and reads as False
            ' afterwards.
            _tests(iTest) = result
        End If

        result = _tests(iTest)

        Return result
    End Function

#End Region

#Region "Methods - Private"

    Private Function mHasCradle() As Boolean
        Return Manager.mIsCradled
    End Function

    Private Function mHasWifi() As Boolean
        Return Manager.mIsWifi
    End Function

    Private Function mHasBluetooth() As Boolean
        Return Manager.mIsBluetooth
    End Function

    Private Function mHasDialup() As Boolean
        Manager.mTurnDailup(Manager.EState.ON)

        Return Manager.mIsDialup
    End Function

    Private Function mHasNetwork() As Boolean
        Return Manager.mIsConnected
    End Function

    Private Function mHasInternet() As Boolean
        ' Or does not short-circuit, so the port probe runs even when the connect call already
        ' succeeded.
        Return Manager.mConnect("google.nl") Or Manager.mIsAvailable("google.nl", 80)
    End Function

    Private Function mHasServer() As Boolean
        Return Manager.mIsAvailable(Settings.pServerAddress, Settings.pServerPort)
    End Function

    Private Function mHasService() As Boolean
        ' Reading pClient may trigger a connect attempt before the flag is read.
        Return NApplication.Memory.pClient.pIsConnected
    End Function

#End Region

#Region "Properties - Public"

    Public ReadOnly Property pTests As IDictionary(Of ObriRio.NEnums.ETest, Boolean)
        Get
            Return _tests
        End Get
    End Property

#End Region

End Class
End Namespace
