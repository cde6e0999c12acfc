' Runs a fixed sequence of connectivity checks in a window. The sequence goes from initialization
' through cradle, wifi, bluetooth, dialup, internet, network, server and service, and ends with
' finalization. On load, each step's status widget gets a translated title. mRoutine then passes
' each widget and its step method to the inherited mExecute in that order and finally shows the
' close control. Each check step only reads a stored result from pTests and throws when that
' result is false.
Imports ObriRio.NEnums
Imports PeltaTix.NCommunication
Imports ValteVio.Language

Namespace NWindows
Public Class Diagnostic
#Region "Attributes"
    Private _client As Client
#End Region

#Region "Events"
    Private Sub hOnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mInitTranslation()
    End Sub
#End Region

#Region "Methods"
    Protected Overloads Overrides Sub mRoutine()
        Me.mFocus()

        ' Initialization and every later step pass the same three things: the step's status
        ' widget, a delegate to the step method, and False.
        MyBase.mExecute(Me.wStaInitialize, New dMethod(AddressOf mStepInitialize), False)

        mExecute(Me.wStaCradle, New dMethod(AddressOf mStepCradle), False)
        mExecute(Me.wStaWifi, New dMethod(AddressOf mStepWifi), False)
        mExecute(Me.wStaBluetooth, New dMethod(AddressOf mStepBluetooth), False)
        mExecute(Me.wStaDialup, New dMethod(AddressOf mStepDialup), False)
        mExecute(Me.wStaInternet, New dMethod(AddressOf mStepInternet), False)
        mExecute(Me.wStaNetwork, New dMethod(AddressOf mStepNetwork), False)
        mExecute(Me.wStaServer, New dMethod(AddressOf mStepServer), False)
        mExecute(Me.wStaService, New dMethod(AddressOf mStepService), False)

        mExecute(Me.wStaFinalize, New dMethod(AddressOf Me.mStepFinalize), False)

        ' The close control is shown only after all ten mExecute calls have returned.
        Me.mShowClose()
        Me.mFocus()
    End Sub

    Private Sub mInitTranslation()
        Me.wStaInitialize.pTitle = BRIGHT_NET_INITIALIZING + ".."

        ' The [ITEM] placeholder in the shared template is replaced per item, so the wifi widget
        ' shows the template text with wifi in place of [ITEM], followed by two dots.
        Me.wStaCradle.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "cradle") + ".."
        Me.wStaWifi.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "wifi") + ".."
        Me.wStaBluetooth.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "bluetooth") + ".."
        Me.wStaDialup.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "dialup") + ".."
        Me.wStaInternet.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "internet") + ".."
        Me.wStaNetwork.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "network") + ".."
        Me.wStaServer.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "server") + ".."
        Me.wStaService.pTitle = BRIGHT_NET_TESTING_ITEM.Replace("[ITEM]", "service") + ".."

        Me.wStaFinalize.pTitle = BRIGHT_NET_FINALIZING + ".."
    End Sub

    Private Sub mStepCradle()
        ' The check performs no test itself; a false stored result turns into an exception naming
        ' the item.
        If Not Me.pTests.mGet(ETest.CRADLE) Then
            Throw New Exception("Test 'cradle' failed.")
        End If
    End Sub

    Private Sub mStepWifi()
        If Not Me.pTests.mGet(ETest.WIFI) Then
            Throw New Exception("Test 'wifi' failed.")
        End If
    End Sub

    Private Sub mStepBluetooth()
        If Not Me.pTests.mGet(ETest.BLUETOOTH) Then
            Throw New Exception("Test 'bluetooth' failed.")
        End If
    End Sub

    Private Sub mStepDialup()
        If Not Me.pTests.mGet(ETest.DIALUP) Then
            Throw New Exception("Test 'dialup' failed.")
        End If
    End Sub

    Private Sub mStepInternet()
        If Not Me.pTests.mGet(ETest.INTERNET) Then
            Throw New Exception("Test 'internet' failed.")
        End If
    End Sub

    Private Sub mStepNetwork()
        If Not Me.pTests.mGet(ETest.NETWORK) Then
            Throw New Exception("Test 'network' failed.")
        End If
    End Sub

    Private Sub mStepServer()
        If Not Me.pTests.mGet(ETest.SERVER) Then
            Throw New Exception("Test 'server' failed.")
        End If
    End Sub

    Private Sub mStepService()
        If Not Me.pTests.mGet(ETest.SERVICE) Then
            Throw New Exception("Test 'service' failed.")
        End If
    End Sub

    ''' <summary>
    ''' When the service result is true, any exceptions collected by the earlier steps, such as
    ''' cradle or bluetooth, are cleared before the base finalization runs.
    ''' </summary>
    Protected Overloads Overrides Sub mStepFinalize()
        If Me.pTests.mGet(ETest.SERVICE) Then
            Me.pExceptions.Clear()
        End If
        MyBase.mStepFinalize()
    End Sub
#End Region
End Class
End Namespace
