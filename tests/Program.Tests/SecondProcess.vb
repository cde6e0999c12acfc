Imports BRIGHT_Framework.BS_Tools.BS_System
Imports BRIGHT_Framework.NDevice
Imports BRIGHT_Framework.NTools.NSystem

''' <summary>
''' The tests' second process: "running" or "lock" prints what another program sees of the
''' running mark or the lock that a test holds; "sound" plays OK and ends.
''' </summary>
Public Module SecondProcess

    Public Sub Main(ByVal iArguments As String())
        If iArguments(0) = "running" Then Console.Write(Application.pApplicationRunning)
        If iArguments(0) = "lock" Then Console.Write(New Lock().pHasLock)
        If iArguments(0) = "sound" Then
            NSounds.Sounds.mPlay(NSounds.NEnums.ESound.OK)
            ' Time to play the quarter second; the device is closed as this process ends.
            Threading.Thread.Sleep(1000)
        End If
    End Sub

    ''' <summary>Runs this assembly under mono as a second process and gives what it printed.</summary>
    Public Function mRun(ByVal iJob As String) As String
        Dim lStart As New ProcessStartInfo("mono", """" & GetType(SecondProcess).Assembly.Location & """ " & iJob) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using lProcess As Process = Process.Start(lStart)
            Dim lOutput As String = lProcess.StandardOutput.ReadToEnd()
            lProcess.WaitForExit()
            Return lOutput
        End Using
    End Function

End Module
